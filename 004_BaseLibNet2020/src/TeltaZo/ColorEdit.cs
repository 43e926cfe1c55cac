/*
 * Edits a Color on a borderless editor whose background shows the value, with a small ButtonEdit
 * at its right edge. Clicking that button or right-clicking the editor calls menu_Activated. Two
 * colors are kept: color, which EditValue and DataValue read and write, and bkColor, which
 * overrides color as the displayed background when it is not empty. Height is locked to a
 * TextEdit's height, measured on first use with an off-screen form and cached in a static field;
 * the constructor, CalcMinHeight, UpdateFixedHeight and OnResize all use it. The other data-field
 * members mirror the other editors, with Color as the field type.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace TeltaZo
{
  [System.ComponentModel.Description("Provides the color editing feature.")]
  [System.Drawing.ToolboxBitmap(typeof(DevExpress.XtraEditors.BaseEdit), "Bitmaps256.TextEdit.bmp")]
  [System.ComponentModel.ToolboxItem(true)]
  public partial class ColorEdit : DevExpress.XtraEditors.BaseEdit, IRWDataField, IRDataField, IRField, IRWField, ICanSuspendChangeEvent
  {
    private Color fOptionsHeader;
    private Color fValuesEnabled;
    private ButtonEdit type;
    private static ColorDialog colorDialog;
    private static int fMinHeight;
    private string fValues;
    private string fHeader;
    private bool fRequired;
    private bool ControlsLoad = false;

    public ColorEdit()
    {
      this.fOptionsHeader = Color.FromKnownColor(KnownColor.Black);
      this.fValuesEnabled = (Color)Defs.Null;
      ButtonEdit btn = new ButtonEdit();
      btn.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
      type = btn;
      type.Properties.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default;
      type.ButtonClick += new DevExpress.XtraEditors.Controls.ButtonPressedEventHandler(showMessageBox);
      this.Controls.Add(type);
      this.Properties.AutoHeight = false;
      this.Height = EditorHeight;
      this.Properties.Appearance.Options.UseBackColor = true;
      this.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
    }
    public Color bkColor
    {
      get
      {
        return fValuesEnabled;
      }

      set
      {
        this.fValuesEnabled = value;
        // A non-empty bkColor takes precedence: with color Red and bkColor Empty the editor paints
        // red, but setting bkColor to Yellow paints yellow while color stays Red.
        this.Properties.Appearance.BackColor = (!this.fValuesEnabled.IsEmpty ? this.fValuesEnabled : this.fOptionsHeader);
        this.Invalidate();
      }
    }
    public Color color
    {
      get
      {
        return this.fOptionsHeader;
      }
      set
      {
        this.fOptionsHeader = value;
        this.Properties.Appearance.BackColor = (!this.fValuesEnabled.IsEmpty ? this.fValuesEnabled : this.fOptionsHeader);
        this.Invalidate();
      }
    }

    public override int CalcMinHeight()
    {
      return EditorHeight;
    }

    protected override void UpdateFixedHeight()
    {
      base.UpdateFixedHeight();
      // Any height other than the measured editor height is forced back, so the control stays
      // fixed-height.
      if (this.Height != EditorHeight)
      {
        this.Height = EditorHeight;
      }
    }

    protected override void OnResize(EventArgs e)
    {
      base.OnResize(e);
      // The button is made square from its current height before that height is reset, then placed
      // 1 pixel from the right edge; a 20-high button on a 120-wide editor sits at Left 99.
      type.Width = type.Height;
      type.Left = this.Size.Width - type.Width - 1;
      type.Top = 0;
      type.Height = EditorHeight;
    }

    protected override void OnPaint(PaintEventArgs e)
    {
      base.OnPaint(e);
    }

    public override Object EditValue
    {
      get
      {
        // Returns color even while bkColor is what is displayed.
        return this.fOptionsHeader;
      }
      set
      {
        // A value that ToColor cannot convert leaves the color unchanged rather than clearing it.
        if (Parameters.Events.ToColor(value) != null)
          this.color = (Color)Parameters.Events.ToColor(value);
      }
    }
    private static int EditorHeight
    {
      get
      {
        // Zero means not yet measured; the form is shown at (-2000, -2000) so the measuring
        // happens off screen, and it is closed once the TextEdit height has been read.
        if (fMinHeight == 0)
        {
          Form form = new Form();
          TextEdit edit = new TextEdit();
          form.Controls.Add(edit);
          form.ShowInTaskbar = false;
          form.Location = new System.Drawing.Point(-2000, -2000);
          form.Size = new System.Drawing.Size(100, 100);
          form.StartPosition = FormStartPosition.Manual;
          form.Show();
          fMinHeight = edit.Height;
          form.Close();
        }
        return fMinHeight;
      }
    }

    public string TableName
    {
      get
      {
        return fHeader;
      }

      set
      {
        fHeader = value;
      }
    }

    public string FieldName
    {
      get
      {
        return fValues;
      }

      set
      {
        fValues = value;
      }
    }

    public int MaxLength
    {
      get { return 0; }
      set { }
    }

    public bool Required
    {
      get { return this.fRequired; }
      set { this.fRequired = value; }
    }

    public object DataValue
    {
      get
      {
        return this.EditValue;
      }
      set
      {
        this.EditValue = value;
      }
    }

    public string ControlName
    {
      get
      {
        return this.Name;
      }
    }

    public Type FieldType
    {
      get
      {
        return typeof(Color);
      }
    }

    #region IRField Members
    /// <summary>
    /// Explicit IRField setter, routed to EditValue like the public DataValue.
    /// </summary>
    object IRField.DataValue
    {
      set { this.EditValue = value; }
    }
    #endregion

    protected override void OnMouseClick(MouseEventArgs e)
    {
      base.OnMouseClick(e);

      // Only the right button opens the menu; base click handling still runs for every button.
      if (e.Button == MouseButtons.Right)
      {
        menu_Activated();
      }
    }

    #region IRField Members
    public void SetError()
    {
    }

    public void Clear()
    {
      // Clearing goes through EditValue, so the color only changes if ToColor accepts the
      // Defs.Null value.
      this.EditValue = (Color)Defs.Null;
    }
    #endregion

    #region ICanSuspendChangeEvent Members

    public void SuspendChangedEvent()
    {
      this.ControlsLoad = true;
    }

    public void ResumeChangedEvent()
    {
      this.ControlsLoad = false;
    }
    #endregion

    #region IRWField Members

    bool IRWField.Enabled
    {
      get
      {
        return this.Enabled;
      }
      set
      {
        this.Enabled = value;
      }
    }

    bool IRWField.ReadOnly
    {
      get { return ComponentBuilder.DeclarationFunctionFile(this); }
    }
    #endregion

    /// <summary>
    /// The button's click does the same as a right-click on the editor.
    /// </summary>
    private void showMessageBox(object sender, DevExpress.XtraEditors.Controls.ButtonPressedEventArgs e)
    {
      menu_Activated();
    }
  }
}
