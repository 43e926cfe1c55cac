// Stand-in for Xceed.Words.NET: DocX (load a .docx, convert to PDF) and Licenser, as 021_ReportBase calls them.
using System.IO;
using Xceed.Document.NET;

namespace Xceed.Words.NET
{
    public class DocX : Xceed.Document.NET.Document
    {
        private DocX(byte[] content) : base(content)
        {
        }

        /// <summary>Reads the .docx into memory; the file is not kept open.</summary>
        public static DocX Load(string filename)
        {
            return new DocX(File.ReadAllBytes(filename));
        }

        /// <summary>Writes the document's paragraphs, tables and pictures as a PDF.</summary>
        public static void ConvertToPdf(Xceed.Document.NET.Document document, string filename)
        {
            PdfRenderer.Render(document, filename);
        }
    }

    /// <summary>Holds the key the caller sets; this stand-in has no licensing of its own.</summary>
    public static class Licenser
    {
        public static string LicenseKey { get; set; }
    }
}
