/*
 * Joins several reports into one document. The first report appended becomes the main one, and
 * later ones are inserted after a page break at its end and then disposed. Parse, InsertTOC and
 * the save methods all act on the merged main document.
 */
using System;
using System.Linq;
using Xceed.Document.NET;
using Xceed.Words.NET;

namespace ReportBase
{
    public class ReportMerger : IDisposable
    {
        public ReportMerger()
        {
        }

        public void Dispose()
        {
            if (main == null) return;
            main.Dispose();
            main = null;
        }

        public void AppendReport(ReportBase report)
        {
            // count goes up on every call, so only the first report is kept as main.
            if (count++ == 0) main = report;
            else
            {
                {
                    // Force new page insertion
                    var p = main.document.Paragraphs.Last();
                    // The break follows the last paragraph, so each added report starts on a new
                    // page.
                    p.InsertPageBreakAfterSelf();
                }
                main.document.InsertDocument(report.document, true, true, MergingMode.Both);
                report.Dispose();
            }
        }

        public void Parse()
        {
            // Parses the merged document, tags from every appended report included.
            main.Parse();
        }

        public void SaveWord(string filename)
        {
            if (main == null) return;
            main.SaveWord(filename);
        }

        public void SavePdf(string filename)
        {
            if (main == null) return;
            main.SavePdf(filename);
        }

        public void SaveDocPdf(string docFilename, string pdfFilename)
        {
            // Doc
            if (main == null) return;
            main.SaveWord(docFilename);
            // Pdf
            using (var doc = DocX.Load(docFilename))
                DocX.ConvertToPdf(doc, pdfFilename);
        }

        public void InsertTOC()
        {
            main.InsertTOC();
        }

        // =========================================================================
        private ReportBase main;
        private int count;
    }
}
