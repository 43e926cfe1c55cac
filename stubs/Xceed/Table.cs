// Stand-in for Xceed.Document.NET.Table, Row and Cell: a w:tbl built and edited through DocumentFormat.OpenXml,
// with the members 021_ReportBase calls. Widths are in points.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using DocumentFormat.OpenXml;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace Xceed.Document.NET
{
    public class Table
    {
        internal readonly Document document;
        internal readonly W.Table Xml;
        /// <summary>Text width of an A4 page with 2 cm margins, in twentieths of a point.</summary>
        private const int defaultWidth = 9638;

        internal Table(Document document, W.Table xml)
        {
            this.document = document;
            Xml = xml;
        }

        internal Table(Document document, int rowCount, int columnCount)
        {
            this.document = document;
            int w = defaultWidth / Math.Max(1, columnCount);
            var props = new W.TableProperties();
            props.TableWidth = new W.TableWidth { Type = W.TableWidthUnitValues.Auto, Width = "0" };
            props.TableLayout = new W.TableLayout { Type = W.TableLayoutValues.Fixed };
            props.TableBorders = new W.TableBorders();
            foreach (TableBorderType t in Enum.GetValues(typeof(TableBorderType)))
                SetBorder(props.TableBorders, t, new Border(BorderStyle.Tcbs_single, BorderSize.one, 0, Color.Black));
            var grid = new W.TableGrid();
            for (int j = 0; j < columnCount; j++) grid.AppendChild(new W.GridColumn { Width = w.ToString() });
            Xml = new W.Table(props, grid);
            for (int i = 0; i < rowCount; i++)
            {
                var row = new W.TableRow();
                for (int j = 0; j < columnCount; j++)
                    row.AppendChild(new W.TableCell(
                        new W.TableCellProperties(new W.TableCellWidth { Type = W.TableWidthUnitValues.Dxa, Width = w.ToString() }),
                        new W.Paragraph()));
                Xml.AppendChild(row);
            }
        }

        private W.TableProperties Properties => Xml.GetFirstChild<W.TableProperties>() ?? Xml.PrependChild(new W.TableProperties());

        public List<Row> Rows => Xml.Elements<W.TableRow>().Select(r => new Row(this, r)).ToList();

        public int RowCount => Xml.Elements<W.TableRow>().Count();

        public TableDesign Design { get; set; }

        /// <summary>The table style, by name (or id) as in the document's styles.</summary>
        public string CustomTableDesignName
        {
            get { return Properties.TableStyle?.Val?.Value; }
            set
            {
                string id = Document.GetParagraphStyleIdFromStyleName(document, value) ?? value?.Replace(" ", "");
                Properties.TableStyle = string.IsNullOrEmpty(id) ? null : new W.TableStyle { Val = id };
            }
        }

        public Alignment Alignment
        {
            get
            {
                var jc = Properties.TableJustification?.Val;
                if (jc == null) return Alignment.left;
                if (jc.Value == W.TableRowAlignmentValues.Center) return Alignment.center;
                if (jc.Value == W.TableRowAlignmentValues.Right) return Alignment.right;
                return Alignment.left;
            }
            set
            {
                Properties.TableJustification = new W.TableJustification
                {
                    Val = value == Alignment.center ? W.TableRowAlignmentValues.Center
                        : value == Alignment.right ? W.TableRowAlignmentValues.Right
                        : W.TableRowAlignmentValues.Left
                };
            }
        }

        public void SetBorder(TableBorderType borderType, Border border)
        {
            var props = Properties;
            if (props.TableBorders == null) props.TableBorders = new W.TableBorders();
            SetBorder(props.TableBorders, borderType, border);
        }

        private static void SetBorder(W.TableBorders borders, TableBorderType borderType, Border border)
        {
            switch (borderType)
            {
                case TableBorderType.Top: borders.TopBorder = Fill(new W.TopBorder(), border); break;
                case TableBorderType.Bottom: borders.BottomBorder = Fill(new W.BottomBorder(), border); break;
                case TableBorderType.Left: borders.LeftBorder = Fill(new W.LeftBorder(), border); break;
                case TableBorderType.Right: borders.RightBorder = Fill(new W.RightBorder(), border); break;
                case TableBorderType.InsideH: borders.InsideHorizontalBorder = Fill(new W.InsideHorizontalBorder(), border); break;
                case TableBorderType.InsideV: borders.InsideVerticalBorder = Fill(new W.InsideVerticalBorder(), border); break;
            }
        }

        internal static T Fill<T>(T b, Border border) where T : W.BorderType
        {
            b.Val = border.Tcbs == BorderStyle.Tcbs_nil ? W.BorderValues.Nil : W.BorderValues.Single;
            b.Size = 4;
            b.Space = (uint)Math.Max(0, border.Space);
            b.Color = Paragraph.Hex(border.Color);
            return b;
        }

        /// <summary>Sets a grid column's width in points; with setCells the cells in it take the width too.</summary>
        public void SetColumnWidth(int columnIndex, double width, bool setCells)
        {
            string dxa = ((int)Math.Round(width * 20)).ToString();
            var grid = Xml.GetFirstChild<W.TableGrid>();
            var col = grid?.Elements<W.GridColumn>().ElementAtOrDefault(columnIndex);
            if (col == null) throw new ArgumentOutOfRangeException(nameof(columnIndex));
            col.Width = dxa;
            if (setCells)
                foreach (var row in Xml.Elements<W.TableRow>())
                {
                    var cell = Row.CellAtGrid(row, columnIndex);
                    if (cell != null && (cell.TableCellProperties?.GridSpan?.Val ?? 1) == 1)
                        new Cell(this, cell).Width = width;
                }
        }

        /// <summary>Merges the cells of a grid column from startRow to endRow into the first of them.</summary>
        public void MergeCellsInColumn(int columnIndex, int startRow, int endRow)
        {
            var rows = Xml.Elements<W.TableRow>().ToList();
            if (startRow < 0 || endRow >= rows.Count || startRow > endRow) throw new ArgumentOutOfRangeException(nameof(startRow));
            W.TableCell first = null;
            for (int i = startRow; i <= endRow; i++)
            {
                var cell = Row.CellAtGrid(rows[i], columnIndex);
                if (cell == null) continue;
                var props = cell.TableCellProperties ?? cell.PrependChild(new W.TableCellProperties());
                if (first == null)
                {
                    first = cell;
                    props.VerticalMerge = new W.VerticalMerge { Val = W.MergedCellValues.Restart };
                }
                else
                {
                    props.VerticalMerge = new W.VerticalMerge { Val = W.MergedCellValues.Continue };
                    Cell.MoveContent(cell, first);
                }
            }
        }

        public Paragraph InsertParagraphAfterSelf(string text)
        {
            var p = new W.Paragraph();
            if (!string.IsNullOrEmpty(text)) p.AppendChild(Paragraph.MakeRun(text, null));
            Xml.InsertAfterSelf(p);
            return new Paragraph(document, p);
        }

        public void Remove()
        {
            Xml.Remove();
        }
    }

    public class Row
    {
        internal readonly Table table;
        internal readonly W.TableRow Xml;

        internal Row(Table table, W.TableRow xml)
        {
            this.table = table;
            Xml = xml;
        }

        public List<Cell> Cells => Xml.Elements<W.TableCell>().Select(c => new Cell(table, c)).ToList();

        private W.TableRowProperties Properties => Xml.TableRowProperties ?? (Xml.TableRowProperties = new W.TableRowProperties());

        /// <summary>The row repeats at the top of each page the table runs onto.</summary>
        public bool TableHeader
        {
            get { return Xml.TableRowProperties?.GetFirstChild<W.TableHeader>() != null; }
            set
            {
                Properties.RemoveAllChildren<W.TableHeader>();
                if (value) Properties.AppendChild(new W.TableHeader());
            }
        }

        public bool BreakAcrossPages
        {
            get { return Xml.TableRowProperties?.GetFirstChild<W.CantSplit>() == null; }
            set
            {
                Properties.RemoveAllChildren<W.CantSplit>();
                if (!value) Properties.AppendChild(new W.CantSplit());
            }
        }

        /// <summary>Merges the cells from startIndex to endIndex into the first; their content joins it.</summary>
        public void MergeCells(int startIndex, int endIndex)
        {
            var cells = Xml.Elements<W.TableCell>().ToList();
            if (startIndex < 0 || endIndex >= cells.Count || startIndex > endIndex) throw new ArgumentOutOfRangeException(nameof(startIndex));
            var first = cells[startIndex];
            int span = 0, width = 0;
            for (int j = startIndex; j <= endIndex; j++)
            {
                span += cells[j].TableCellProperties?.GridSpan?.Val ?? 1;
                int.TryParse(cells[j].TableCellProperties?.TableCellWidth?.Width?.Value, out int w);
                width += w;
                if (j > startIndex)
                {
                    Cell.MoveContent(cells[j], first);
                    cells[j].Remove();
                }
            }
            var props = first.TableCellProperties ?? first.PrependChild(new W.TableCellProperties());
            props.GridSpan = span > 1 ? new W.GridSpan { Val = span } : null;
            if (width > 0) props.TableCellWidth = new W.TableCellWidth { Type = W.TableWidthUnitValues.Dxa, Width = width.ToString() };
        }

        /// <summary>The cell that starts at a grid column, or null when that column lies inside a merged cell.</summary>
        internal static W.TableCell CellAtGrid(W.TableRow row, int columnIndex)
        {
            int g = 0;
            foreach (var c in row.Elements<W.TableCell>())
            {
                if (g == columnIndex) return c;
                g += c.TableCellProperties?.GridSpan?.Val ?? 1;
                if (g > columnIndex) return null;
            }
            return null;
        }
    }

    public class Cell
    {
        internal readonly Table table;
        internal readonly W.TableCell Xml;

        internal Cell(Table table, W.TableCell xml)
        {
            this.table = table;
            Xml = xml;
        }

        public List<Paragraph> Paragraphs => Xml.Elements<W.Paragraph>().Select(p => new Paragraph(table.document, p)).ToList();

        private W.TableCellProperties Properties => Xml.TableCellProperties ?? Xml.PrependChild(new W.TableCellProperties());

        /// <summary>Width in points.</summary>
        public double Width
        {
            get
            {
                int.TryParse(Xml.TableCellProperties?.TableCellWidth?.Width?.Value, out int w);
                return w / 20.0;
            }
            set
            {
                Properties.TableCellWidth = new W.TableCellWidth { Type = W.TableWidthUnitValues.Dxa, Width = ((int)Math.Round(value * 20)).ToString() };
            }
        }

        /// <summary>The cell's background; Transparent clears it.</summary>
        public Color FillColor
        {
            get
            {
                string fill = Xml.TableCellProperties?.Shading?.Fill?.Value;
                if (string.IsNullOrEmpty(fill) || fill == "auto") return Color.Transparent;
                return Color.FromArgb(Convert.ToInt32(fill, 16) | unchecked((int)0xFF000000));
            }
            set
            {
                Properties.Shading = value.A == 0 ? null
                    : new W.Shading { Val = W.ShadingPatternValues.Clear, Color = "auto", Fill = Paragraph.Hex(value) };
            }
        }

        public void SetBorder(TableCellBorderType borderType, Border border)
        {
            var props = Properties;
            var borders = props.TableCellBorders ?? (props.TableCellBorders = new W.TableCellBorders());
            switch (borderType)
            {
                case TableCellBorderType.Top: borders.TopBorder = Table.Fill(new W.TopBorder(), border); break;
                case TableCellBorderType.Bottom: borders.BottomBorder = Table.Fill(new W.BottomBorder(), border); break;
                case TableCellBorderType.Left: borders.LeftBorder = Table.Fill(new W.LeftBorder(), border); break;
                case TableCellBorderType.Right: borders.RightBorder = Table.Fill(new W.RightBorder(), border); break;
            }
        }

        /// <summary>Moves the paragraphs that hold something from one cell to another; the first keeps one paragraph.</summary>
        internal static void MoveContent(W.TableCell from, W.TableCell to)
        {
            var moving = from.Elements<W.Paragraph>().Where(p => !Paragraph.IsEmpty(p)).ToList();
            if (moving.Count == 0) return;
            foreach (var p in moving) { p.Remove(); to.AppendChild(p); }
            if (!from.Elements<W.Paragraph>().Any()) from.AppendChild(new W.Paragraph());
        }
    }
}
