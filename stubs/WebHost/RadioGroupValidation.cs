// Part of the IIS stand-in: Mono's RadioButton.LoadPostData validates its group's posted value also when the browser posts
// none (no button of the group ticked), a value no render registers, so such a post failed "Invalid postback or callback
// argument"; .NET Framework validates only a posted value. Registered in web.config (httpModules), this registers each
// rendered group's missing value for event validation, inside the form, so that post passes as on IIS.
using System.Collections.Generic;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

public class RadioGroupValidation : IHttpModule
{
    public void Init(HttpApplication app)
    {
        app.PreRequestHandlerExecute += (s, e) =>
        {
            var page = app.Context.Handler as Page;
            if (page != null) page.PreRenderComplete += (p, a) => { if (page.Form != null) page.Form.Controls.Add(new Groups()); };
        };
    }

    public void Dispose() { }

    class Groups : Control
    {
        protected override void Render(HtmlTextWriter writer)
        {
            foreach (var radio in Radios(Page))
                Page.ClientScript.RegisterForEventValidation(radio.GroupName == "" ? radio.UniqueID : radio.UniqueID.Substring(0, radio.UniqueID.LastIndexOf('$') + 1) + radio.GroupName);
        }

        static IEnumerable<RadioButton> Radios(Control parent)
        {
            foreach (Control c in parent.Controls)
            {
                if (c is RadioButton) yield return (RadioButton)c;
                foreach (var r in Radios(c)) yield return r;
            }
        }
    }
}
