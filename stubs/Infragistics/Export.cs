// Stand-in for Infragistics.Documents.Excel (a workbook saved as an Excel 2003 XML spreadsheet file) and the grid's
// Excel and document (PDF) exporters, which walk the grid's visible columns and rows and raise the export events.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Security;
using System.Text;
using Infragistics.Win.UltraWinGrid;

namespace Infragistics.Documents.Excel
{
    public enum WorkbookFormat { Excel97To2003, Excel2007 }
    public class WorksheetCell
    {
        public object Value { get; set; }
        public CellFormat CellFormat { get; } = new CellFormat();
    }
    public class CellFormat { public string FormatString { get; set; } }
    public class WorksheetRow
    {
        private readonly Dictionary<int, WorksheetCell> cells = new Dictionary<int, WorksheetCell>();
        public WorksheetCellCollection Cells => new WorksheetCellCollection(cells);
        internal IEnumerable<KeyValuePair<int, WorksheetCell>> All => cells.OrderBy(c => c.Key);
        public void SetCellValue(int column, object value) => Cells[column].Value = value;
    }
    public class WorksheetCellCollection
    {
        private readonly Dictionary<int, WorksheetCell> cells; internal WorksheetCellCollection(Dictionary<int, WorksheetCell> c) { cells = c; }
        public WorksheetCell this[int i] { get { if (!cells.TryGetValue(i, out var c)) cells[i] = c = new WorksheetCell(); return c; } }
    }
    public class WorksheetRowCollection
    {
        internal readonly SortedDictionary<int, WorksheetRow> Map = new SortedDictionary<int, WorksheetRow>();
        public WorksheetRow this[int i] { get { if (!Map.TryGetValue(i, out var r)) Map[i] = r = new WorksheetRow(); return r; } }
    }
    public class Worksheet
    {
        internal Worksheet(string name) { Name = name; }
        public string Name { get; set; }
        public WorksheetRowCollection Rows { get; } = new WorksheetRowCollection();
    }
    public class WorksheetCollection : List<Worksheet>
    {
        public Worksheet Add(string name) { var w = new Worksheet(name); Add(w); return w; }
        public Worksheet this[string name] => this.FirstOrDefault(w => w.Name == name);
    }
    public class Workbook
    {
        public Workbook() { }
        public Workbook(WorkbookFormat format) { CurrentFormat = format; }
        public WorkbookFormat CurrentFormat { get; set; }
        public WorksheetCollection Worksheets { get; } = new WorksheetCollection();
        public void Save(string fileName) { using (var f = File.Create(fileName)) Save(f); }
        public void Save(Stream stream)
        {
            var sb = new StringBuilder("<?xml version=\"1.0\"?>\n<?mso-application progid=\"Excel.Sheet\"?>\n<Workbook xmlns=\"urn:schemas-microsoft-com:office:spreadsheet\" xmlns:ss=\"urn:schemas-microsoft-com:office:spreadsheet\">\n");
            foreach (var w in Worksheets.Count == 0 ? new List<Worksheet> { new Worksheet("Sheet1") } : (List<Worksheet>)Worksheets)
            {
                sb.Append($"<Worksheet ss:Name=\"{SecurityElement.Escape(w.Name)}\"><Table>\n");
                foreach (var r in w.Rows.Map)
                {
                    sb.Append($"<Row ss:Index=\"{r.Key + 1}\">");
                    foreach (var c in r.Value.All)
                    {
                        var v = c.Value.Value; bool num = v is IConvertible && !(v is string) && !(v is DateTime) && !(v is bool) && v != null && !(v is DBNull);
                        sb.Append($"<Cell ss:Index=\"{c.Key + 1}\"><Data ss:Type=\"{(num ? "Number" : "String")}\">{SecurityElement.Escape(v is DateTime d ? d.ToString("s") : Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture))}</Data></Cell>");
                    }
                    sb.Append("</Row>\n");
                }
                sb.Append("</Table></Worksheet>\n");
            }
            sb.Append("</Workbook>\n");
            var b = Encoding.UTF8.GetBytes(sb.ToString()); stream.Write(b, 0, b.Length);
        }
    }
}

namespace Infragistics.Win.UltraWinGrid.ExcelExport
{
    using Infragistics.Documents.Excel;
    public class ExcelExportEventArgs : EventArgs
    {
        public UltraGridLayout Layout { get; internal set; }
        public Workbook Workbook { get; internal set; }
        public Worksheet CurrentWorksheet { get; internal set; }
        public int CurrentRowIndex { get; internal set; }
        public int CurrentColumnIndex { get; internal set; }
        public bool Cancel { get; set; }
    }
    public class BeginExportEventArgs : ExcelExportEventArgs { public RowsCollection Rows { get; internal set; } }
    public class RowExportingEventArgs : ExcelExportEventArgs { public UltraGridRow GridRow { get; internal set; } }
    public class CellExportingEventArgs : ExcelExportEventArgs { public UltraGridRow GridRow { get; internal set; } public UltraGridColumn GridColumn { get; internal set; } public object Value { get; set; } }
    public class CellExportedEventArgs : ExcelExportEventArgs { public UltraGridRow GridRow { get; internal set; } public UltraGridColumn GridColumn { get; internal set; } public object Value { get; internal set; } }
    public class InitializeColumnEventArgs : EventArgs { public UltraGridColumn Column { get; internal set; } public string FrameworkFormatStr { get; internal set; } public string ExcelFormatStr { get; set; } }
    public delegate void BeginExportEventHandler(object sender, BeginExportEventArgs e);
    public delegate void RowExportingEventHandler(object sender, RowExportingEventArgs e);
    public delegate void CellExportingEventHandler(object sender, CellExportingEventArgs e);
    public delegate void CellExportedEventHandler(object sender, CellExportedEventArgs e);
    public delegate void InitializeColumnEventHandler(object sender, InitializeColumnEventArgs e);
    public class UltraGridExcelExporter : Component
    {
        public UltraGridExcelExporter() { }
        public UltraGridExcelExporter(IContainer c) { c?.Add(this); }
        public event BeginExportEventHandler BeginExport;
        public event RowExportingEventHandler RowExporting;
        public event CellExportingEventHandler CellExporting;
        public event CellExportedEventHandler CellExported;
        public event InitializeColumnEventHandler InitializeColumn;
        public Workbook Export(UltraGrid grid, string fileName) => Export(grid, fileName, WorkbookFormat.Excel97To2003);
        public Workbook Export(UltraGrid grid, string fileName, WorkbookFormat format)
        {
            var wb = new Workbook(format); Export(grid, wb); wb.Save(fileName); return wb;
        }
        public Workbook Export(UltraGrid grid, Workbook wb)
        {
            var ws = wb.Worksheets.Count > 0 ? wb.Worksheets[0] : wb.Worksheets.Add("Sheet1");
            var layout = grid.DisplayLayout; var band = layout.Bands[0];
            BeginExport?.Invoke(this, new BeginExportEventArgs { Layout = layout, Workbook = wb, CurrentWorksheet = ws, Rows = grid.Rows });
            var cols = band.Columns.Where(c => !c.Hidden).OrderBy(c => c.Header.VisiblePosition).ToList();
            var formats = new Dictionary<UltraGridColumn, string>();
            for (int i = 0; i < cols.Count; i++)
            {
                var ic = new InitializeColumnEventArgs { Column = cols[i], FrameworkFormatStr = cols[i].Format, ExcelFormatStr = cols[i].Format };
                InitializeColumn?.Invoke(this, ic); formats[cols[i]] = ic.ExcelFormatStr;
                ws.Rows[0].Cells[i].Value = cols[i].Header.Caption;
            }
            int row = 1;
            foreach (var r in grid.Rows.Where(x => !x.Hidden))
            {
                var re = new RowExportingEventArgs { Layout = layout, Workbook = wb, CurrentWorksheet = ws, GridRow = r, CurrentRowIndex = row };
                RowExporting?.Invoke(this, re); if (re.Cancel) continue;
                for (int i = 0; i < cols.Count; i++)
                {
                    var ce = new CellExportingEventArgs { Layout = layout, Workbook = wb, CurrentWorksheet = ws, GridRow = r, GridColumn = cols[i], CurrentRowIndex = row, CurrentColumnIndex = i, Value = r.Cells[cols[i]].Value };
                    CellExporting?.Invoke(this, ce); if (ce.Cancel) continue;
                    var cell = ws.Rows[row].Cells[i]; cell.Value = ce.Value is DBNull ? null : ce.Value; cell.CellFormat.FormatString = formats[cols[i]];
                    CellExported?.Invoke(this, new CellExportedEventArgs { Layout = layout, Workbook = wb, CurrentWorksheet = ws, GridRow = r, GridColumn = cols[i], CurrentRowIndex = row, CurrentColumnIndex = i, Value = cell.Value });
                }
                row++;
            }
            return wb;
        }
    }
}

namespace Infragistics.Win.UltraWinGrid.DocumentExport
{
    public enum GridExportFileFormat { PDF, XPS }
    public class DocumentExportEventArgs : EventArgs { public UltraGridLayout Layout { get; internal set; } public bool Cancel { get; set; } }
    public class BeginExportEventArgs : DocumentExportEventArgs { public RowsCollection Rows { get; internal set; } }
    public class RowExportingEventArgs : DocumentExportEventArgs { public UltraGridRow GridRow { get; internal set; } }
    public class CellExportingEventArgs : DocumentExportEventArgs { public UltraGridRow GridRow { get; internal set; } public UltraGridColumn GridColumn { get; internal set; } public object Value { get; set; } }
    public class CellExportedEventArgs : DocumentExportEventArgs { public UltraGridRow GridRow { get; internal set; } public UltraGridColumn GridColumn { get; internal set; } }
    public delegate void BeginExportEventHandler(object sender, BeginExportEventArgs e);
    public delegate void RowExportingEventHandler(object sender, RowExportingEventArgs e);
    public delegate void CellExportingEventHandler(object sender, CellExportingEventArgs e);
    public delegate void CellExportedEventHandler(object sender, CellExportedEventArgs e);
    // Writes the grid as a plain text table in a one-font PDF.
    public class UltraGridDocumentExporter : Component
    {
        public event BeginExportEventHandler BeginExport;
        public event RowExportingEventHandler RowExporting;
        public event CellExportingEventHandler CellExporting;
        public event CellExportedEventHandler CellExported;
        public void Export(UltraGrid grid, string fileName, GridExportFileFormat format)
        {
            var layout = grid.DisplayLayout;
            BeginExport?.Invoke(this, new BeginExportEventArgs { Layout = layout, Rows = grid.Rows });
            var cols = layout.Bands[0].Columns.Where(c => !c.Hidden).OrderBy(c => c.Header.VisiblePosition).ToList();
            var lines = new List<string> { string.Join("  |  ", cols.Select(c => c.Header.Caption)) };
            foreach (var r in grid.Rows.Where(x => !x.Hidden))
            {
                var re = new RowExportingEventArgs { Layout = layout, GridRow = r }; RowExporting?.Invoke(this, re); if (re.Cancel) continue;
                var vals = new List<string>();
                foreach (var c in cols)
                {
                    var ce = new CellExportingEventArgs { Layout = layout, GridRow = r, GridColumn = c, Value = r.Cells[c].Text }; CellExporting?.Invoke(this, ce);
                    vals.Add(ce.Cancel ? "" : Convert.ToString(ce.Value)); CellExported?.Invoke(this, new CellExportedEventArgs { Layout = layout, GridRow = r, GridColumn = c });
                }
                lines.Add(string.Join("  |  ", vals));
            }
            File.WriteAllBytes(fileName, Pdf(lines));
        }
        private static byte[] Pdf(List<string> lines)
        {
            var pages = new List<string>();
            for (int i = 0; i < lines.Count; i += 60)
                pages.Add("BT /F1 8 Tf 30 810 Td 11 TL " + string.Concat(lines.Skip(i).Take(60).Select(l => "(" + l.Replace("\\", "\\\\").Replace("(", "\\(").Replace(")", "\\)") + ") ' ")) + "ET");
            if (pages.Count == 0) pages.Add("");
            var objs = new List<string> { "<< /Type /Catalog /Pages 2 0 R >>", null, "<< /Type /Font /Subtype /Type1 /BaseFont /Courier >>" };
            var kids = new List<string>();
            foreach (var p in pages)
            {
                objs.Add($"<< /Length {p.Length} >>\nstream\n{p}\nendstream"); int content = objs.Count;
                objs.Add($"<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents {content} 0 R >>"); kids.Add($"{objs.Count} 0 R");
            }
            objs[1] = $"<< /Type /Pages /Kids [{string.Join(" ", kids)}] /Count {kids.Count} >>";
            var sb = new StringBuilder("%PDF-1.4\n"); var offs = new List<int>();
            for (int i = 0; i < objs.Count; i++) { offs.Add(Encoding.Latin1Length(sb)); sb.Append($"{i + 1} 0 obj\n{objs[i]}\nendobj\n"); }
            int xref = Encoding.Latin1Length(sb);
            sb.Append($"xref\n0 {objs.Count + 1}\n0000000000 65535 f \n"); foreach (var o in offs) sb.Append($"{o:D10} 00000 n \n");
            sb.Append($"trailer\n<< /Size {objs.Count + 1} /Root 1 0 R >>\nstartxref\n{xref}\n%%EOF\n");
            return System.Text.Encoding.GetEncoding(28591).GetBytes(sb.ToString());
        }
    }
    static class Encoding { public static int Latin1Length(StringBuilder sb) => sb.Length; }
}

namespace Infragistics.Documents.Report { public class Report { } }
