/*
 * Draws a skinned caption bar on a panel. A top-docked label is never given text; it only carries
 * the font that OnPaint passes to the static FillGroup, which draws the stored Text with the
 * default look-and-feel's tab header line skin element. Font changes made through the Font
 * property, OnFontChanged or EndInit are all copied onto the label, and changing Text or Font
 * causes a repaint.
 */
using System;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using System.Windows.Forms;
using System.Drawing;

namespace TeltaZo
{
  public class BarCaption : DevExpress.XtraEditors.PanelControl
  {
    private string fOptionsHeader;
    private DevExpress.XtraEditors.LabelControl lbl = new DevExpress.XtraEditors.LabelControl();

    public BarCaption()
    {
      this.lbl.Dock = DockStyle.Top;
      this.lbl.Height = 16;
      this.lbl.Parent = this;
      this.lbl.AutoSizeMode = LabelAutoSizeMode.Vertical;
    }

    protected override void OnLoaded()
    {
      base.OnLoaded();
      this.Invalidate();
    }

    [System.ComponentModel.Browsable(true)]
    [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)]
    public override string Text
    {
      get
      {
        return this.fOptionsHeader;
      }

      set
      {
        this.fOptionsHeader = value;
        // Refresh repaints at once, because the caption is drawn by OnPaint and not by the label.
        this.Refresh();
      }
    }

    [System.ComponentModel.Browsable(true)]
    public override Font Font
    {
      get
      {
        return this.Appearance.Font;
      }
      set
      {
        this.Appearance.Font = value;
        this.lbl.Appearance.Font = value;
        this.Invalidate();
      }
    }

    protected override void OnFontChanged(EventArgs e)
    {
      base.OnFontChanged(e);
      this.lbl.Appearance.Font = this.Appearance.Font;
      this.Invalidate();
    }

    public override void EndInit()
    {
      base.EndInit();
      this.lbl.Appearance.Font = this.Font;
    }

    protected override void OnPaint(PaintEventArgs e)
    {
      base.OnPaint(e);
      // Center and Far map directly; any other HAlignment, Near and Default included, becomes
      // Near.
      StringAlignment alignment = this.Appearance.TextOptions.HAlignment == DevExpress.Utils.HorzAlignment.Center
        ? StringAlignment.Center
        : (this.Appearance.TextOptions.HAlignment == DevExpress.Utils.HorzAlignment.Far ? StringAlignment.Far : StringAlignment.Near);
      BarCaption.FillGroup(this, this.lbl.Font, this.Text, alignment, this.Padding, e);
    }

    /// <summary>
    /// Left empty without calling base, so the base custom caption drawing is not raised.
    /// </summary>
    protected override void RaiseCustomDrawCaption(GroupCaptionCustomDrawEventArgs e)
    {
    }

    public static void FillGroup(Control c, Font font, string text, StringAlignment alignment, Padding padding, PaintEventArgs e)
    {
      DevExpress.Skins.SkinElement eml = DevExpress.Skins.TabSkins.GetSkin(DevExpress.LookAndFeel.UserLookAndFeel.Default)[DevExpress.Skins.TabSkins.SkinTabHeaderLine];
      Font gf = font;
      // A null font falls back to the control's own Font.
      if (font == null)
      {
        gf = c.Font;
      }

      string txt = text;

      // The rectangle is offset 6 pixels but keeps the control's full size, so on a 200x30 control
      // it spans (6,6) to (206,36).
      SkinHelper.DrawCaption(eml, gf, txt, new Rectangle(6, 6, c.Size.Width, c.Size.Height), alignment, padding, e);
    }
  }
}
