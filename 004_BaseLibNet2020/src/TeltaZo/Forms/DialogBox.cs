/*
 * Shows a caller-supplied DialogBoxControl subclass as a modal dialog, with an optional
 * description label above it and a bottom panel holding OK/Cancel or custom buttons. Show reads
 * the control's virtual properties to size and configure the form. It then reorders the form's
 * controls, wires Load and Resize to PositionButtons, builds any custom buttons and runs
 * ShowDialog. The form and control point at each other through dialogControl and dialogBox, both
 * set in Show before the dialog appears. The control's OK and Cancel hooks can keep the dialog
 * open by clearing their ref flag.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Skins;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;

namespace TeltaZo.Forms
{
    /// <summary>
    /// Instances come only from the static Show method, because the constructor is private.
    /// </summary>
    public class DialogBox : XtraForm
    {
        private DialogBoxControl dialogControl;
        /// <summary>
        /// Set only by the OK and Cancel handlers once the control accepted closing, so
        /// OnFormClosing does not ask the control's Cancel hook a second time.
        /// </summary>
        private bool closedByButton;
        /// <summary>
        /// Stays null when the control supplies no custom button texts; PositionButtons takes null
        /// to mean only OK/Cancel are shown.
        /// </summary>
        private List<SimpleButton> buttons;
        private IContainer components;
        private DevExpress.XtraEditors.SimpleButton cancelButton;
        private DevExpress.XtraEditors.SimpleButton okButton;
        private DevExpress.XtraEditors.PanelControl buttonsPanel;
        private DevExpress.XtraEditors.PanelControl headerPanel;
        public DevExpress.XtraEditors.PanelControl botPanel;
        private DevExpress.XtraEditors.LabelControl descriptionLabel;

        private DialogBox()
        {
            InitializeComponent();
            Skin skin = CommonSkins.GetSkin(UserLookAndFeel.Default);
            descriptionLabel.Dock = DockStyle.Top;
            descriptionLabel.BackColor = skin.Colors.GetColor("Control");
            descriptionLabel.ForeColor = skin.Colors.GetColor("ControlText");
            // Form size is computed by hand in Show and its Load handler, so automatic sizing
            // stays off.
            AutoSize = false;
        }

        /// <summary>
        /// The control gets close=true and may set it to false to keep the dialog open; assigning
        /// DialogResult on a modal form is what closes it.
        /// </summary>
        private void OkButton_Click(object sender, EventArgs e)
        {
            bool close = true;
            dialogControl.OK(ref close);
            if (close)
            {
                closedByButton = true;
                DialogResult = DialogResult.OK;
            }
        }

        private void CancelButton_Click(object sender, EventArgs e)
        {
            bool close = true;
            dialogControl.Cancel(ref close);
            if (close)
            {
                closedByButton = true;
                DialogResult = DialogResult.Cancel;
            }
        }

        /// <summary>
        /// Covers closing from the title bar or system menu: the control's Cancel hook runs, and
        /// clearing its flag cancels the close.
        /// </summary>
        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            base.OnFormClosing(e);
            // Skips the hook for closes the program started and for closes already accepted by the
            // OK/Cancel handlers.
            if (e.CloseReason != CloseReason.UserClosing || closedByButton)
            {
                return;
            }
            bool close = true;
            dialogControl.Cancel(ref close);
            if (!close)
            {
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Does nothing when customButtonsText is null. Otherwise it creates one button per text,
        /// left to right, each carrying its index in Tag. In replace mode (appendCustomButtons
        /// false) the OK/Cancel buttons are removed from the panel first.
        /// </summary>
        private void BuildButtonsPanel()
        {
            string[] customButtonsText = dialogControl.customButtonsText;
            if (customButtonsText == null)
            {
                return;
            }
            buttons = new List<SimpleButton>();
            int top = okButton.Top;
            // With the designer's okButton.Top of 6, spacing is 12 and the first button starts at
            // 12.
            int spacing = 2 * top;
            int left = spacing;
            if (!dialogControl.appendCustomButtons)
            {
                buttonsPanel.Controls.Clear();
                // Example with three texts and a 90-wide OK button: 3*90 + 12*2 + 12 = 306.
                buttonsPanel.Width = okButton.Width * customButtonsText.Length + spacing * (customButtonsText.Length - 1) + 2 * top;
            }
            int buttonIndex = 0;
            string[] array = customButtonsText;
            int i = 0;
            while (i < array.Length)
            {
                string text = array[i];
                SimpleButton button = new SimpleButton();
                button.Left = left;
                button.Top = okButton.Top;
                button.Width = dialogControl.customButtonsSize > 0 ? dialogControl.customButtonsSize : okButton.Width;
                button.Height = okButton.Height;
                button.Text = text;
                // A non-null Tag is how PositionButtons tells custom buttons from OK/Cancel, whose
                // Tag stays null.
                button.Tag = buttonIndex;
                // Custom buttons never call the control's OK or Cancel hooks. In replace mode the
                // buttons at customOkButtonIndex and customCancelButtonIndex set OK or Cancel
                // first; CustomOnClick then runs for every button.
                button.Click += delegate(object sender, EventArgs e)
                {
                    int index = (int)button.Tag;
                    if (!dialogControl.appendCustomButtons)
                    {
                        if (index == dialogControl.customOkButtonIndex)
                        {
                            DialogResult = DialogResult.OK;
                        }
                    }
                    if (!dialogControl.appendCustomButtons)
                    {
                        if (index == dialogControl.customCancelButtonIndex)
                        {
                            DialogResult = DialogResult.Cancel;
                        }
                    }
                    // A value other than None returned by CustomOnClick replaces DialogResult.
                    // DialogResult.None keeps the modal dialog open, and any other value closes
                    // it.
                    DialogResult result = dialogControl.CustomOnClick(index);
                    if (result != DialogResult.None)
                    {
                        DialogResult = result;
                    }
                };
                buttons.Add(button);
                buttonsPanel.Controls.Add(button);
                // These lefts are only initial; PositionButtons moves the buttons again on Load
                // and on every Resize.
                left += button.Width + spacing;
                buttonIndex += 1;
                i += 1;
            }
        }

        /// <summary>
        /// Configures the control and form in a fixed order and returns the result of ShowDialog.
        /// OnInit runs after AutoSize and position are set and before Show reads any other property
        /// of the control.
        /// </summary>
        public static DialogResult Show(DialogBoxControl control, int padding = 0)
        {
            control.AutoSize = true;
            control.Top = padding;
            control.Left = padding;
            control.OnInit();
            DialogBox form = new DialogBox();
            form.botPanel.Dock = DockStyle.Bottom;
            form.botPanel.Left = 0;
            // With the designer values (top 6, height 35) this is 2*6 + 35 = 47, the panel's
            // minimum height.
            form.botPanel.Height = 2 * form.okButton.Top + form.okButton.Height;
            form.SizeGripStyle = control.resizeable ? SizeGripStyle.Show : SizeGripStyle.Hide;
            form.FormBorderStyle = control.resizeable ? FormBorderStyle.Sizable : FormBorderStyle.FixedDialog;
            if (!string.IsNullOrEmpty(control.okText))
            {
                form.okButton.Text = control.okText;
            }
            if (!string.IsNullOrEmpty(control.description))
            {
                form.descriptionLabel.Top = padding;
                form.descriptionLabel.Left = padding;
                form.descriptionLabel.Visible = true;
                form.descriptionLabel.Text = control.description;
                // Moves the control down by the label's height so the label sits above it.
                control.Top = control.Top + form.descriptionLabel.Height;
            }
            form.buttonsPanel.Dock = DockStyle.Fill;
            // Both links must exist before the buttons are built or shown, since the click
            // handlers, Close and EnableButtons go through them.
            control.dialogBox = form;
            form.dialogControl = control;
            // A resizable dialog is sized now from the control's auto size, and the control is
            // docked to fill. Example: form width 484 with client width 468 leaves 16 for borders;
            // a 300-wide control with padding 10 gives 16 + 300 + 20 = 336.
            if (control.resizeable)
            {
                Size controlSize = control.Size;
                Rectangle clientRectangle = form.ClientRectangle;
                Size clientSize = clientRectangle.Size;
                control.Dock = DockStyle.Fill;
                form.botPanel.Dock = DockStyle.Bottom;
                form.ControlBox = true;
                form.MaximizeBox = true;
                form.MinimizeBox = true;
                form.Width = form.Width - clientSize.Width + controlSize.Width + 2 * padding;
                form.Height = form.Height - clientSize.Height + (controlSize.Height + form.botPanel.Height);
                Rectangle workingArea = Screen.GetWorkingArea(control);
                // Centering uses only the working area's width and height.
                form.Left = (workingArea.Width - form.Width) / 2;
                workingArea = Screen.GetWorkingArea(control);
                form.Top = (workingArea.Height - form.Height) / 2;
            }
            form.headerPanel.Visible = false;
            // Re-adds the children with the user control at index 0. WinForms docks controls from
            // the end of the collection backwards, so the index-0 control is docked last and a
            // Fill dock takes whatever space the bottom panel and label leave.
            List<Control> controls = new List<Control>();
            foreach (Control child in form.Controls)
            {
                controls.Add(child);
            }
            form.Controls.Clear();
            form.Controls.Add(control);
            foreach (Control child in controls)
            {
                form.Controls.Add(child);
            }
            form.Text = control.title;
            // A fixed-size dialog is sized here rather than earlier. The bottom panel goes just
            // below the control, and the form height becomes the border size plus the panel's
            // bottom edge. Buttons are placed afterwards in both modes.
            form.Load += delegate(object sender, EventArgs e)
            {
                Size controlSize = control.Size;
                Rectangle clientRectangle = form.ClientRectangle;
                Size clientSize = clientRectangle.Size;
                if (!control.resizeable)
                {
                    form.botPanel.Top = control.Top + control.Height + padding;
                    form.botPanel.Width = controlSize.Width + 2 * padding;
                    form.Width = form.Width - clientSize.Width + controlSize.Width + 2 * padding;
                    form.Height = form.Height - clientSize.Height + (form.botPanel.Top + form.botPanel.Height);
                    Rectangle workingArea = Screen.GetWorkingArea(control);
                    form.Left = (workingArea.Width - form.Width) / 2;
                    workingArea = Screen.GetWorkingArea(control);
                    form.Top = (workingArea.Height - form.Height) / 2;
                }
                form.PositionButtons();
            };
            // Button positions depend on the panel and control widths, so they are recomputed on
            // each resize.
            form.Resize += delegate(object sender, EventArgs e)
            {
                form.PositionButtons();
            };
            // Runs after the handlers are wired and before ShowDialog, so the first
            // PositionButtons call on Load already sees the custom buttons.
            form.BuildButtonsPanel();
            return form.ShowDialog();
        }

        /// <summary>
        /// Chooses the button list and lays it out by buttonsAlignment. In replace mode the list is
        /// the custom buttons alone. In append mode it is the custom buttons followed by OK and,
        /// when hasCancel holds, Cancel. Without custom buttons it is OK and Cancel only.
        /// </summary>
        private void PositionButtons()
        {
            Size size = dialogControl.Size;
            descriptionLabel.Width = size.Width;
            List<SimpleButton> list = buttons ?? new List<SimpleButton>();
            if (buttons == null || dialogControl.appendCustomButtons)
            {
                // The Contains checks stop OK/Cancel being added twice, since this method runs on
                // every Resize and reuses the buttons list.
                if (!list.Contains(okButton))
                {
                    list.Add(okButton);
                }
                if (dialogControl.hasCancel)
                {
                    if (!list.Contains(cancelButton))
                    {
                        list.Add(cancelButton);
                    }
                }
                else
                {
                    cancelButton.Visible = false;
                }
            }
            HorizontalAlignment alignment = dialogControl.buttonsAlignment;
            if (list.Count == 1)
            {
                // A lone button is always centered, whatever alignment the control asks for.
                alignment = HorizontalAlignment.Center;
            }
            List<SimpleButton> centeredButtons = new List<SimpleButton>();
            switch (alignment)
            {
                // Packs from x=6 with 6-pixel gaps. Custom buttons that are appended and centered
                // are set aside here and placed by the block after the switch.
                case HorizontalAlignment.Left:
                    {
                        int left = 6;
                        foreach (SimpleButton button in list)
                        {
                            button.Anchor = AnchorStyles.Top | AnchorStyles.Left;
                            if (button.Tag != null && dialogControl.appendCustomButtons && dialogControl.customButtonsCentered)
                            {
                                centeredButtons.Add(button);
                                continue;
                            }
                            button.Left = left;
                            left += button.Width + 6;
                        }
                        break;
                    }
                // Walks a reversed copy so the last button ends 6 pixels from the right edge.
                // Example on a 200-wide panel with two 90-wide buttons: Cancel at 104, OK at 8.
                case HorizontalAlignment.Right:
                    {
                        int right = buttonsPanel.Width - 6;
                        list = new List<SimpleButton>(list);
                        list.Reverse();
                        foreach (SimpleButton button in list)
                        {
                            button.Anchor = AnchorStyles.Top | AnchorStyles.Right;
                            if (button.Tag != null && dialogControl.appendCustomButtons && dialogControl.customButtonsCentered)
                            {
                                centeredButtons.Add(button);
                                continue;
                            }
                            button.Left = right - button.Width;
                            right -= button.Width + 6;
                        }
                        break;
                    }
                // Splits the free width into one equal gap per button, with half a gap at each
                // end. Example: panel 300 with two 90-wide buttons leaves 120 free, so the gap is
                // 60 and the buttons land at 30 and 180.
                case HorizontalAlignment.Center:
                    {
                        int freeSpace = buttonsPanel.Width;
                        foreach (SimpleButton button in list)
                        {
                            button.Anchor = AnchorStyles.Top;
                            freeSpace -= button.Width;
                        }
                        double gap = (double)freeSpace / (double)list.Count;
                        double x = gap / 2.0;
                        foreach (SimpleButton button in list)
                        {
                            button.Left = (int)x;
                            if (button.Tag == null || !dialogControl.appendCustomButtons || dialogControl.customButtonsCentered)
                            {
                                x += button.Width + gap;
                            }
                        }
                        break;
                    }
            }
            // Centers the set-aside custom buttons between the standard buttons and the far edge,
            // using the control's width. Example with Left alignment: OK at 6, width 90, gives
            // minLeft 102; a control 500 wide gives maxRight 494; two 90-wide buttons total 186,
            // so the first starts at 102 + 196 - 93 = 205.
            if (centeredButtons.Count > 0 && dialogControl.appendCustomButtons && dialogControl.customButtonsCentered && alignment != HorizontalAlignment.Center)
            {
                int minLeft = 0;
                int maxRight = size.Width - 6;
                if (alignment == HorizontalAlignment.Left)
                {
                    foreach (SimpleButton button in list)
                    {
                        if (button.Tag == null)
                        {
                            minLeft = Math.Max(minLeft, button.Left + button.Width + 6);
                        }
                    }
                }
                else if (alignment == HorizontalAlignment.Right)
                {
                    foreach (SimpleButton button in list)
                    {
                        if (button.Tag == null)
                        {
                            maxRight = Math.Min(maxRight, button.Left - 6);
                        }
                    }
                }
                int totalWidth = 0;
                foreach (SimpleButton button in centeredButtons)
                {
                    if (totalWidth > 0)
                    {
                        totalWidth += 6;
                    }
                    totalWidth += button.Width;
                }
                int position = minLeft + (maxRight - minLeft) / 2 - totalWidth / 2;
                foreach (SimpleButton button in centeredButtons)
                {
                    button.Left = position;
                    position += button.Width + 6;
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout: the bottom panel holds the right-docked buttons panel, which holds OK
        /// and Cancel. OK's top of 6 and height of 35 are the units Show and BuildButtonsPanel size
        /// things from. The header panel is hidden by Show.
        /// </summary>
        private void InitializeComponent()
        {
            botPanel = new DevExpress.XtraEditors.PanelControl();
            buttonsPanel = new DevExpress.XtraEditors.PanelControl();
            cancelButton = new DevExpress.XtraEditors.SimpleButton();
            okButton = new DevExpress.XtraEditors.SimpleButton();
            headerPanel = new DevExpress.XtraEditors.PanelControl();
            descriptionLabel = new DevExpress.XtraEditors.LabelControl();
            ((ISupportInitialize)botPanel).BeginInit();
            botPanel.SuspendLayout();
            ((ISupportInitialize)buttonsPanel).BeginInit();
            buttonsPanel.SuspendLayout();
            ((ISupportInitialize)headerPanel).BeginInit();
            SuspendLayout();
            // 
            // botPanel
            // 
            botPanel.Controls.Add(buttonsPanel);
            botPanel.Dock = DockStyle.Bottom;
            botPanel.Location = new Point(0, 188);
            botPanel.MinimumSize = new Size(0, 47);
            botPanel.Name = "botPanel";
            botPanel.Size = new Size(468, 47);
            botPanel.TabIndex = 0;
            // 
            // buttonsPanel
            // 
            buttonsPanel.BorderStyle = BorderStyles.NoBorder;
            buttonsPanel.Controls.Add(cancelButton);
            buttonsPanel.Controls.Add(okButton);
            buttonsPanel.Dock = DockStyle.Right;
            buttonsPanel.Location = new Point(276, 2);
            buttonsPanel.Name = "buttonsPanel";
            buttonsPanel.Size = new Size(190, 43);
            buttonsPanel.TabIndex = 0;
            // 
            // cancelButton
            // 
            cancelButton.DialogResult = DialogResult.None;
            cancelButton.Location = new Point(96, 6);
            cancelButton.Name = "cancelButton";
            cancelButton.Size = new Size(90, 35);
            cancelButton.TabIndex = 1;
            cancelButton.Text = "Cancel";
            cancelButton.Click += new EventHandler(CancelButton_Click);
            // 
            // okButton
            // 
            okButton.Location = new Point(0, 6);
            okButton.Name = "okButton";
            okButton.Size = new Size(90, 35);
            okButton.TabIndex = 0;
            okButton.Text = "OK";
            okButton.Click += new EventHandler(OkButton_Click);
            // 
            // headerPanel
            // 
            headerPanel.Dock = DockStyle.Top;
            headerPanel.Location = new Point(0, 0);
            headerPanel.Name = "headerPanel";
            headerPanel.Size = new Size(468, 35);
            headerPanel.TabIndex = 1;
            // 
            // descriptionLabel
            // 
            descriptionLabel.Appearance.Font = new Font("Tahoma", 9.75F);
            descriptionLabel.Appearance.Options.UseFont = true;
            descriptionLabel.Appearance.Options.UseTextOptions = true;
            descriptionLabel.Appearance.TextOptions.VAlignment = VertAlignment.Top;
            descriptionLabel.Appearance.TextOptions.WordWrap = WordWrap.Wrap;
            descriptionLabel.AutoEllipsis = true;
            descriptionLabel.AutoSizeMode = LabelAutoSizeMode.Vertical;
            descriptionLabel.Dock = DockStyle.Top;
            descriptionLabel.Location = new Point(0, 0);
            descriptionLabel.Margin = new System.Windows.Forms.Padding(0);
            descriptionLabel.Name = "descriptionLabel";
            descriptionLabel.Padding = new System.Windows.Forms.Padding(10, 11, 23, 14);
            descriptionLabel.Size = new Size(468, 59);
            descriptionLabel.TabIndex = 2;
            descriptionLabel.Text = "description";
            descriptionLabel.Visible = false;
            // 
            // DialogBox
            // 
            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            AutoSizeMode = AutoSizeMode.GrowAndShrink;
            ClientSize = new Size(468, 235);
            ControlBox = false;
            Controls.Add(botPanel);
            Controls.Add(headerPanel);
            Controls.Add(descriptionLabel);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            MinimumSize = new Size(468, 180);
            Name = "DialogBox";
            ShowIcon = false;
            StartPosition = FormStartPosition.Manual;
            Text = "DialogBox";
            ((ISupportInitialize)botPanel).EndInit();
            botPanel.ResumeLayout(false);
            ((ISupportInitialize)buttonsPanel).EndInit();
            buttonsPanel.ResumeLayout(false);
            ((ISupportInitialize)headerPanel).EndInit();
            ResumeLayout(false);
        }

        /// <summary>
        /// Base class for dialog content. Subclasses override the virtual members to set the
        /// caption, description, buttons and sizing, and Show reads them when it builds the form.
        /// </summary>
        public class DialogBoxControl : XtraUserControl
        {
            internal DialogBox dialogBox;
            private readonly bool appendButtons;
            private readonly bool centerButtons;

            public DialogBoxControl()
            {
            }

            /// <summary>
            /// Used as the form caption.
            /// </summary>
            public virtual string title
            {
                get
                {
                    return "Title";
                }
            }

            /// <summary>
            /// A non-empty value shows a word-wrapped label above the control and shifts the
            /// control down.
            /// </summary>
            public virtual string description
            {
                get
                {
                    return null;
                }
            }

            /// <summary>
            /// When false, the Cancel button is hidden but stays in the panel.
            /// </summary>
            public virtual bool hasCancel
            {
                get
                {
                    return true;
                }
            }

            /// <summary>
            /// An empty or null value keeps the designer text "OK".
            /// </summary>
            public virtual string okText
            {
                get
                {
                    return string.Empty;
                }
            }

            /// <summary>
            /// Ignored when only one button is shown, which is then centered.
            /// </summary>
            public virtual HorizontalAlignment buttonsAlignment
            {
                get
                {
                    return HorizontalAlignment.Left;
                }
            }

            public virtual bool resizeable
            {
                get
                {
                    return false;
                }
            }

            /// <summary>
            /// Leave close true to accept; set it false to keep the dialog open.
            /// </summary>
            public virtual void OK(ref bool close)
            {
            }

            /// <summary>
            /// Also called when the user closes the window from the title bar; clearing close keeps
            /// the dialog open.
            /// </summary>
            public virtual void Cancel(ref bool close)
            {
            }

            public virtual void OnInit()
            {
            }

            /// <summary>
            /// Null means no custom buttons; any array switches on the custom button code.
            /// </summary>
            public virtual string[] customButtonsText
            {
                get
                {
                    return null;
                }
            }

            /// <summary>
            /// True adds the custom buttons beside OK/Cancel, false replaces OK/Cancel with them;
            /// the default returns the readonly field.
            /// </summary>
            public virtual bool appendCustomButtons
            {
                get
                {
                    return appendButtons;
                }
            }

            public virtual bool customButtonsCentered
            {
                get
                {
                    return centerButtons;
                }
            }

            /// <summary>
            /// Only used in replace mode, to map a custom button to DialogResult.OK.
            /// </summary>
            public virtual int customOkButtonIndex
            {
                get
                {
                    return 0;
                }
            }

            /// <summary>
            /// Only used in replace mode, to map a custom button to DialogResult.Cancel.
            /// </summary>
            public virtual int customCancelButtonIndex
            {
                get
                {
                    return 1;
                }
            }

            /// <summary>
            /// Zero or less means each custom button takes the OK button's width.
            /// </summary>
            public virtual int customButtonsSize
            {
                get
                {
                    return 0;
                }
            }

            public virtual DialogResult CustomOnClick(int btnIndex)
            {
                return DialogResult.None;
            }

            /// <summary>
            /// Closes the modal dialog with the given result without running the OK or Cancel
            /// hooks. It needs dialogBox, which only Show sets.
            /// </summary>
            protected void Close(DialogResult dialogResult = DialogResult.OK)
            {
                dialogBox.DialogResult = dialogResult;
            }

            /// <summary>
            /// Applies to every custom button as well as OK and Cancel, including a hidden Cancel.
            /// </summary>
            protected void EnableButtons(bool enable)
            {
                if (dialogBox.buttons != null)
                {
                    foreach (SimpleButton button in dialogBox.buttons)
                    {
                        button.Enabled = enable;
                    }
                }
                dialogBox.okButton.Enabled = enable;
                dialogBox.cancelButton.Enabled = enable;
            }
        }
    }
}
