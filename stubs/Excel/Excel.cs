// Stand-in for Excel automation: CreateObject("Excel.Application") makes the Application below.
// Cells, values, merges, borders, fonts and fills go into a real workbook (ClosedXML) that SaveAs
// writes as .xlsx. Charts are kept as plain objects (the workbook gets no chart); the Excel window
// (Visible, UserControl, WindowState) does not exist here.
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.InteropServices;
using ClosedXML.Excel;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlAxisGroup { xlPrimary = 1, xlSecondary = 2 }
    public enum XlAxisType { xlCategory = 1, xlValue = 2, xlSeriesAxis = 3 }
    public enum XlBorderWeight { xlHairline = 1, xlThin = 2, xlMedium = -4138, xlThick = 4 }
    public enum XlChartType { xlXYScatter = -4169, xlXYScatterLines = 74, xlLine = 4 }
    public enum XlFileFormat { xlOpenXMLWorkbook = 51 }
    public enum XlHAlign { xlHAlignCenter = -4108, xlHAlignLeft = -4131, xlHAlignRight = -4152 }
    public enum XlVAlign { xlVAlignCenter = -4108, xlVAlignTop = -4160, xlVAlignBottom = -4107 }
    public enum XlLegendPosition { xlLegendPositionCorner = 2, xlLegendPositionBottom = -4107, xlLegendPositionRight = -4152 }
    public enum XlMarkerStyle { xlMarkerStyleNone = -4142, xlMarkerStyleCircle = 8 }
    public enum XlRowCol { xlRows = 1, xlColumns = 2 }
    public enum XlSaveAsAccessMode { xlNoChange = 1 }
    public enum XlSaveConflictResolution { xlUserResolution = 1 }
    public enum XlThemeColor { xlThemeColorLight1 = 2, xlThemeColorAccent6 = 10, xlThemeColorHyperlink = 11 }
    public enum XlTickLabelPosition { xlTickLabelPositionLow = -4134, xlTickLabelPositionNextToAxis = 4 }
    public enum XlWindowState { xlMaximized = -4137, xlNormal = -4143, xlMinimized = -4140 }

    [ComVisible(true)]
    [ProgId("Excel.Application")]
    public class Application
    {
        public Application() { Workbooks = new Workbooks(this); }
        public Workbooks Workbooks { get; }
        public bool Visible { get; set; }
        public bool UserControl { get; set; }
        public bool DisplayAlerts { get; set; } = true;
        public int SheetsInNewWorkbook { get; set; } = 1;
        public XlWindowState WindowState { get; set; } = XlWindowState.xlNormal;
        public void Quit() { foreach (var wb in Workbooks.List) wb.Close(); Workbooks.List.Clear(); }
    }

    public class Workbooks
    {
        internal readonly List<Workbook> List = new List<Workbook>();
        private readonly Application app;
        internal Workbooks(Application a) { app = a; }
        public Workbook Add(object Template = null) { var wb = new Workbook(app); List.Add(wb); return wb; }
        public int Count => List.Count;
        public Workbook this[object Index] => List[Convert.ToInt32(Index) - 1];
    }

    public class Workbook
    {
        internal XLWorkbook Book = new XLWorkbook();
        public Application Application { get; }
        public Sheets Worksheets { get; }
        public Sheets Sheets => Worksheets;
        public Styles Styles { get; } = new Styles();
        public Charts Charts { get; } = new Charts();

        internal Workbook(Application a)
        {
            Application = a;
            Worksheets = new Sheets(this);
            for (int i = 1; i <= Math.Max(1, a.SheetsInNewWorkbook); i++) Worksheets.Add();
        }

        /// <summary>Writes the workbook as .xlsx.</summary>
        public void SaveAs(object Filename, object FileFormat = null, object Password = null, object WriteResPassword = null,
            object ReadOnlyRecommended = null, object CreateBackup = null, object AccessMode = null, object ConflictResolution = null,
            object AddToMru = null, object TextCodepage = null, object TextVisualLayout = null, object Local = null)
        {
            Book.SaveAs(Convert.ToString(Filename));
        }

        public void Close(object SaveChanges = null, object Filename = null, object RouteWorkbook = null)
        {
            if (SaveChanges is bool b && b && Filename != null) SaveAs(Filename);
        }
    }

    public class Sheets
    {
        internal readonly List<Worksheet> List = new List<Worksheet>();
        private readonly Workbook book;
        internal Sheets(Workbook b) { book = b; }

        /// <summary>A new sheet, placed first as Excel puts it before the active one.</summary>
        public object Add(object Before = null, object After = null, object Count = null, object Type = null)
        {
            int n = 1;
            string name;
            do { name = "Sheet" + n++; } while (book.Book.Worksheets.Contains(name));
            var ws = new Worksheet(book, book.Book.Worksheets.Add(name, 1));
            List.Insert(0, ws);
            return ws;
        }

        public int Count => List.Count;

        public object this[object Index]
        {
            get
            {
                if (Index is string s) return List.Find(w => w.Name == s);
                return List[Convert.ToInt32(Index) - 1];
            }
        }
    }

    public class Worksheet
    {
        internal IXLWorksheet Sheet;
        public Workbook Parent { get; }
        public Application Application => Parent.Application;
        public Tab Tab { get; } = new Tab();
        internal Worksheet(Workbook b, IXLWorksheet s) { Parent = b; Sheet = s; }

        public string Name { get => Sheet.Name; set => Sheet.Name = value.Length > 31 ? value.Substring(0, 31) : value; }

        /// <summary>All the cells; Cells(row, column) is one of them.</summary>
        public Range Cells => new Range(this, 1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber);
        public Range Columns => Cells;
        public Range Rows => Cells;

        /// <summary>Range("A1"), Range("A2", "B5") or Range(Cells(1, 1), Cells(2, 2)).</summary>
        public Range Range(object Cell1, object Cell2 = null)
        {
            Range a = ToRange(Cell1);
            Range b = Cell2 == null ? a : ToRange(Cell2);
            return new Range(this, Math.Min(a.Row, b.Row), Math.Min(a.Column, b.Column), Math.Max(a.LastRow, b.LastRow), Math.Max(a.LastColumn, b.LastColumn));
        }

        private Range ToRange(object c)
        {
            if (c is Range r) return r;
            var rg = Sheet.Range(Convert.ToString(c));
            return new Range(this, rg.FirstRow().RowNumber(), rg.FirstColumn().ColumnNumber(), rg.LastRow().RowNumber(), rg.LastColumn().ColumnNumber());
        }

        public void SaveAs(object Filename, object FileFormat = null, object Password = null, object WriteResPassword = null,
            object ReadOnlyRecommended = null, object CreateBackup = null, object AddToMru = null, object TextCodepage = null,
            object TextVisualLayout = null, object Local = null)
        {
            Parent.SaveAs(Filename);
        }

        public void Activate() { }
    }

    public class Range
    {
        private readonly Worksheet ws;
        internal readonly int Row, Column, LastRow, LastColumn;

        internal Range(Worksheet w, int r0, int c0, int r1, int c1) { ws = w; Row = r0; Column = c0; LastRow = r1; LastColumn = c1; }

        private IXLRange R => ws.Sheet.Range(Row, Column, LastRow, LastColumn);
        private bool Whole => LastRow == XLHelper.MaxRowNumber && LastColumn == XLHelper.MaxColumnNumber;
        // The whole sheet (Cells) takes the sheet's style rather than one for each of its cells.
        private IXLStyle St => Whole ? ws.Sheet.Style : R.Style;

        /// <summary>The cell (a Range) at (row, column) counted from this range's first cell; setting it sets the cell's value.</summary>
        public object this[object RowIndex, object ColumnIndex = null]
        {
            get
            {
                int r = Row + Convert.ToInt32(RowIndex) - 1;
                int c = Column + (ColumnIndex == null ? 0 : Convert.ToInt32(ColumnIndex) - 1);
                return new Range(ws, r, c, r, c);
            }
            set
            {
                int r = Row + Convert.ToInt32(RowIndex) - 1;
                int c = Column + (ColumnIndex == null ? 0 : Convert.ToInt32(ColumnIndex) - 1);
                SetCell(ws.Sheet.Cell(r, c), value is Range v ? v.Value : value);
            }
        }

        /// <summary>One value fills the range; a two-dimensional array is laid from the first cell.</summary>
        public object Value
        {
            get => ws.Sheet.Cell(Row, Column).Value.ToString();
            set
            {
                if (value is Array a && a.Rank == 2)
                {
                    int r0 = a.GetLowerBound(0), c0 = a.GetLowerBound(1);
                    for (int i = r0; i <= a.GetUpperBound(0); i++)
                        for (int j = c0; j <= a.GetUpperBound(1); j++)
                            SetCell(ws.Sheet.Cell(Row + i - r0, Column + j - c0), a.GetValue(i, j));
                }
                else
                {
                    for (int i = Row; i <= LastRow; i++)
                        for (int j = Column; j <= LastColumn; j++)
                            SetCell(ws.Sheet.Cell(i, j), value);
                }
            }
        }

        public object Value2 { get => Value; set => Value = value; }

        private static void SetCell(IXLCell cell, object v)
        {
            switch (v)
            {
                case null: cell.Value = Blank.Value; break;
                case string s: cell.Value = s; break;
                case bool b: cell.Value = b; break;
                case DateTime d: cell.Value = d; break;
                default:
                    if (!(v is IConvertible)) { cell.Value = v.ToString(); break; }
                    double x = Convert.ToDouble(v);
                    // a number Excel can't hold (NaN, infinity) is taken without error; here it shows as #NUM!
                    if (double.IsNaN(x) || double.IsInfinity(x)) cell.Value = XLError.NumberInvalid; else cell.Value = x;
                    break;
            }
        }

        public bool MergeCells { set { if (value) R.Merge(); else R.Unmerge(); } }

        public void Merge(object Across = null) { R.Merge(); }

        public object Style
        {
            set
            {
                if (value is Style st) { st.Font.ApplyTo(St.Font); st.Interior.ApplyTo(St.Fill); }
            }
        }

        public Borders Borders => new Borders(St);
        public Font Font => new Font(St);
        public Interior Interior => new Interior(St);

        public object HorizontalAlignment
        {
            set
            {
                var h = (XlHAlign)Convert.ToInt32(value);
                St.Alignment.Horizontal = h == XlHAlign.xlHAlignCenter ? XLAlignmentHorizontalValues.Center
                    : h == XlHAlign.xlHAlignRight ? XLAlignmentHorizontalValues.Right : XLAlignmentHorizontalValues.Left;
            }
        }

        public object VerticalAlignment
        {
            set
            {
                var v = (XlVAlign)Convert.ToInt32(value);
                St.Alignment.Vertical = v == XlVAlign.xlVAlignCenter ? XLAlignmentVerticalValues.Center
                    : v == XlVAlign.xlVAlignTop ? XLAlignmentVerticalValues.Top : XLAlignmentVerticalValues.Bottom;
            }
        }

        public object NumberFormat { set => St.NumberFormat.Format = Convert.ToString(value); }

        public object ColumnWidth { set { for (int c = Column; c <= Math.Min(LastColumn, Column + 255); c++) ws.Sheet.Column(c).Width = Convert.ToDouble(value); } }

        public Range Columns => this;
        public Range EntireColumn => new Range(ws, 1, Column, XLHelper.MaxRowNumber, LastColumn);

        /// <summary>Fits the widths of the used columns of the range to their contents.</summary>
        public void AutoFit()
        {
            try
            {
                if (Whole) ws.Sheet.Columns().AdjustToContents();
                else ws.Sheet.Columns(Column, Math.Min(LastColumn, Column + 255)).AdjustToContents();
            }
            catch (Exception) { } // widths need fonts; without them the default width stays
        }

        public void Select() { }
    }

    public class Borders
    {
        private readonly IXLStyle r;
        internal Borders(IXLStyle rg) { r = rg; }
        public object Weight
        {
            set
            {
                var w = (XlBorderWeight)Convert.ToInt32(value);
                var s = w == XlBorderWeight.xlHairline ? XLBorderStyleValues.Hair : w == XlBorderWeight.xlThick ? XLBorderStyleValues.Thick
                      : w == XlBorderWeight.xlMedium ? XLBorderStyleValues.Medium : XLBorderStyleValues.Thin;
                if (r == null) return;
                r.Border.OutsideBorder = s;
                r.Border.InsideBorder = s;
            }
        }
    }

    /// <summary>Font of a range, or of a Style that ranges take.</summary>
    public class Font
    {
        private readonly IXLStyle r;
        private bool? bold, italic; private double? size; private object color; private string name;
        internal Font(IXLStyle rg = null) { r = rg; }
        public object Bold { get => bold ?? false; set { bold = Convert.ToBoolean(value); if (r != null) r.Font.Bold = bold.Value; } }
        public object Italic { get => italic ?? false; set { italic = Convert.ToBoolean(value); if (r != null) r.Font.Italic = italic.Value; } }
        public object Size { get => size ?? 11.0; set { size = Convert.ToDouble(value); if (r != null) r.Font.FontSize = size.Value; } }
        public object Name { get => name ?? ""; set { name = Convert.ToString(value); if (r != null) r.Font.FontName = name; } }
        public object Color { get => color; set { color = value; if (r != null) r.Font.FontColor = Interior.ToXL(value); } }

        internal void ApplyTo(IXLFont f)
        {
            if (bold.HasValue) f.Bold = bold.Value;
            if (italic.HasValue) f.Italic = italic.Value;
            if (size.HasValue) f.FontSize = size.Value;
            if (name != null) f.FontName = name;
            if (color != null) f.FontColor = Interior.ToXL(color);
        }
    }

    /// <summary>Fill colour: an OLE colour number (as ColorTranslator.ToOle gives) or a System.Drawing.Color.</summary>
    public class Interior
    {
        private readonly IXLStyle r;
        private object color;
        internal Interior(IXLStyle rg = null) { r = rg; }
        public object Color { get => color; set { color = value; if (r != null) r.Fill.BackgroundColor = ToXL(value); } }
        public object ThemeColor { get; set; }
        public object TintAndShade { get; set; }

        internal void ApplyTo(IXLFill f) { if (color != null) f.BackgroundColor = ToXL(color); }

        internal static XLColor ToXL(object c)
        {
            if (c is System.Drawing.Color dc) return XLColor.FromColor(dc);
            return XLColor.FromColor(System.Drawing.ColorTranslator.FromOle(Convert.ToInt32(c)));
        }
    }

    public class Style
    {
        public string Name { get; }
        public Font Font { get; } = new Font();
        public Interior Interior { get; } = new Interior();
        internal Style(string n) { Name = n; }
    }

    public class Styles
    {
        private readonly Dictionary<string, Style> styles = new Dictionary<string, Style>();
        public Style Add(string Name, object BasedOn = null) { var s = new Style(Name); styles[Name] = s; return s; }
        public Style this[object Index] => styles[Convert.ToString(Index)];
    }

    public class Tab
    {
        public object ThemeColor { get; set; }
        public object TintAndShade { get; set; }
        public object Color { get; set; }
    }

    public class Charts
    {
        internal readonly List<Chart> List = new List<Chart>();
        public object Add(object Before = null, object After = null, object Count = null, object Type = null) { var c = new Chart(); List.Add(c); return c; }
        public int Count => List.Count;
    }

    public class Chart
    {
        private readonly SeriesCollection series = new SeriesCollection();
        private readonly Dictionary<int, Axis> axes = new Dictionary<int, Axis>();
        public string Name { get; set; } = "";
        public bool HasTitle { get; set; }
        public bool HasLegend { get; set; }
        public ChartTitle ChartTitle { get; } = new ChartTitle();
        public object ChartType { get; set; }
        public Legend Legend { get; } = new Legend();
        public Tab Tab { get; } = new Tab();

        /// <summary>The series of the chart, or the Index-th one (from 1).</summary>
        public object SeriesCollection(object Index = null) => Index == null ? (object)series : series[Index];

        public Axis Axes(object Type = null, object AxisGroup = null)
        {
            int k = Convert.ToInt32(Type ?? 1) * 10 + Convert.ToInt32(AxisGroup ?? 1);
            if (!axes.TryGetValue(k, out var a)) axes[k] = a = new Axis();
            return a;
        }

        /// <summary>One series per column (or row) of Source.</summary>
        public void ChartWizard(object Source = null, object Gallery = null, object Format = null, object PlotBy = null,
            object CategoryLabels = null, object SeriesLabels = null, object HasLegend = null, object Title = null,
            object CategoryTitle = null, object ValueTitle = null, object ExtraTitle = null)
        {
            if (Gallery != null) ChartType = Gallery;
            if (Source != null) series.Add(Source, PlotBy);
            if (Title is string t) { this.HasTitle = true; ChartTitle.Text = t; }
        }
    }

    public class ChartTitle { public string Text { get; set; } = ""; }

    public class SeriesCollection
    {
        private readonly List<Series> list = new List<Series>();
        public Series Add(object Source, object Rowcol = null, object SeriesLabels = null, object CategoryLabels = null, object Replace = null)
        {
            var s = new Series { Values = Source };
            list.Add(s);
            return s;
        }
        public Series NewSeries() => Add(null);
        public int Count => list.Count;
        public Series this[object Index] => list[Convert.ToInt32(Index) - 1];
    }

    public class Series
    {
        public string Name { get; set; } = "";
        public object Values { get; set; }
        public object XValues { get; set; }
        public object MarkerStyle { get; set; }
        public object MarkerSize { get; set; }
        public ChartFormat Format { get; } = new ChartFormat();
    }

    public class ChartFormat
    {
        public FormatColorHolder Line { get; } = new FormatColorHolder();
        public FormatColorHolder Fill { get; } = new FormatColorHolder();
    }

    public class FormatColorHolder { public FormatColor ForeColor { get; } = new FormatColor(); public object Visible { get; set; } }
    public class FormatColor { public object RGB { get; set; } }

    public class Axis
    {
        public bool HasTitle { get; set; }
        public AxisTitle AxisTitle { get; } = new AxisTitle();
        public object TickLabelPosition { get; set; }
        public object MinimumScale { get; set; }
        public object MaximumScale { get; set; }
    }

    public class AxisTitle { public string Text { get; set; } = ""; }

    public class Legend
    {
        public object Position { get; set; }
        public bool IncludeInLayout { get; set; } = true;
        public Borders Border { get; } = new Borders(null);
        public Interior Interior { get; } = new Interior();
        private readonly LegendEntries entries = new LegendEntries();
        public LegendEntries LegendEntries(object Index = null) => entries;
    }

    public class LegendEntries
    {
        public LegendEntry Item(object Index) => new LegendEntry();
    }

    public class LegendEntry { public void Delete() { } }
}
