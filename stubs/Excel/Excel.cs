// Stand-in for the Excel COM interop (Microsoft.Office.Interop.Excel). Excel is a host program, so this is a plain
// stand-in: workbooks, sheets, cells and charts are held in memory; opening a file that isn't there fails as Excel would.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlAxisType { xlCategory = 1, xlSeriesAxis = 3, xlValue = 2 }
    public enum XlAxisGroup { xlPrimary = 1, xlSecondary = 2 }
    public enum XlChartType { xlColumnClustered = 51, xlLineMarkers = 65, xlPie = 5 }
    public enum XlChartLocation { xlLocationAsNewSheet = 1, xlLocationAsObject = 2, xlLocationAutomatic = 3 }
    public enum XlCellType { xlCellTypeLastCell = 11 }
    public class Font { public object Bold { get; set; } = false; public object Size { get; set; } = 11; public object Name { get; set; } = "Calibri"; }
    public class CellFormat { public object NumberFormat { get; set; } public Font Font { get; } = new Font(); }
    public class Range
    {
        internal readonly Worksheet Sheet; private readonly int Col;
        public int Row { get; }
        public int Column => Col;
        internal Range(Worksheet s, int r, int c) { Sheet = s; Row = r; Col = c; }
        private Range Cell(int r, int c) => Sheet.Cell(Row + r - 1, Col + c - 1);
        public object this[object row, object column] { get => Cell(Convert.ToInt32(row), Convert.ToInt32(column)); set => Cell(Convert.ToInt32(row), Convert.ToInt32(column)).Value = value is Range r ? r.Value : value; }
        public object Value { get => Sheet.Values.TryGetValue((Row, Col), out var v) ? v : null; set => Sheet.Values[(Row, Col)] = value; }
        public object Value2 { get => Value; set => Value = value; }
        public object Text => Convert.ToString(Value);
        public object FormulaR1C1 { get; set; }
        public Font Font => Sheet.Fonts.TryGetValue((Row, Col), out var f) ? f : Sheet.Fonts[(Row, Col)] = new Font();
        public Range Columns => this;
        public object AutoFit() => true;
        public object Select() { Sheet.App.Selection = this; return true; }
        public Range SpecialCells(XlCellType type) => Sheet.Values.Count == 0 ? this : Sheet.Cell(Sheet.Values.Keys.Max(k => k.Item1), Sheet.Values.Keys.Max(k => k.Item2));
    }
    public class Worksheet
    {
        internal readonly Application App; internal readonly Dictionary<(int, int), object> Values = new Dictionary<(int, int), object>(); internal readonly Dictionary<(int, int), Font> Fonts = new Dictionary<(int, int), Font>();
        internal Worksheet(Application a, string name) { App = a; Name = name; }
        internal Range Cell(int r, int c) => new Range(this, r, c);
        public string Name { get; set; }
        public Range Cells => new Range(this, 1, 1);
        public Range Range(object address) => new Range(this, 1, 1);
        public Range Columns(object address) => new Range(this, 1, 1);
    }
    public class Sheets : List<Worksheet>
    {
        public Worksheet this[object key] => key is string s ? this.FirstOrDefault(w => w.Name == s) ?? throw new COMException("Worksheet not found: " + s) : base[Convert.ToInt32(key) - 1];
    }
    public class Workbook
    {
        internal Workbook(Application a) { Sheets = new Sheets { new Worksheet(a, "Sheet1") }; }
        public Sheets Sheets { get; }
        public string FullName { get; internal set; }
        public void Close(object saveChanges = null) { }
        public void SaveAs(object fileName) => FullName = Convert.ToString(fileName);
    }
    public class Workbooks : List<Workbook>
    {
        private readonly Application app; internal Workbooks(Application a) { app = a; }
        public Workbook Add(object template = null) { var w = new Workbook(app); base.Add(w); app.ActiveWorkbook = w; return w; }
        public Workbook Open(string fileName, object updateLinks = null, object readOnly = null)
        {
            if (!File.Exists(fileName)) throw new COMException("'" + fileName + "' could not be found.");
            var w = Add(); w.FullName = fileName; return w;
        }
        public Workbook Item(object index) => this[Convert.ToInt32(index) - 1];
    }
    public class Characters { public string Text { get; set; } }
    public class AxisTitle { public Characters Characters { get; } = new Characters(); }
    public class Axis { public bool HasTitle { get; set; } public AxisTitle AxisTitle { get; } = new AxisTitle(); }
    public class ChartTitle { public string Text { get; set; } }
    public class Chart
    {
        private readonly Dictionary<(XlAxisType, XlAxisGroup), Axis> axes = new Dictionary<(XlAxisType, XlAxisGroup), Axis>();
        public XlChartType ChartType { get; set; }
        public bool HasLegend { get; set; }
        public bool HasTitle { get; set; }
        public ChartTitle ChartTitle { get; } = new ChartTitle();
        public Range Source { get; private set; }
        public Axis Axes(XlAxisType t, XlAxisGroup g = XlAxisGroup.xlPrimary) => axes.TryGetValue((t, g), out var a) ? a : axes[(t, g)] = new Axis();
        public void SetSourceData(Range Source, object PlotBy = null) => this.Source = Source;
        public Chart Location(XlChartLocation where, object name = null) => this;
    }
    public class Charts : List<Chart> { private readonly Application app; internal Charts(Application a) { app = a; } public Chart Add() { var c = new Chart(); Add(c); app.ActiveChart = c; return c; } }
    public interface _Application { }
    [ProgId("Excel.Application")]
    public class Application : _Application
    {
        public Application() { Workbooks = new Workbooks(this); Charts = new Charts(this); }
        public Workbooks Workbooks { get; }
        public Charts Charts { get; }
        public Workbook ActiveWorkbook { get; internal set; }
        public Worksheet ActiveSheet => ActiveWorkbook?.Sheets[1];
        public Sheets Sheets => ActiveWorkbook?.Sheets;
        public Range Cells => ActiveSheet?.Cells;
        public Range Columns(object address) => ActiveSheet?.Columns(address);
        public Range ActiveCell => Selection as Range ?? Cells;
        public object Selection { get; internal set; }
        public Chart ActiveChart { get; internal set; }
        // The instances shown to the user (Visible), as the desktop holds them open; the last is on top.
        public static readonly List<Application> Shown = new List<Application>();
        private bool visible;
        public bool Visible { get => visible; set { visible = value; if (value && !Shown.Contains(this)) Shown.Add(this); } }
        public bool DisplayAlerts { get; set; } = true;
        public bool UserControl { get; set; }
        public void Quit() { Workbooks.Clear(); }
    }
}
