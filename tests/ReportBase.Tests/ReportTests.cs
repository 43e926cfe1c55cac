using System.Drawing;
using System.IO;
using System.Linq;
using DocumentFormat.OpenXml.Packaging;
using Xunit;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace ReportBase.Tests
{
    public class ReportTests
    {
        /// <summary>A report over a small model: its name, a table of levels, a plan picture.</summary>
        class ModelReport : ReportBase
        {
            internal bool debugOn;
            public ModelReport(string template) : base(template) { }
            protected override bool debug => debugOn;
            protected override string OnVariable(string name) => name == "Name" ? "Small house" : null;
            protected override string OnConvert(double value, object unit) => value.ToString("0.00", System.Globalization.CultureInfo.InvariantCulture) + " " + unit;
            public Table TableLevels()
            {
                var t = new Table(this, new Column(), new Column { unit = "m" }) { text = "Levels" };
                t.AppendHeader("Level", "Height");
                t.AppendRow("Ground floor", 3.0);
                t.AppendRow("First floor", 6.2);
                return t;
            }
            public Image ImagePlan() => new Image(this, new Bitmap(40, 20)) { text = "Plan" };
        }

        static string Template(params string[] lines)
        {
            string path = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + ".docx");
            using (var doc = WordprocessingDocument.Create(path, DocumentFormat.OpenXml.WordprocessingDocumentType.Document))
            {
                var main = doc.AddMainDocumentPart();
                main.Document = new W.Document(new W.Body(lines.Select(l => new W.Paragraph(new W.Run(new W.Text(l))))));
            }
            return path;
        }

        static string SaveAndRead(ReportBase report, out WordprocessingDocument doc)
        {
            string output = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + ".docx");
            report.Parse();
            report.SaveWord(output);
            report.Dispose();
            doc = WordprocessingDocument.Open(output, false);
            return doc.MainDocumentPart.Document.Body.InnerText;
        }

        [Fact]
        public void ReportIsWrittenToDocx()
        {
            var report = new ModelReport(Template("Model: <$Variable:Name$>", "<$Table:Levels$>", "<$Image:Plan$>",
                "<$IfNot:true$>", "Hidden part", "<$EndIf$>", "End"));
            string text = SaveAndRead(report, out var doc);
            using (doc)
            {
                Assert.Contains("Model: Small house", text);
                var cells = doc.MainDocumentPart.Document.Body.Descendants<W.TableCell>().Select(c => c.InnerText).ToList();
                Assert.Equal(new[] { "Level", "Height", "Ground floor", "3.00 m", "First floor", "6.20 m" }, cells);
                Assert.Single(doc.MainDocumentPart.ImageParts);
                Assert.Single(doc.MainDocumentPart.Document.Body.Descendants<W.Drawing>());
                Assert.Contains("Levels", text);
                Assert.Contains("Plan", text);
                Assert.DoesNotContain("Hidden part", text);
                Assert.DoesNotContain("<$", text);
                Assert.EndsWith("End", text);
            }
        }

        [Fact]
        public void TagsSharingAParagraphRunInTextOrder()
        {
            var report = new ModelReport(Template("Model: <$Variable:Name$> (<$Variable:Name$>)",
                "<$IfNot:true$><$Image:Plan$><$EndIf$>", "<$If:true$><$Table:Levels$><$EndIf$>", "End"));
            string text = SaveAndRead(report, out var doc);
            using (doc)
            {
                Assert.StartsWith("Model: Small house (Small house)", text);
                Assert.Empty(doc.MainDocumentPart.Document.Body.Descendants<W.Drawing>());
                Assert.Equal(6, doc.MainDocumentPart.Document.Body.Descendants<W.TableCell>().Count());
                Assert.DoesNotContain("<$", text);
                Assert.EndsWith("End", text);
            }
        }

        [Fact]
        public void MissingTableIsReportedInDebugAndParsingGoesOn()
        {
            var report = new ModelReport(Template("<$Table:Walls$>", "<$Variable:Name$>")) { debugOn = true };
            string text = SaveAndRead(report, out var doc);
            doc.Dispose();
            Assert.Contains("Table 'Walls' not found", text);
            Assert.Contains("Small house", text);
        }
    }
}
