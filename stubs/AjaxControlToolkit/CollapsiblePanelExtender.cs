// Stand-in for AjaxControlToolkit.CollapsiblePanelExtender: a click on the collapse/expand control shows or hides the
// target panel, swapping the label text and the image; the state is kept in a hidden field across postbacks.
// Called members only.
using System;
using System.Collections.Specialized;
using System.Web;
using System.Web.UI;

namespace AjaxControlToolkit
{
    public class CollapsiblePanelExtender : Control, IPostBackDataHandler
    {
        public string TargetControlID { get; set; }
        public string CollapseControlID { get; set; }
        public string ExpandControlID { get; set; }
        public string TextLabelID { get; set; }
        public string ImageControlID { get; set; }
        public string CollapsedText { get; set; }
        public string ExpandedText { get; set; }
        public string CollapsedImage { get; set; }
        public string ExpandedImage { get; set; }
        public int CollapsedSize { get; set; }
        public string BehaviorID { get; set; }
        public bool Collapsed { get { return (bool?)ViewState["Collapsed"] ?? false; } set { ViewState["Collapsed"] = value; } }

        public bool LoadPostData(string postDataKey, NameValueCollection postCollection)
        {
            string v = postCollection[UniqueID];
            if (v != null) Collapsed = v == "1";
            return false;
        }
        public void RaisePostDataChangedEvent() { }

        string Client(string id) { var c = string.IsNullOrEmpty(id) ? null : NamingContainer.FindControl(id); return c == null ? "" : c.ClientID; }
        string Js(string s) { return "'" + HttpUtility.JavaScriptStringEncode(s ?? "") + "'"; }

        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            Page.RegisterRequiresPostBack(this);
            string f = "cpe_" + ClientID;
            string script = "function " + f + "(toggle){var s=document.getElementById(" + Js(ClientID) + "),t=document.getElementById(" + Js(Client(TargetControlID)) + ");if(!s||!t)return;" +
                "if(toggle)s.value=s.value=='1'?'0':'1';var c=s.value=='1';" +
                "t.style.overflow='hidden';t.style.height=c?'" + CollapsedSize + "px':'';if(c&&" + CollapsedSize + "==0)t.style.display='none';else t.style.display='';" +
                "var l=document.getElementById(" + Js(Client(TextLabelID)) + ");if(l)l.innerHTML=c?" + Js(CollapsedText) + ":" + Js(ExpandedText) + ";" +
                "var i=document.getElementById(" + Js(Client(ImageControlID)) + ");if(i&&" + Js(CollapsedImage) + ")i.src=c?" + Js(ResolveUrl(CollapsedImage ?? "")) + ":" + Js(ResolveUrl(ExpandedImage ?? "")) + ";}" +
                "(function(){" + f + "(false);" +
                "var a=document.getElementById(" + Js(Client(CollapseControlID)) + "),b=document.getElementById(" + Js(Client(ExpandControlID)) + ");" +
                "if(a)a.onclick=function(){" + f + "(true);return false;};if(b&&b!==a)b.onclick=function(){" + f + "(true);return false;};})();";
            Page.ClientScript.RegisterStartupScript(GetType(), ClientID, script, true);
        }

        protected override void Render(HtmlTextWriter writer)
        {
            writer.Write("<input type=\"hidden\" id=\"" + ClientID + "\" name=\"" + UniqueID + "\" value=\"" + (Collapsed ? "1" : "0") + "\"/>");
        }
    }
}
