using System;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic.CompilerServices;

namespace mdlr3dm
{
    [DesignerGenerated()]
    public partial class uiToolCreateFrame : ThemeManagementUI.FormBase
    {

        //Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        //Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            Label1 = new System.Windows.Forms.Label();
            Panel1 = new System.Windows.Forms.Panel();
            CFormatInput1 = new _3DMCore.cFormatInput();
            Label2 = new System.Windows.Forms.Label();
            NumericUpDown1 = new System.Windows.Forms.NumericUpDown();
            Panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)NumericUpDown1).BeginInit();
            SuspendLayout();
            // 
            // Label1
            // 
            Label1.AutoSize = true;
            Label1.Font = new System.Drawing.Font("Segoe UI", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte("0"));
            Label1.Location = new System.Drawing.Point(17, 29);
            Label1.Name = "Label1";
            Label1.Size = new System.Drawing.Size(50, 13);
            Label1.TabIndex = 0;
            Label1.Text = "Formato";
            // 
            // Panel1
            // 
            Panel1.Controls.Add(NumericUpDown1);
            Panel1.Controls.Add(CFormatInput1);
            Panel1.Controls.Add(Label2);
            Panel1.Controls.Add(Label1);
            Panel1.Location = new System.Drawing.Point(6, 5);
            Panel1.Name = "Panel1";
            Panel1.Size = new System.Drawing.Size(400, 144);
            Panel1.TabIndex = 2;
            // 
            // CFormatInput1
            // 
            CFormatInput1.AutoSize = true;
            CFormatInput1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            CFormatInput1.BackColor = System.Drawing.Color.Transparent;
            CFormatInput1.Location = new System.Drawing.Point(78, 7);
            CFormatInput1.Name = "CFormatInput1";
            CFormatInput1.Size = new System.Drawing.Size(244, 55);
            CFormatInput1.TabIndex = 2;
            // 
            // Label2
            // 
            Label2.AutoSize = true;
            Label2.Font = new System.Drawing.Font("Segoe UI", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte("0"));
            Label2.Location = new System.Drawing.Point(17, 89);
            Label2.Name = "Label2";
            Label2.Size = new System.Drawing.Size(115, 13);
            Label2.TabIndex = 0;
            Label2.Text = "Angolo della sezione";
            // 
            // NumericUpDown1
            // 
            NumericUpDown1.Font = new System.Drawing.Font("Segoe UI", 14f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, Conversions.ToByte("0"));
            NumericUpDown1.Location = new System.Drawing.Point(164, 80);
            NumericUpDown1.Maximum = new decimal(new int[] { 180, 0, 0, 0 });
            NumericUpDown1.Minimum = new decimal(new int[] { 180, 0, 0, int.MinValue });
            NumericUpDown1.Name = "NumericUpDown1";
            NumericUpDown1.Size = new System.Drawing.Size(63, 32);
            NumericUpDown1.TabIndex = 3;
            NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // uiToolCreateFrame
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(439, 195);
            Controls.Add(Panel1);
            Name = "uiToolCreateFrame";
            Text = "uiToolCreateFrame";
            Panel1.ResumeLayout(false);
            Panel1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)NumericUpDown1).EndInit();
            ResumeLayout(false);

        }

        private System.Windows.Forms.Label _Label1;
        private System.Windows.Forms.Panel _Panel1;
        private _3DMCore.cFormatInput _CFormatInput1;
        private System.Windows.Forms.NumericUpDown _NumericUpDown1;
        private System.Windows.Forms.Label _Label2;

        internal virtual System.Windows.Forms.Label Label1
        {
            get
            {
                return _Label1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label1 = value;
            }
        }

        internal virtual System.Windows.Forms.Panel Panel1
        {
            get
            {
                return _Panel1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Panel1 = value;
            }
        }

        internal virtual _3DMCore.cFormatInput CFormatInput1
        {
            get
            {
                return _CFormatInput1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _3DMCore.cFormatInput.ValueChangedEventHandler eventHandler = CFormatInput1_ValueChanged;
                var CFormatInput1Old = _CFormatInput1;
                if (CFormatInput1Old != null)
                {
                    CFormatInput1Old.ValueChanged -= eventHandler;
                }

                _CFormatInput1 = value;
                var CFormatInput1New = _CFormatInput1;
                if (CFormatInput1New != null)
                {
                    CFormatInput1New.ValueChanged += eventHandler;
                }
            }
        }

        internal virtual System.Windows.Forms.NumericUpDown NumericUpDown1
        {
            get
            {
                return _NumericUpDown1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler eventHandler = NumericUpDown1_ValueChanged;
                System.Windows.Forms.NumericUpDown NumericUpDown1Old = _NumericUpDown1;
                if (NumericUpDown1Old != null)
                {
                    NumericUpDown1Old.ValueChanged -= eventHandler;
                }

                _NumericUpDown1 = value;
                System.Windows.Forms.NumericUpDown NumericUpDown1New = _NumericUpDown1;
                if (NumericUpDown1New != null)
                {
                    NumericUpDown1New.ValueChanged += eventHandler;
                }
            }
        }

        internal virtual System.Windows.Forms.Label Label2
        {
            get
            {
                return _Label2;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label2 = value;
            }
        }
    }
}
