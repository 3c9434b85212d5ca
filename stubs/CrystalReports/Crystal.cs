// Stand-in for the Crystal Reports runtime (CrystalDecisions.*): a report renderer, so a plain stand-in. It keeps the
// report file, data source, parameters and log-on settings; exporting writes the report's data as text to the file.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace CrystalDecisions.Shared
{
    public enum OpenReportMethod { OpenReportByDefault, OpenReportByTempCopy }
    public enum ExportFormatType { NoFormat, CrystalReport, RichText, WordForWindows, Excel, PortableDocFormat, HTML32, HTML40, ExcelRecord, Text, CharacterSeparatedValues, TabSeperatedText, EditableRTF, Xml, RPTR, ExcelWorkbook }
    public enum ExportDestinationType { NoDestination, DiskFile, ExchangeFolder, MicrosoftMail }
    public class ConnectionInfo { public string ServerName { get; set; } public string DatabaseName { get; set; } public string UserID { get; set; } public string Password { get; set; } public bool IntegratedSecurity { get; set; } public string RedirectUri { get; set; } }
    public class TableLogOnInfo { public ConnectionInfo ConnectionInfo { get; set; } = new ConnectionInfo(); public string TableName { get; set; } }
    public class DiskFileDestinationOptions { public string DiskFileName { get; set; } }
    public class HTMLFormatOptions { public string HTMLBaseFolderName { get; set; } public string HTMLFileName { get; set; } public bool HTMLEnableSeparatedPages { get; set; } public bool HTMLHasPageNavigator { get; set; } public int FirstPageNumber { get; set; } public int LastPageNumber { get; set; } }
    public class ExportOptions
    {
        public ExportFormatType ExportFormatType { get; set; }
        public ExportDestinationType ExportDestinationType { get; set; }
        public object ExportDestinationOptions { get; set; }
        public object DestinationOptions { get => ExportDestinationOptions; set => ExportDestinationOptions = value; }
        public object FormatOptions { get; set; }
        public static DiskFileDestinationOptions CreateDiskFileDestinationOptions() => new DiskFileDestinationOptions();
    }
    public class ParameterDiscreteValue { public object Value { get; set; } }
    public class ParameterValues : List<ParameterDiscreteValue> { }
    public class ParameterFields : List<object> { }
}

namespace CrystalDecisions.CrystalReports.Engine
{
    using CrystalDecisions.Shared;
    public class Table { public string Name { get; set; } public string Location { get; set; } public TableLogOnInfo LogOnInfo { get; } = new TableLogOnInfo(); public void ApplyLogOnInfo(TableLogOnInfo info) { LogOnInfo.ConnectionInfo = info.ConnectionInfo; } }
    public class Tables : List<Table> { public Table this[string name] => this.FirstOrDefault(t => t.Name == name); }
    public class Database { public Tables Tables { get; } = new Tables(); }
    public class DataDefinition { public string RecordSelectionFormula { get; set; } public FormulaFieldDefinitions FormulaFields { get; } = new FormulaFieldDefinitions(); }
    public class FormulaFieldDefinition { public string Name { get; set; } public string Text { get; set; } }
    public class FormulaFieldDefinitions : List<FormulaFieldDefinition> { public FormulaFieldDefinition this[string name] { get { var f = this.FirstOrDefault(x => x.Name == name); if (f == null) Add(f = new FormulaFieldDefinition { Name = name }); return f; } } }
    public class ReportDocument : Component
    {
        public string FileName { get; private set; }
        public object DataSource { get; private set; }
        public Database Database { get; } = new Database();
        public DataDefinition DataDefinition { get; } = new DataDefinition();
        public string RecordSelectionFormula { get => DataDefinition.RecordSelectionFormula; set => DataDefinition.RecordSelectionFormula = value; }
        public Dictionary<string, object> Parameters { get; } = new Dictionary<string, object>();
        public bool IsLoaded => FileName != null;
        public void Load(string fileName, OpenReportMethod method) => Load(fileName);
        public void Load(string fileName) { if (!File.Exists(fileName)) throw new FileNotFoundException("Report file not found", fileName); FileName = fileName; }
        public void SetParameterValue(string name, object value) => Parameters[name] = value;
        public void SetParameterValue(int index, object value) => Parameters[index.ToString()] = value;
        public void Refresh() { }
        public void Close() { }
        public void PrintToPrinter(int copies, bool collated, int startPage, int endPage) { }
        public ExportOptions ExportOptions { get; } = new ExportOptions();
        public void Export() => Export(ExportOptions);
        public void Export(ExportOptions o) { if (o.ExportDestinationOptions is DiskFileDestinationOptions d) ExportToDisk(o.ExportFormatType, d.DiskFileName); }
        public void ExportToDisk(ExportFormatType type, string fileName)
        {
            var t = DataSource as DataTable ?? (DataSource as DataSet)?.Tables.Cast<DataTable>().FirstOrDefault();
            using (var w = new StreamWriter(fileName))
            {
                w.WriteLine(Path.GetFileNameWithoutExtension(FileName));
                if (t != null) { w.WriteLine(string.Join("\t", t.Columns.Cast<DataColumn>().Select(c => c.ColumnName))); foreach (DataRow r in t.Rows) w.WriteLine(string.Join("\t", r.ItemArray)); }
            }
        }
    }
}

namespace CrystalDecisions.ReportSource { public interface IReportSource { } }

namespace CrystalDecisions.Windows.Forms
{
    public enum ToolPanelViewType { None, GroupTree, ParameterPanel }
    public class PageMouseEventArgs : EventArgs { public bool Handled { get; set; } }
    public delegate void PageMouseEventHandler(object sender, PageMouseEventArgs e);
    public class CrystalReportViewer : Panel
    {
        public object ReportSource { get; set; }
        private string selectionFormula;
        // The selection formula of the report the viewer shows.
        public string SelectionFormula { get => ReportSource is CrystalReports.Engine.ReportDocument d ? d.RecordSelectionFormula : selectionFormula; set { if (ReportSource is CrystalReports.Engine.ReportDocument d) d.RecordSelectionFormula = value; else selectionFormula = value; } }
        public int ActiveViewIndex { get; set; }
        public bool ShowCloseButton { get; set; }
        public ToolPanelViewType ToolPanelView { get; set; }
        public bool ShowRefreshButton { get; set; }
        public bool ShowPrintButton { get; set; }
        public bool ShowParameterPanelButton { get; set; }
        public bool ShowLogo { get; set; }
        public bool ShowGroupTreeButton { get; set; }
        public bool ShowExportButton { get; set; }
        public bool EnableDrillDown { get; set; }
        public void PrintReport() { }
        // The export button: the user picks the file and its format, and the report is exported there.
        public void ExportReport()
        {
            if (!(ReportSource is CrystalReports.Engine.ReportDocument d)) return;
            using (var dlg = new SaveFileDialog { Title = "Export Report", Filter = "Adobe Acrobat (*.pdf)|*.pdf|Microsoft Excel (*.xls)|*.xls|Microsoft Word (*.doc)|*.doc|Rich Text Format (*.rtf)|*.rtf|Character-separated values (*.csv)|*.csv" })
                if (dlg.ShowDialog(FindForm()) == DialogResult.OK)
                    d.ExportToDisk(new[] { Shared.ExportFormatType.PortableDocFormat, Shared.ExportFormatType.Excel, Shared.ExportFormatType.WordForWindows, Shared.ExportFormatType.RichText, Shared.ExportFormatType.CharacterSeparatedValues }[dlg.FilterIndex - 1], dlg.FileName);
        }
        public void Zoom(int percent) { }
        public event PageMouseEventHandler DoubleClickPage;
    }
}
