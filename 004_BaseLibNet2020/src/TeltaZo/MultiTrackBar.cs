/*
 * A custom-painted control that keeps a Min/Max value range and draws itself as a box in the
 * current skin's track-bar colour, crossed by two diagonal lines. The Min and Max setters each
 * constrain the new value against the other field and then repaint. Steps and Increment are stored
 * as given and are not read when painting. A static helper draws a skinned group caption over any
 * control.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Skins;

namespace TeltaZo
{
    public class MultiTrackBar : Control
    {
        private double min_, max_, steps_, increment_;

        public MultiTrackBar()
        {
            max_ = 100.0;
            steps_ = 10.0;
            increment_ = 1.0;

            this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            this.SetStyle(ControlStyles.ResizeRedraw, true);

            this.BackColor = SystemColors.Control;
        }

        /// <summary>
        /// Recupera o imposta il minimo valore ammissibile per il controllo
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        public double Min
        {
            get { return min_; }
            set
            {
                // The bounds come from the current max_, so the order of assignment matters. With
                // Max at 100, setting Min to 150 is passed through MathUti.Range(150, 0, 100).
                min_ = MathUti.Range(value, 0.0, max_);
                base.Invalidate();
            }
        }

        /// <summary>
        /// Recupera o imposta il massimo valore ammissibile per il controllo
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        public double Max
        {
            get { return max_; }
            set
            {
                // Max is never stored below min_: with Min at 20, setting Max to 10 stores 20.
                // When lowering the range, set Min before Max; when raising it, set Max before
                // Min.
                max_ = Math.Max(min_, value);
                base.Invalidate();
            }
        }

        /// <summary>
        /// Recupera o imposta gli scatti possibili per il controllo
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        public double Steps
        {
            get { return steps_; }
            set { steps_ = value; }
        }

        /// <summary>
        /// Recupera o imposta gli incrementi per il controllo
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        public double Increment
        {
            get { return increment_; }
            set { increment_ = value; }
        }

        protected override CreateParams CreateParams
        {
            get
            {
                CreateParams create_Params = base.CreateParams;
                // Adds one flag to the extended window style built by the base class and keeps all
                // its other bits.
                create_Params.ExStyle |= 0x20;
                return create_Params;
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // Colours come from the track element of the editors skin for the application-wide
            // default look and feel, so a skin change shows on the next paint.
            SkinElement element = EditorsSkins.GetSkin(UserLookAndFeel.Default)[EditorsSkins.SkinTrackBarTrack];

            using (PlotGraphics graphics = new PlotGraphics(e.Graphics, this.Width, this.Height))
            {
                graphics.Pen.Color = element.Color.BackColor;
                graphics.FillRectangle(0.0, 0.0, this.Width, this.Height, true);
                graphics.Pen.Color = element.Color.BorderColor;
                // The first diagonal runs from top-left to bottom-right in the skin border colour.
                // The second runs from bottom-left to top-right in white.
                graphics.MoveTo(0.0, 0.0);
                graphics.LineTo(this.Width, this.Height);
                graphics.Pen.Color = Color.White;
                graphics.MoveTo(0.0, this.Height);
                graphics.LineTo(this.Width, 0.0);
            }
        }

        /// <summary>
        /// The caption uses the navigation-pane caption skin element and covers c from (0,0) to its
        /// full size. A null font falls back to c.Font.
        /// </summary>
        public static void FillGroup(Control c, Font font, string text, StringAlignment alignment, Padding padding, PaintEventArgs e)
        {
            SkinElement element = NavPaneSkins.GetSkin(UserLookAndFeel.Default)[NavPaneSkins.SkinCaption];
            Font font2 = font;
            if (font == null)
            {
                font2 = c.Font;
            }
            ContainerHelper.DrawGroupCaption(element, font2, text, new Rectangle(0, 0, c.Size.Width, c.Size.Height), alignment, padding, e);
        }
    }
}
