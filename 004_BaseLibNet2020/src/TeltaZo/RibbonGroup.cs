/*
 * Paints a ribbon-style group panel from the default form skin: the tab-panel element fills the
 * whole control, and the group-caption element fills a 10-pixel strip at the bottom, showing Text
 * with the chosen alignment. Padding assigned through the Padding property is kept in a field and
 * pushed to the base padding with two extra pixels at the bottom. Changes to Text and alignment
 * are passed to Kernel.refresh. A designer based on ParentControlDesigner lets the group hold
 * child controls on a design surface.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace TeltaZo
{
	[Designer(typeof(Designer))]
    public class RibbonGroup : DevExpress.XtraEditors.PanelControl
    {
        private Padding _padding;
        private string _text;

        /// <summary>
        /// The default Padding(3) gives a base padding of (3, 3, 3, 5) through setMargin.
        /// </summary>
        public RibbonGroup()
        {
            _padding = new Padding(3);
            Size = new Size(70, 63);
            setMargin();
        }

        /// <summary>
        /// Hides the base Padding: the value set here is stored, and the base padding is derived
        /// from it again in setMargin.
        /// </summary>
        public new Padding Padding
        {
            get { return _padding; }
            set { _padding = value; setMargin(); }
        }

        void setMargin()
        {
            // Only the bottom gets the extra 2 pixels, so a Padding of (4, 4, 4, 6) becomes (4, 4,
            // 4, 8) on the base.
            base.Padding = new Padding(_padding.Left, _padding.Top, _padding.Right, 2 + _padding.Bottom);
        }

        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public override string Text
        {
            get { return _text; }
            set { _text = value; Kernel.refresh(this); }
        }

        private StringAlignment _alignment = StringAlignment.Center;

        [DefaultValue(StringAlignment.Center)]
        [Browsable(true)]
        public StringAlignment alignment
        {
            get { return _alignment; }
            set { _alignment = value; Kernel.refresh(this); }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            drawGroup(this,Font,Text, Height, alignment, Padding, e);
            drawGroup(this,Font,Text, Height, alignment, Padding, e);
		}

        /// <summary>
        /// The background rectangle starts at Size.Height - height. OnPaint passes the control's
        /// own Height, so the background covers the whole control, and the caption strip is drawn
        /// over its bottom 10 pixels.
        /// </summary>
        static void drawGroup(Control c, Font font, string text, int height, StringAlignment cap, Padding margin, PaintEventArgs e)
        {
            var skin = CSkin.defaultSkin(CSkin.FormSkin);
            var back = CSkin.findSkinElement(skin, DevExpress.Skins.RibbonSkins.SkinTabPanel);

            CSkin.drawSkinElement(back, null, null, new Rectangle(0, c.Size.Height - height, c.Size.Width, height), cap, margin, e);

            var caption = CSkin.findSkinElement(skin, DevExpress.Skins.RibbonSkins.SkinTabPanelGroupCaption);

            CSkin.drawSkinElement(caption, font, text, new Rectangle(0, c.Size.Height - 10, c.Size.Width, 10), cap, margin, e);
        }

        public class Designer : System.Windows.Forms.Design.ParentControlDesigner
        {
            public override void Initialize(IComponent component)
            {
                Kernel.initializeDesigner(this, component);
            }
        }

    }
}
