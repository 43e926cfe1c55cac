/*
 * Holds one table cell's content and layout, and writes it into a cell of the Xceed document. A
 * cell finds its place by searching its row's cell list and reads the column at that same place
 * for the unit that turns a value into text. Render fills the cell's first paragraph with the
 * text, then any image.
 */
using TeltaZo;
using System;
using System.Linq;

namespace ReportBase
{
    public class Cell
    {
        private Cell()
        {
        }

        internal Cell(Row row)
        {
            this.row = row;
        }

        /// <summary>
        /// Found by searching the row's list on each read, so it follows the cell's current place
        /// in the row.
        /// </summary>
        public int index => row._cells.IndexOf(this);

        public int colspan
        {
            get { return _colspan; }
            set
            {
                _colspan = Math.Max(1, value);
                // Flags the cells the span covers, e.g. colspan 3 at index 0 marks cells 1 and 2
                // as skipped; a value below 1 becomes 1 and flags none.
                for (int i = index + 1; i < index + _colspan; i++)
                    row._cells[i].skip = true;
            }
        }

        public int rowspan
        {
            get { return _rowspan; }
            set { _rowspan = Math.Max(1, value); }
        }

        public Alignment alignment { get; set; }

        public VerticalAlignment verticalAlignment { get; set; }

        public string text { get; set; }

        public object value
        {
            get { return _value; }
            set
            {
                _value = value;
                // The shown text is derived from the value through the report's Convert, using the
                // unit of the column at this cell's index.
                text = row.table.report.Convert(column.unit, value);
            }
        }

        private Column column => row.table._columns[index];

        public Image image { get; set; }

        internal void Render(Xceed.Document.NET.Cell cell)
        {
            var document = row.table.report.document;
            var p = cell.Paragraphs[0];
            // Left alignment is not written, so the paragraph keeps its own setting.
            if (alignment != Alignment.Left)
                p.Alignment = ReportUti.ToXceed(alignment);
            if (!StringUti.IsNull(text))
            {
                // Text holding '<' or '&' goes in as HTML markup; only plain text gets the named
                // style.
                if (text.Contains('<') || text.Contains('&'))
                    ReportUti.InsertHtml(p, text, -1);
                else
                {
                    var appended = p.Append(text);
                    if (!StringUti.IsNull(style))
                        appended.StyleId = Xceed.Document.NET.Document.GetParagraphStyleIdFromStyleName(document, style);
                }
            }
            if (image != null)
                image.Insert(row.table.report, p, false);
        }

        // =====================================================
        internal Row row;
        internal bool skip;
        private object _value;
        internal string style;
        internal int _colspan = 1;
        internal int _rowspan = 1;
    }
}
