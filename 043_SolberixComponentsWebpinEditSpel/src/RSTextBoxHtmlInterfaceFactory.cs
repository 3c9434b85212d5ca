/*
 * Builds the client-side JavaScript that lets the spell checker read and write the text of its
 * target field. The constructor resolves the configured name to a server control's ClientID, to a
 * raw element id, or, when the name contains a dot, to a path under document. For non-standard
 * interface types it also checks the browser to set a flag. GetHtmlInterfaceClassDef returns the
 * RSStandardInterface class source, and GetHtmlInterfaceObjectInstanceDef returns a variable that
 * instantiates it. Both return an empty string unless the type is Standard, and both depend on the
 * name resolution done in the constructor.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

namespace Solberix.Components.Web.pinEdit.Spell {
	/// <summary>
	/// Only Standard produces script in the factory; Custom yields empty strings from both
	/// generator methods.
	/// </summary>
	public enum TextComponentInterfaceType {
		Standard = 0,
		Custom = 1
	}

	internal class TextBoxHtmlInterfaceFactory
	{
    private TextComponentInterfaceType interfaceType;
    private string textComponentName;
    private bool overrideWithStandardInt = false;

    /// <summary>
    /// Set when the name contains a dot or is null; the script then reaches the field as a path
    /// under document, so "form1.tb" reads document.form1.tb.value.
    /// </summary>
    private string textComponentFormNameElementName = null;
  
    /// <summary>
    /// Set when the name has no dot; its presence selects the getElementById version of the script.
    /// </summary>
    private string textComponentClientID = null;

    public TextBoxHtmlInterfaceFactory(TextComponentInterfaceType interfaceType,string textComponentName,System.Web.UI.Control namingContainer) {
      this.interfaceType = interfaceType;
      this.textComponentName = textComponentName;

      // A name without a dot is looked up in the naming container; if no control matches, the name
      // is used as the element id exactly as given.
      if (textComponentName != null && textComponentName.IndexOf(".") == -1) {
        //textcomponentname = htmlclientid
        
        Control tbl = namingContainer.FindControl(textComponentName);

        if (tbl == null) 
          textComponentClientID = textComponentName;
        else
          textComponentClientID = tbl.ClientID;
      }   
      else {
        textComponentFormNameElementName = textComponentName;
      }
      // For any non-Standard type the flag starts true. It is cleared for IE when major plus minor
      // version is at least 5.5 (5 + 0.5), for Netscape 7 and above, and for any Firefox user
      // agent.
      if (interfaceType != TextComponentInterfaceType.Standard) {
        overrideWithStandardInt = true;

        //Check the browser 

        string btype = namingContainer.Page.Request.Browser.Browser;

        if (btype.IndexOf("IE") > -1) {
          if (namingContainer.Page.Request.Browser.MajorVersion + namingContainer.Page.Request.Browser.MinorVersion >= 5.5) {
            overrideWithStandardInt = false;
            return;
          }
        }

        string div;

        div = namingContainer.Page.Request.ServerVariables["HTTP_USER_AGENT"]; 
        // Reads the single character after the first slash following "Netscape". For
        // "Netscape/7.1" that is '7', which exceeds 6 and clears the flag, while "Netscape6/6.2"
        // reads '6' and leaves it set. A non-digit in that position makes Convert.ToInt32 throw a
        // FormatException.
        if (div.IndexOf("Netscape") > -1) {
          int brIndex = div.IndexOf("Netscape");
			
          int minorVInd = div.IndexOf("/",brIndex)+1;
          if (minorVInd < div.Length && Convert.ToInt32("" + div[minorVInd])>6) {
            //Netscape Version 7 or Above
            overrideWithStandardInt = false;
						return;
          }
        } 
          
        else if (div.IndexOf("Firefox") > -1)
          overrideWithStandardInt = false;
      }
    }

    public string GetHtmlInterfaceObjectInstanceDef(string uniqueJSInterfaceObjectSuffix) {
			
      string codeSuffixRet = "";
      string formNameElementIdHtml = textComponentClientID != null 
        ? textComponentClientID : textComponentFormNameElementName;

      // For a Custom type the result stays an empty string.
      if (interfaceType == TextComponentInterfaceType.Standard) {
        // With suffix "1" and element id "tb1" this yields var rsTCInt1 = new
        // RSStandardInterface("tb1");
        codeSuffixRet = "var rsTCInt" + uniqueJSInterfaceObjectSuffix+ " = new RSStandardInterface(\"" + formNameElementIdHtml + "\");";
      }
      return codeSuffixRet;
    }

    /// <summary>
    /// Form-path variant: getText and setText build the text document.&lt;name&gt;.value and
    /// evaluate it.
    /// </summary>
    private string _standardInterfaceJS = "function RSStandardInterface(tbElementName){"+
                                         "this.tbName = tbElementName;"+
                                         "this.getText = getText;"+
                                         "this.setText = setText;"+
                                         "function getText(){"+
		                                     "\treturn eval('document.'+this.tbName+'.value');}"+
                                         "function setText(text){"+
		                                     "\teval('document.'+this.tbName+'.value = text') ;}}";

   /// <summary>
   /// Id variant: getText alerts and returns an empty string when no element has that id, and
   /// setText does nothing in that case.
   /// </summary>
   private string _standardInterfaceJS2 = "function RSStandardInterface(tbElementName){"+
       "this.tbName = tbElementName;"+
       "this.getText = getText;"+
       "this.setText = setText;"+
       "function getText(){"+
       "\tif(!document.getElementById(this.tbName)) {"+
       "\t\talert('Error: element '+this.tbName+' does not exist, check TextComponentName.');"+
       "\t\treturn '';"+
       "\t} else return document.getElementById(this.tbName).value;}"+
       "function setText(text){"+
       "\tif(document.getElementById(this.tbName)) document.getElementById(this.tbName).value = text;}}";


    public string GetHtmlInterfaceClassDef() {
      string codeSuffixRet="";
      if (interfaceType == TextComponentInterfaceType.Standard) {
        codeSuffixRet = getStandardInterfaceJS();
      }
      return codeSuffixRet;
    }

    private string getStandardInterfaceJS () {
      // The id form is chosen whenever the constructor resolved a client id, that is, whenever the
      // name had no dot.
      if (this.textComponentClientID != null) {
        return _standardInterfaceJS2;
      } else return _standardInterfaceJS;
    }

	}
}
