/*
 * A tab control that, once created outside design mode, shows its first page without borders. At
 * runtime it also hides the tab headers and gives every page, and every layout control inside
 * those pages, one flat background colour.
 */
using System.Drawing;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Skins;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraLayout;
using DevExpress.XtraTab;

namespace TeltaZo
{
    /// <summary>
    /// Controllo Notebook
    /// </summary>
    public class NotebookControl : DevExpress.XtraTab.XtraTabControl
    {
        private bool showBorders_;

        public NotebookControl()
        { }

        /// <summary>
        /// Recupera o imposta un valore che indica la presenza o meno dei bordi della Notebook
        /// </summary>
        [System.ComponentModel.Category("TeltaZo"), System.ComponentModel.DefaultValue(false)]
        public bool ShowBorders
        {
            get { return showBorders_; }
            set { showBorders_ = value; }
        }

        protected override void OnCreateControl()
        {
            base.OnCreateControl();

            if (DesignMode)
                return;

            //Se non sono in design mode...
            this.SelectedTabPageIndex = 0;
            // Both the control border and the page border are set to none.
            this.BorderStyle = BorderStyles.NoBorder;
            this.BorderStylePage = BorderStyles.NoBorder;

            // Reached only when IsRuntime returns true, which the DesignMode check above does not
            // already guarantee.
            if (DesignerHelper.IsRuntime(this))
            {
                this.LookAndFeel.Style = LookAndFeelStyle.Flat;
                this.LookAndFeel.UseDefaultLookAndFeel = false;
                // With the headers hidden, users cannot switch pages themselves; only code that
                // sets SelectedTabPageIndex or SelectedTabPage changes the page.
                this.ShowTabHeader = DefaultBoolean.False;

                Skin skin = CommonSkins.GetSkin(UserLookAndFeel.Default);
                // One brush is built from the Control system colour as translated by the current
                // common skin. Every Paint handler below captures it, so all pages and layouts
                // share that colour.
                SolidBrush backBrush = new SolidBrush(skin.TranslateColor(SystemColors.Control));

                // Only the pages and layout controls that exist at this point get the handler;
                // pages added later keep their default painting.
                foreach (XtraTabPage page in this.TabPages)
                {
                    // Fills only the clip rectangle being repainted.
                    page.Paint += (sender, e) => e.Graphics.FillRectangle(backBrush, e.ClipRectangle);

                    foreach (LayoutControl control in ControlUti.ControlsOfType<LayoutControl>(page))
                    {
                        control.LookAndFeel.Style = LookAndFeelStyle.Flat;
                        control.LookAndFeel.UseDefaultLookAndFeel = false;
                        control.Paint += (sender, e) => e.Graphics.FillRectangle(backBrush, e.ClipRectangle);
                    }
                }
            }
        }
    }
}
