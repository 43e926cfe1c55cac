using System;
using System.Linq;
using System.Windows.Forms;
using Xunit;
using _3DMCore;
using mdlr3dm;

public class CreateFrameTests
{
    static Timer closer;

    // Plays MainForm as the 020 tests' TestHost does (a one-town table for the unshipped res/geo;
    // the order timer takes each UI order of the model constructor, last first) and a user who
    // closes the message boxes; then the default model.
    static Model NewModel(Form f)
    {
        string data = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "3dmdata" + Guid.NewGuid().ToString("N")) + "/";
        System.IO.Directory.CreateDirectory(data + "res/geo");
        System.IO.File.WriteAllBytes(data + "res/geo/r01_idx.dat", new byte[] { 4, 0, 0, 0, 65, 66, 67, 68, 0, 0, 0, 0 });
        System.IO.File.WriteAllBytes(data + "res/geo/r01_zone.dat", new byte[8]);
        BaseLyr.BaseMain.ApplicationDataFolder = data;
        var orders = new Timer { Interval = 10 };
        var ui = new MainUISettings(orders, new ListView(), 100);
        orders.Tick += (s, e) =>
        {
            var q = ui.UIOrders.Orders;
            if (q.Count == 0) return;
            UIOrder o = q[q.Count - 1];
            q.RemoveAt(q.Count - 1);
            if (o.Type == UIOrders.UIOrdersEnum.CreateModelPostProcessor)
            {
                var m = (Model)((Array)o.Arguments).GetValue(0);
                m.PostProcessor = new ModelPostProcessor(m);
            }
        };
        if (closer == null)
        {
            closer = new Timer { Interval = 100 };
            closer.Tick += (s, e) => { foreach (Form d in Application.OpenForms.Cast<Form>().ToList()) if (d.Modal) d.Close(); };
            closer.Start();
        }
        var md = new Model(f, new PictureBox(), new Timer(), new ToolStripLabel(), new Timer(), new Timer(), ui,
                           new SplitContainer(), new Timer(), new PictureBox(), new TreeView(), null);
        md.DefaultModel();
        return md;
    }

    // Picks a and b with the create tool, then finishes it.
    static Surface Create(Model m, out mToolCreateFrame tool, float[] a, float[] b)
    {
        var mod = new Modeller3DM(m, m.UI.DXView);
        tool = (mToolCreateFrame)mod.Tools[0];
        tool.CurrentAngle = 30;
        mod.ElasticLine.PointInput(a[0], a[1], a[2]);
        mod.ElasticLine.PointInput(b[0], b[1], b[2]);
        tool.Completed();
        return m.Elements.Walls[0];
    }

    [Fact]
    public void ColumnCreatedBetweenTwoNodesStandsInTheModel()
    {
        using (var f = new Form())
        {
            Model m = NewModel(f);
            mToolCreateFrame tool;
            Surface w0 = Create(m, out tool, new float[] { 100, 50, 0 }, new float[] { 100, 50, 300 });
            Assert.Equal(FrameTemplate.FrameTypeEnum.Column, tool.CurrentFormat.FrameType);
            Assert.Equal(1, w0.Elements.Frames.Count);
            var fr = (Frame)w0.Elements.Frames[0];
            Assert.Equal(new float[] { 100, 50, 0, 300 }, new[] { fr.Node[0].x, fr.Node[0].y, fr.Node[0].z, fr.Node[1].z });
            Assert.Same(tool.CurrentFormat, fr.Format);
            Assert.True(fr.Column);
            Assert.Equal(30f, fr.SectionBiasAngle);
        }
    }

    [Fact]
    public void ColumnFormatBuildsNoSlantedMember()
    {
        using (var f = new Form())
        {
            Model m = NewModel(f);
            mToolCreateFrame tool;
            Surface w0 = Create(m, out tool, new float[] { 0, 0, 0 }, new float[] { 200, 0, 300 });
            Assert.Equal(0, w0.Elements.Frames.Count);
        }
    }
}
