using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using DocumentFormat.OpenXml.Packaging;
using Xunit;

namespace DocxMaker.Tests
{
    // DocxMaker.exe is run as 013's HTMLtoDOCX runs it: the parameters in <temp>\3dmacro\report\inputDocxMaker.in.
    public class DocxMakerTests
    {
        const string Html = "<html>\n<head><title>r</title>\n</head>\n<body>\n<h1>Relazione</h1>\n"
            + "<p>Prima <b>sezione</b></p>\n<table border=\"1\"><tr><th>A</th><td>1</td></tr></table>\n</body>\n"
            + "<head>\n</head>\n<body>\n<p>Seconda</p> fine</body>\n</html>\n";

        static string Convert(string source, string target)
        {
            string dir = Path.GetDirectoryName(source);
            string tmp = Path.Combine(dir, "tmp");
            Directory.CreateDirectory(Path.Combine(tmp, "3dmacro", "report"));
            File.WriteAllLines(Path.Combine(tmp, "3dmacro", "report", "inputDocxMaker.in"),
                new[] { "10;" + source, "20;" + target, "30;Mario", "40;A-123", "50;False" });
            var psi = new ProcessStartInfo("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DocxMaker.exe")) { UseShellExecute = false };
            psi.EnvironmentVariables["TMPDIR"] = tmp;
            psi.EnvironmentVariables["XDG_CONFIG_HOME"] = Path.Combine(dir, "config");
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            using (Process p = Process.Start(psi))
                Assert.True(p.WaitForExit(60000), "DocxMaker did not end");
            using (var doc = WordprocessingDocument.Open(target, false))
                return string.Join("/", doc.MainDocumentPart.Document.Body.Descendants<DocumentFormat.OpenXml.Wordprocessing.Paragraph>().Select(e => e.InnerText.Trim()))
                    + "|" + doc.MainDocumentPart.HeaderParts.Single().Header.InnerText;
        }

        static string NewFolder()
        {
            string dir = Path.Combine(Path.GetTempPath(), "docxmaker_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            return dir;
        }

        [Fact]
        public void ReportSectionsBecomeOneDocxWithLicenceHeader()
        {
            string dir = NewFolder();
            try
            {
                File.WriteAllText(Path.Combine(dir, "report.html"), Html);
                string text = Convert(Path.Combine(dir, "report.html"), Path.Combine(dir, "report.docx"));
                // sections in source order; text sharing the line with </body> stays; the header names the licence
                Assert.Equal("Relazione/Prima sezione/A/1/Seconda/fine|Mario (Licenza: A-123)", text);
            }
            finally { Directory.Delete(dir, true); }
        }

        [Fact]
        public void ListingReplacesAnEarlierTarget()
        {
            string dir = NewFolder();
            try
            {
                File.WriteAllText(Path.Combine(dir, "tab.$"), Html.Replace("Seconda", "Tabulato"));
                File.WriteAllText(Path.Combine(dir, "tab.docx"), "old");
                string text = Convert(Path.Combine(dir, "tab.$"), Path.Combine(dir, "tab.docx"));
                Assert.Contains("/Tabulato/", text);
                Assert.True(File.Exists(Path.Combine(dir, "tab_Docx_2.html")));
            }
            finally { Directory.Delete(dir, true); }
        }
    }
}
