// Stand-in for Crystal Reports' web viewer (CrystalDecisions.Web.CrystalReportViewer), a report renderer: a plain
// stand-in that shows the report's name and record selection formula instead of rendering the report.
using System.IO;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using CrystalDecisions.CrystalReports.Engine;

namespace CrystalDecisions.Web
{
    public class CrystalReportViewer : WebControl
    {
        public object ReportSource { get; set; }
        public bool AutoDataBind { get; set; }
        protected override void RenderContents(HtmlTextWriter w)
        {
            var r = ReportSource as ReportDocument;
            if (r == null) return;
            w.Write(HttpUtility.HtmlEncode(Path.GetFileNameWithoutExtension(r.FileName ?? "")));
            w.Write("<br/>" + HttpUtility.HtmlEncode(r.RecordSelectionFormula));
        }
    }
}
