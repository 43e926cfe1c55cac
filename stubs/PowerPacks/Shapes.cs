// Stand-in for Microsoft.VisualBasic.PowerPacks shapes: a ShapeContainer control that fills its parent
// without hiding it, and the Shape / LineShape it paints, as forms' designer code sets them up.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.PowerPacks
{
    /// <summary>A drawing placed in a ShapeContainer.</summary>
    public abstract class Shape : IDisposable
    {
        public string Name { get; set; }
        public bool Visible { get; set; } = true;
        public Color BorderColor { get; set; } = SystemColors.WindowText;
        public int BorderWidth { get; set; } = 1;
        public ShapeContainer Parent { get; set; }

        public abstract void Draw(Graphics g);

        public void Dispose()
        {
        }
    }

    /// <summary>A straight line from (X1, Y1) to (X2, Y2) in the container's coordinates.</summary>
    public class LineShape : Shape
    {
        public int X1 { get; set; }
        public int Y1 { get; set; }
        public int X2 { get; set; }
        public int Y2 { get; set; }

        public LineShape()
        {
        }

        public LineShape(int x1, int y1, int x2, int y2)
        {
            X1 = x1; Y1 = y1; X2 = x2; Y2 = y2;
        }

        public override void Draw(Graphics g)
        {
            using (var pen = new Pen(BorderColor, BorderWidth))
                g.DrawLine(pen, X1, Y1, X2, Y2);
        }
    }

    /// <summary>The shapes of a ShapeContainer; adding one repaints the container.</summary>
    public class ShapeCollection : List<Shape>
    {
        private readonly ShapeContainer owner;

        public ShapeCollection(ShapeContainer owner)
        {
            this.owner = owner;
        }

        public new void Add(Shape s)
        {
            s.Parent = owner;
            base.Add(s);
            owner.Invalidate();
        }

        public void AddRange(Shape[] shapes)
        {
            foreach (var s in shapes) Add(s);
        }
    }

    /// <summary>
    /// Control that holds shapes. It fills its parent, lets mouse clicks through to the controls
    /// under it and paints its shapes over a transparent background.
    /// </summary>
    public class ShapeContainer : Control
    {
        public ShapeCollection Shapes { get; }

        public ShapeContainer()
        {
            Shapes = new ShapeCollection(this);
            SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint, true);
            BackColor = Color.Transparent;
            Dock = DockStyle.Fill;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            foreach (var s in Shapes)
                if (s.Visible) s.Draw(e.Graphics);
        }

        protected override void WndProc(ref Message m)
        {
            const int WM_NCHITTEST = 0x84;
            const int HTTRANSPARENT = -1;
            if (m.Msg == WM_NCHITTEST)
            {
                m.Result = (IntPtr)HTTRANSPARENT;
                return;
            }
            base.WndProc(ref m);
        }
    }
}
