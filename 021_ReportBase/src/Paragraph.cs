/*
 * A titled block of HTML body text that can be inserted at a document paragraph.
 */
using TeltaZo;
using Xceed.Document.NET;
using Xceed.Words.NET;

namespace ReportBase
{
    public class Paragraph
    {
        internal ReportBase report;
        public string title;
        public string body;
        /// <summary>
        /// Returns the new empty paragraph after the body, so the next block goes after this one.
        /// </summary>
        internal Xceed.Document.NET.Paragraph Insert(Xceed.Document.NET.Paragraph p)
        {
            if (!StringUti.IsNull(title))
            {
                ReportUti.InsertHtml(p, title, -1);
                report.SetTitle(p);
                // Title font from SetTitle, but its centring is reset to left.
                p.Alignment = Xceed.Document.NET.Alignment.left;
                p = p.InsertParagraphAfterSelf("");
            }
            p.Alignment = ReportUti.ToXceed(alignment);
            ReportUti.InsertHtml(p, body, -1);
            p = p.InsertParagraphAfterSelf("");
            return p;
        }

        public Alignment alignment = Alignment.Both;
    }
}
