namespace BRIRENEX.WebPlanner
{
	using System;
  using System.Drawing;
  using System.Web.UI.WebControls;

	/// <summary>
	/// Defines operations to help building an html representation of
  /// the control.
	/// </summary>
	internal class HtmlUtil
	{
		private HtmlUtil()
		{
		}
		#region ColorToStyle
    /// <summary>
    /// Returns style Element value of the color given in the appropriate format 
    /// for the control under which the code is running.
    /// </summary>
    public static string ColorToStyle(Color color1, Color color2, GradientDirection direction, BrowserType browser)
    {
      string tdStyle = string.Empty;
      string gradientType = "0";

      //Specifying gradienttype="0", would result in a vertical gradient and 
      //"1" would give a horizontal gradient
      if ((color1 == Color.Empty || color2 == Color.Empty) || browser != BrowserType.IE) 
        tdStyle = " background-color:" + RGBtoHex(color1) + "; ";
      else 
      {
        if (direction == GradientDirection.Horizontal)
          gradientType = "1";
        tdStyle = " FILTER: progid:DXImageTransform.Microsoft.Gradient(GradientType=" 
          + gradientType + ", StartColorStr=" + RGBtoHex(color1) + ",EndColorStr=" 
          + RGBtoHex(color2) + ")";
      }    
      return tdStyle;
    }
		#endregion
		#region HtmlAdapt
    /// <summary>
    /// Converts certain characters to their html approved equivalents.
    /// </summary>
    /// <param name="value">String to convert.</param>
    /// <returns>String that has been converted.</returns>
    public static string HtmlAdapt(string value) 
    {
      // & must be replaced first, or the & in &lt; and &gt; would be escaped again; quotes are
      // left alone, so the result suits element text rather than attribute values.
      string retVal = value.Replace("&", "&amp;");
      retVal = retVal.Replace("<", "&lt;");
      retVal = retVal.Replace(">", "&gt;");
      return retVal;
    }
		#endregion
		#region HtmlAlign
    /// <summary>
    /// Converts the webplanner alignment properties into html style 
    /// appropriate strings.
    /// </summary>
    /// <param name="alignment">Alignment property from a webplanner.</param>
    /// <returns>Text align property as string.</returns>
    public static string HtmlAlign(WebPlannerAlignment alignment) 
    {
      switch(alignment) 
      {
        case WebPlannerAlignment.Right:
          return " text-align:right";
        case WebPlannerAlignment.Center:
          return " text-align:center";
        default:
          return string.Empty;
      }
    }
		#endregion
		#region RGBtoHex
		/// <summary>
		/// Converts a color to a hexadecimal string that represents an HTML/CSS compatible
		/// color.
		/// </summary>
		/// <param name="myColor">Color to convert.</param>
		/// <returns>Hexadecimal string.</returns>
    public static string RGBtoHex(Color myColor)
    {
      int argb = myColor.ToArgb();                        // Get ARGB value
      // Alpha is masked off: ARGB 0x80FF0000 gives "#FF0000".
      string retval = String.Format("#{0:X6}",(argb & 0x00ffffff));   // Strip Alpha, format string using hex
      return retval;
    }
		#endregion
	}


}
