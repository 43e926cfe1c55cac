/*
 * Builds a legend as a borderless three-column table: field rows of name, colon and description,
 * title rows and image rows spanning all three columns. Rows are only queued by the Add methods;
 * Render turns each into a table row in the order added and inserts the table at the given
 * paragraph.
 */
using TeltaZo;
using System.Collections.Generic;
using Xceed.Document.NET;
using Xceed.Words.NET;

namespace ReportBase
{
    public class Legend
    {
        public string style { get; set; }

        public void AddField(string name, string description)
        {
            rows.Add(new RowField() { name = name, description = description });
        }

        public void AddTitle(string title, Alignment alignment = Alignment.Left, string style = null)
        {
            rows.Add(new RowTitle() { title = title, alignment = alignment, style = style });
        }

        public void AddImage(Image image)
        {
            rows.Add(new RowImage() { image = image });
        }

        internal bool hasRows => rows.Count > 0;

        internal void Render(ReportBase report, Xceed.Document.NET.Paragraph p)
        {
            // Left-aligned, borderless, with 0.5 horizontal margins and a font size reference of
            // 10.
            Table table = new Table(report, new Column[] { new Column(), new Column(), new Column() })
            {
                border = false,
                marginsH = 0.5,
                alignment = Alignment.Left,
                fontSizeReference = 10
            };
            table.style = style;
            foreach (var row in rows)
                row.Render(table);
            table.Insert(report.document, p);
        }

        // =====================================================

        private abstract class Row
        {
            protected Row() { }
            internal abstract void Render(Table table);
        }

        private class RowField : Row
        {
            internal string name;
            internal string description;
            internal override void Render(Table table)
            {
                // The colon column stays empty when the description is null or empty.
                var row = table.AppendRow(name, StringUti.IsNull(description) ? "" : ":", description);
                row[0].alignment = Alignment.Left;
                row[1].alignment = Alignment.Center;
                row[2].alignment = Alignment.Left;
            }
        }

        private class RowTitle : Row
        {
            internal string title;
            internal Alignment alignment;
            public string style { get; set; }
            internal override void Render(Table table)
            {
                var row = table.AppendRow(title, "", "");
                // Spans all three columns, so the two empty cells are marked as skipped.
                row[0].colspan = 3;
                // The style is applied only together with a non-left alignment.
                if (alignment != Alignment.Left)
                {
                    row[0].alignment = alignment;
                    row[0].style = style;
                }
            }
        }

        private class RowImage : Row
        {
            internal Image image;
            internal override void Render(Table table)
            {
                // A null image adds no row.
                if (image == null) return;
                var row = table.AppendRow("", "", "");
                row[0].colspan = 3;
                row[0].alignment = Alignment.Left;
                row[0].image = image;
            }
        }
        // =====================================================
        private List<Row> rows = new List<Row>();
    }
}
