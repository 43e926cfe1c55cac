/*
 * Draws a text caption over a WinForms ProgressBar and lets the bar be read or set as a fraction.
 * Assigning the caption calls a helper on the control, which triggers the repaint. After base
 * message processing, WndProc draws the caption on top of the bar.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using BaseLibNet2020;



namespace TeltaZo {
    public class ProgressBarWithCaption : ProgressBar {
        /// <summary>
        /// Backs the text property, which the paint path reads back through helpers.
        /// </summary>
        private string caption;
        public ProgressBarWithCaption() { }
        public string text
        {
            get { return caption; }
            set {
                caption = value;
                // Runs after the new value is stored, so drawing after this sees the new caption.
                ProcessStack.NavigateCondition(this);
            }
        }
        public double valuePerc
        {
            // Both values are cast to double, so a zero divisor gives infinity or NaN instead of
            // throwing.
            get { return (double)DeviceEventArgs.NavigateCondition(this) / (double)QueueLayout.NavigateCondition(this); }
            // The fraction is scaled across the span between the two bounds, an added term is
            // applied before the int cast, and the result is clamped with MathUti.Range. Example:
            // with bounds 0 and 200, a value of 0.25 gives (int)(50 + term), which is then clamped
            // to the 0..200 range.
            set { EditorConverter.NavigateCondition(this, MathUti.Range<int>(DeviceProvider.NavigateCondition(this) + (int)(value * (QueueLayout.NavigateCondition(this) - DeviceProvider.NavigateCondition(this)) + QueueInfo.uc(6000)), DeviceProvider.NavigateCondition(this), QueueLayout.NavigateCondition(this))); }
        }
        protected override void WndProc(ref Message m)
        {
            // Base processing comes first, so the bar is already painted when the caption is drawn
            // over it.
            PackageStack.NavigateCondition(this, ref m);
            // Only one message id leads to drawing; every other message gets base handling alone.
            if (AssemblyCollection.NavigateCondition(ref m) == QueueInfo.NavigateCondition(6008))
            {
                if (!AddinHelper.NavigateCondition(StoreStream.NavigateCondition(this)))
                {
                    TextFormatFlags flags = (TextFormatFlags)(QueueInfo.NavigateCondition(6012));
                    // Graphics and brush are each disposed in their own finally block, so an
                    // exception while drawing still releases both.
                    Graphics graphics = GroupSite.NavigateCondition(TemplateResolver.NavigateCondition(this));
                    try
                    {
                        BitmapEventArgs.NavigateCondition(graphics, (SmoothingMode)QueueInfo.NavigateCondition(6016));
                        SolidBrush brush = PaneSettings.NavigateCondition(TemplateLoader.NavigateCondition(this));
                        try
                        {
                            // The drawn string is built by a formatting helper from the caption
                            // and a scaled value, and is placed in a rectangle sized by the
                            // control's width and height.
                            LineQueue.NavigateCondition(graphics, ToolboxDesigner.NavigateCondition(StoreStream.NavigateCondition(this), (object)(SelectionHelper.NavigateCondition(this) * QueueInfo.uc(6020))), BitmapResolver.NavigateCondition(PartitionType.NavigateCondition(2385), IconFactory.NavigateCondition(QueueInfo.uc(6028)), (FontStyle)QueueInfo.NavigateCondition(6036)), new Rectangle(QueueInfo.NavigateCondition(6040), QueueInfo.NavigateCondition(6044), BaseLibNet2020.Bitmap.NavigateCondition(this), AssistantToken.NavigateTemplate(this)), NetworkEditor.NavigateCondition(), flags);
                        }
                        finally
                        {
                            if (brush != null)
                                TextFileDesigner.NavigateCondition(brush);
                        }
                    }
                    finally
                    {
                        if (graphics != null)
                            TextFileDesigner.NavigateCondition(graphics);
                    }
                }
            }
        }
    }
}
