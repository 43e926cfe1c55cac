using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using _3DMCore;
using DocumentFormat.OpenXml.Packaging;
using ReportLibrary;
using Xunit;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace ReportLibrary.Tests
{
    public class ReportJobTests
    {
        // A model as MainForm builds it (the desktop constructor, then DefaultModel): two levels
        // over the ground, an existing masonry and a wall with one trace. The model queues its
        // orders to the UI on the orders timer; MainForm's tmrOrder_Tick takes them one a tick and
        // creates the post-processor when asked, and so does this one (the other orders only
        // update MainForm's own controls).
        static Model SmallModel(Form f)
        {
            // The town tables (res/geo) are not shipped: a region file with one town stands for them.
            string data = Path.Combine(Path.GetTempPath(), "r12data" + Guid.NewGuid().ToString("N")) + "/";
            Directory.CreateDirectory(data + "res/geo");
            File.WriteAllBytes(data + "res/geo/r01_idx.dat", new byte[] { 4, 0, 0, 0, 65, 66, 67, 68, 0, 0, 0, 0 });
            File.WriteAllBytes(data + "res/geo/r01_zone.dat", new byte[8]);
            BaseLyr.BaseMain.ApplicationDataFolder = data;
            var c = typeof(ContextUI).GetConstructors()[0];
            var ui = (ContextUI)c.Invoke(c.GetParameters().Select(p => Activator.CreateInstance(p.ParameterType)).ToArray());
            var orders = new Timer();
            var settings = new MainUISettings(orders, new ListView(), 100);
            orders.Tick += (s, e) =>
            {
                orders.Stop();
                UIOrderCollection queue = settings.UIOrders.Orders;
                if (queue.Count == 0) return;
                UIOrder next = queue[queue.Count - 1];
                queue.Remove(queue.Count - 1);
                if (next.Type == UIOrders.UIOrdersEnum.CreateModelPostProcessor)
                    ((Model)next.Arguments[0]).PostProcessor = new ModelPostProcessor((Model)next.Arguments[0]);
            };
            var m = new Model(f, new PictureBox(), new Timer(), new ToolStripLabel(), new Timer(), new Timer(), settings,
                new SplitContainer(), new Timer(), new PictureBox(), new TreeView(), ui);
            m.DefaultModel();
            // The solver the stand-in serves through DLLCaller; the x64 one's version is read
            // from x64\3DMSolver.dll beside the program, which the stand-in does not ship.
            m.SolverType = Model.SolverTypeEnum.x86;
            m.Name = "Casa Rossi";
            m.AddLevel(300);
            m.AddLevel(650);
            m.Levels[1].Comment = "Sottotetto";
            var mat = new MasonryMaterial("Tufo giallo", m);
            mat.NewMaterial = false;
            m.Elements.MasonryMaterials.Add(mat);
            Wall w = m.Elements.AddWall(1);
            w.CreateReferenceSystem(0, 0, 0, 1, 0, 0, 0, 0, 1);
            bool sw = false;
            w.AddTrace(0, 500, 0, 0, m.Levels[0], m.Levels[1], ref sw);
            return m;
        }

        static object Call(object o, string method, params object[] args) =>
            o.GetType().GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(o, args);

        static object Field(object o, string name) =>
            o.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(o);

        // Runs action answering (closing) every message box the code shows meanwhile, as a user
        // would, and hands back their texts.
        static List<string> Answering(Action action)
        {
            var shown = new List<string>();
            var t = new Timer { Interval = 50 };
            t.Tick += (s, e) =>
            {
                var dlg = Application.OpenForms.Cast<Form>().LastOrDefault(x => x.Modal);
                if (dlg == null) return;
                shown.Add(dlg.Controls.Find("TextLabel", true).FirstOrDefault()?.Text ?? dlg.Text);
                dlg.Close();
            };
            t.Start();
            try { action(); }
            finally { t.Stop(); }
            return shown;
        }

        // What frmTab2 does once the user has ticked the input tables and chosen the file in the
        // save dialog (SaveAs, filter 1 = Word): it gathers the ticked tables and runs the export
        // (SaveAs_InThread -> ReportManager -> Report3DMacro on the shipped template).
        static List<string> ExportInputTables(Model m, string fileName) => Answering(() =>
        {
            using (var tab = new frmTab2(m, null, null, null, false))
            {
                ((TreeView)Field(tab, "treeViewInput")).Nodes[0].Checked = true;
                var args = new object[] { Field(tab, "rootInput"), new List<ReportTableEnum>(), new List<ReportTableEnum>(), ReportTableEnum.Input };
                Call(tab, "GetTabsInputAndOutput", args);
                Call(tab, "SaveAs_InThread", args[1], args[2], new List<object[]>(), fileName, 1, false, ReportTableEnum.Input, null);
            }
        });

        // The templates are read beside the program (Application.StartupPath, here the test
        // runner's folder): the ones the build ships are put there for the test and taken away
        // after it.
        static void WithTemplatesBesideTheProgram(Action action)
        {
            string from = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "res", "report2");
            string to = Path.Combine(Application.StartupPath, "res", "report2");
            bool made = !Directory.Exists(to);
            var added = new List<string>();
            foreach (string src in Directory.GetFiles(from, "*.docx", SearchOption.AllDirectories))
            {
                string dst = Path.Combine(to, src.Substring(from.Length + 1));
                if (File.Exists(dst)) continue;
                Directory.CreateDirectory(Path.GetDirectoryName(dst));
                File.Copy(src, dst);
                added.Add(dst);
            }
            try { action(); }
            finally
            {
                added.ForEach(File.Delete);
                if (made) Directory.Delete(to, true);
            }
        }

        [Fact]
        public void InputTablesOfASmallModelAreWrittenToAWordDocument()
        {
            string file = Path.Combine(Path.GetTempPath(), "r12" + Guid.NewGuid().ToString("N") + ".docx");
            string wallName = null;
            WithTemplatesBesideTheProgram(() =>
            {
                using (var f = new Form())
                {
                    Model m = null;
                    Answering(() => m = SmallModel(f));
                    Assert.Empty(ExportInputTables(m, file));
                    wallName = m.Elements.Walls[1].ElementName(false);
                }
            });
            using (var doc = WordprocessingDocument.Open(file, false))
            {
                var body = doc.MainDocumentPart.Document.Body;
                Assert.Contains("Casa Rossi", body.InnerText);
                Assert.DoesNotContain("<$", body.InnerText);
                var rows = body.Descendants<W.TableRow>().Select(r => r.Descendants<W.TableCell>().Select(c => c.InnerText.Trim()).ToArray()).ToList();
                // The levels (cm), the wall with its one trace, the masonry.
                Assert.Contains(rows, r => r.SequenceEqual(new[] { "1", "650", "Sottotetto" }));
                Assert.Contains(rows, r => r.SequenceEqual(new[] { "1", wallName, "1" }));
                Assert.Contains(rows, r => r.Contains("Tufo giallo"));
            }
            File.Delete(file);
        }

        // The load combination table of the input report (Report3DMacro.GetTables, the ANALISI
        // tag of input.docx) is made for a rare-SLE analysis added before any load condition is
        // put in its combination.
        [Fact]
        public void NonSeismicAnalysisWhoseCombinationHasNoConditionYetIsTabled()
        {
            using (var f = new Form())
            {
                Model m = null;
                Answering(() => m = SmallModel(f));
                var a = new AUStatic(m, "Vento", LoadCombination.CombinationTypeEnum.SLERara);
                a.LoadCombination = new LoadCombination(LoadCombination.CombinationTypeEnum.SLERara);
                m.Elements.AUStatics.Add(a);
                Type report = typeof(frmTab2).Assembly.GetType("ReportLibrary.Report3DMacro");
                string template = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "res", "report2", "it", "input.docx");
                object r = Activator.CreateInstance(report, m, template, new Dictionary<string, object>(), new List<ReportTableEnum> { ReportTableEnum.LoadCombinations }, false, null, -1, false);
                var tables = ((IEnumerable<ReportBase.Table>)report.GetMethod("GetTables").Invoke(r, null)).ToList();
                Assert.Single(tables);
            }
        }

        // The tables a template section (<$Tables:NAME$>) of the report asks for, as
        // ReportBase reads them, of a report on the given tables.
        static List<ReportBase.Table> SectionTables(Model m, string section, params ReportTableEnum[] tables)
        {
            Type report = typeof(frmTab2).Assembly.GetType("ReportLibrary.Report3DMacro");
            string template = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "res", "report2", "it", "input.docx");
            object r = Activator.CreateInstance(report, m, template, new Dictionary<string, object>(), tables.ToList(), false, null, -1, false);
            return ((IEnumerable<ReportBase.Table>)Call(r, "OnTables", section)).ToList();
        }

        // Two new masonries of lightweight-mortar elements: each row names its element type by
        // the same two messages (slots 158 and 159, keys frmTab_Msg212 and 213).
        [Fact]
        public void NewMasonriesOfLightweightMortarNameTheirElementsAlike()
        {
            using (var f = new Form())
            {
                Model m = null;
                Answering(() => m = SmallModel(f));
                foreach (string name in new[] { "Nuova A", "Nuova B" })
                {
                    var mat = new MasonryMaterial(name, m) { NewMaterial = true, ElementType = MasonryMaterial.ElementTypeEnum.MalteAlleggerite };
                    m.Elements.MasonryMaterials.Add(mat);
                }
                var t = Assert.Single(SectionTables(m, "MATERIALI", ReportTableEnum.Newmasonry));
                var rows = t.rows.Select(r => r.cells.Select(c => c.text).ToArray()).Where(r => r[0].StartsWith("Nuova")).ToList();
                Assert.Equal(2, rows.Count);
                string[] element = { lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg212"), lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg213") };
                Assert.All(rows, r => Assert.Equal(element, r.Skip(2).Take(2)));
            }
        }

        // An undrained settlement check (consolidation by Padfield-Sharrock) of one foundation on
        // two layers, as ModelGeo leaves it: the contact pressure N / (B L) is kept in q, p is
        // set by the drained check only. The fine-grained soil tables of the geotechnical output
        // (<$Tables:OutputGeo$>), the immediate and the consolidation one, both show it as p.
        [Fact]
        public void UndrainedSettlementTablesShowTheContactPressure()
        {
            using (var f = new Form())
            {
                Model m = null;
                Answering(() => m = SmallModel(f));
                var geo = new _3DMGeoCore.ModelGeo(m, false) { CalcoloCedCND = _3DMGeoCore.ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock, HasReportCND_SLE = true };
                float[] two(float a, float b) => new[] { a, b };
                geo.ReportsSLE.Add(new _3DMGeoCore.ReportSLE("", m, geo)
                {
                    NomeFondazione = "Plinto 1", IdCombinazione = "SLE 1", CD = false, IsNotError = true,
                    Nsd = 600, A = 6, q = 100, W = 2, Wc = 1.5f,
                    Dz = two(1, 2), E = two(5000, 8000), Iz = two(0.8f, 0.4f), R0 = two(1, 1), Rc = two(0.9f, 0.9f),
                    W_strato = two(1.2f, 0.8f), W0_strato = two(1.2f, 0.8f), Wc_strato = two(0.9f, 0.6f)
                });
                Type report = typeof(frmTab2).Assembly.GetType("ReportLibrary.Report3DMacro");
                string template = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "res", "report2", "it", "input.docx");
                object r = Activator.CreateInstance(report, m, template, new Dictionary<string, object>(), new List<ReportTableEnum> { ReportTableEnum.CedGranaFine, ReportTableEnum.CedGranaFineCons }, false, null, -1, false);
                report.GetField("_ModelGeo", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(r, geo);
                var tables = ((IEnumerable<ReportBase.Table>)Call(r, "TablesOutputGeo")).ToList();
                Assert.Equal(2, tables.Count);
                string[] p = tables.Select(t => t.rows.Select(row => row.cells.Select(c => c.text).ToArray()).First(row => row[0] == "Plinto 1")[4]).ToArray();
                Assert.Matches("[1-9]", p[0]);
                Assert.Equal(p[1], p[0]);
            }
        }

        [Fact]
        public void ReportFolderThatCannotBeWrittenIsReportedAndNothingIsWritten()
        {
            string notAFolder = Path.GetTempFileName();
            string file = Path.Combine(notAFolder, "report.docx");
            List<string> shown = null;
            WithTemplatesBesideTheProgram(() =>
            {
                using (var f = new Form())
                {
                    Model m = null;
                    Answering(() => m = SmallModel(f));
                    shown = ExportInputTables(m, file);
                }
            });
            Assert.False(File.Exists(file));
            string warning = Assert.Single(shown);
            Assert.StartsWith(lang3dm.Language.GetFromDictionary("frmTab", "Warning"), warning);
            File.Delete(notAFolder);
        }
    }
}
