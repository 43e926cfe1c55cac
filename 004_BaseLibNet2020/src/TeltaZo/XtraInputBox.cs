/*
 * Modal text prompt built in code on a DevExpress form. The shorter Show overloads fill in
 * defaults and chain to the five-argument one, which builds a fresh dialog, shows it and returns
 * the typed text, or defaultResponse if the dialog did not end with OK.
 */
using DevExpress.Utils;
using DevExpress.XtraEditors;
using System;
using System.Drawing;
using System.Windows.Forms;

namespace TeltaZo
{
    public class XtraInputBox
    {
        private XtraForm form;
        private SimpleButton buttonCancel;
        private TextEdit textEditInput;
        private LabelControl labelPrompt;
        private SimpleButton buttonOK;

        public XtraInputBox()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Enter triggers OK and Escape triggers Cancel through AcceptButton and CancelButton.
        /// </summary>
        private void InitializeComponent()
        {
            this.form = new XtraForm();
            this.textEditInput = new TextEdit();
            this.buttonCancel = new SimpleButton();
            this.labelPrompt = new LabelControl();
            this.buttonOK = new SimpleButton();

            ((System.ComponentModel.ISupportInitialize)(this.textEditInput.Properties)).BeginInit();
            this.form.SuspendLayout();

            //textBoxXtraInputBoxID
            this.textEditInput.Location = new Point(15, 7);
            this.textEditInput.Name = "textBoxXtraInputBoxID";
            this.textEditInput.Size = new Size(197, 20);
            this.textEditInput.TabIndex = 0;
            this.textEditInput.Text = string.Empty;

            this.buttonCancel.Location = new Point(15, 84);
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.Size = new Size(62, 25);
            this.buttonCancel.TabIndex = 2;
            this.buttonCancel.Text = "&Cancel";
            this.buttonCancel.Click += new EventHandler(this.ButtonCancel_Click);

            this.labelPrompt.Appearance.Font = new Font("Tahoma", 8.25F, FontStyle.Bold);

            this.labelPrompt.Location = new Point(15, 15);
            this.labelPrompt.Name = "labelPrompt";
            this.labelPrompt.Size = new Size(62, 25);
            this.labelPrompt.TabIndex = 3;
            this.labelPrompt.Text = "label1";

            this.buttonOK.DialogResult = DialogResult.OK;
            this.buttonOK.Location = new Point(153, 84);
            this.buttonOK.Name = "buttonOK";
            this.buttonOK.Size = new Size(62, 23);
            this.buttonOK.TabIndex = 1;
            this.buttonOK.Text = "&OK";
            this.buttonOK.Click += new EventHandler(this.ButtonOK_Click);

            //XtraInputBox
            this.form.CancelButton = this.buttonCancel;
            this.form.AcceptButton = this.buttonOK;
            this.form.ClientSize = new Size(229, 114);
            this.form.Controls.Add(this.labelPrompt);
            this.form.Controls.Add(this.buttonOK);
            this.form.Controls.Add(this.buttonCancel);
            this.form.Controls.Add(this.textEditInput);
            this.form.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.form.MaximizeBox = false;
            this.form.MinimizeBox = false;
            this.form.ShowIcon = false;
            this.form.Name = "XtraInputBox";
            this.form.ShowInTaskbar = false;
            this.form.StartPosition = FormStartPosition.CenterScreen;
            ((System.ComponentModel.ISupportInitialize)(this.textEditInput.Properties)).EndInit();
            this.form.ResumeLayout(false);
            this.form.PerformLayout();
        }

        private void ButtonOK_Click(object sender, EventArgs e)
        {
            // Setting DialogResult closes the modal form and becomes ShowDialog's return value.
            this.form.DialogResult = DialogResult.OK;
        }

        private void ButtonCancel_Click(object sender, EventArgs e)
        {
            this.form.DialogResult = DialogResult.Cancel;
        }

        public static string Show(string prompt)
        {
            // Each shorter overload trims, so a cancelled Show("x") yields "" and typed "  ab "
            // yields "ab"; the five-argument overload does not trim.
            return Show(prompt, Application.ProductName).Trim();
        }

        public static string Show(string prompt, string title)
        {
            return Show(prompt, title, "").Trim();
        }

        public static string Show(string prompt, string title, string defaultResponse)
        {
            return Show(prompt, title, defaultResponse, -1).Trim();
        }

        public static string Show(string prompt, string title, string defaultResponse, int xPos)
        {
            return Show(prompt, title, defaultResponse, xPos, -1).Trim();
        }

        public static string Show(string prompt, string title, string defaultResponse, int xPos, int yPos)
        {
            XtraInputBox xt = new XtraInputBox();

            xt.labelPrompt.Text = prompt;
            xt.form.Text = title;
            xt.form.Left = xPos;
            xt.form.Top = yPos;

            if (xt.form.ShowDialog() != DialogResult.OK)
                return defaultResponse;

            return xt.textEditInput.Text;
        }
    }
}
