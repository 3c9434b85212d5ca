namespace BRIRENEX.WebPlanner
{
  using System.Web;
	using System.Web.UI.WebControls;
  using System.Web.UI;

	/// <summary>
	/// Summary description for DetailUtil.
	/// </summary>
	public class DetailUtil
	{
		private DetailUtil()
		{
		}
    
    /// <summary>
    /// Gets the parameters from the given http request.
    /// </summary>
    /// <param name="request">Http request containing the parameters.</param>
    /// <returns>Detail edit parameters populated from the request.</returns>
    public static DetailEditParameters GetParameters(HttpRequest request)
    {
      return new DetailEditParameters(request);
    }

    /// <summary>
    /// Refreshes the given parent window and closes the current window depending on parameter.
    /// </summary>
    /// <param name="page">Page to reference in the script tag.</param>
    /// <param name="close">Specifies if the current window should be closed or not.</param>
    public static void RefreshParentWindow(Page page, bool close) 
    {
      // Requires this page to have been opened by another window, since the script posts back
      // window.opener with an empty target and argument.
      string script = "<script language='javascript'>" +
        "window.opener.__doPostBack('','');" + 
        ((close) ? "window.close();" : string.Empty) + 
        "</script>";	
      // The key is fixed, so a second call for the same page type is ignored and the first close
      // choice wins.
      page.ClientScript.RegisterStartupScript(page.GetType(), "CloseWindow", script);
    }
	}
}
