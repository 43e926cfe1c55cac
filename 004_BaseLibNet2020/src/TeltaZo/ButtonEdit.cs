/*
 * Wraps the DevExpress button editor as a string data field. It carries TableName, FieldName and
 * fieldDefinition strings for the field interfaces, and DataValue passes straight through to
 * EditValue. On load, a fieldDefinition key found in Fields.FieldsObject is passed to
 * Diagnostics.ControlType. The same entry, if it is a Fields.INumeric, supplies unit and
 * decimalsCount unless NoScale is set. EditValueChanged is muted between SuspendChangedEvent and
 * ResumeChangedEvent.
 */
using System;
using System.Windows.Forms;

namespace TeltaZo
{
  public class ButtonEdit : DevExpress.XtraEditors.ButtonEdit, IRWDataField, IRDataField, IRField, IRWField, ICanSuspendChangeEvent, INumericField
  {
    private string fOptionsHeader;
    private string fValuesEnabled;
    private bool fRequired;
    private bool fNoScale = false;
    private string fNodeInitialized;
    private bool ControlsLoad = false;

    #region IRField,IRWField
    public ButtonEdit()
      : base()
    {
    }

    [System.ComponentModel.Browsable(false)]
    public string ControlName
    {
      get
      {
        return this.Name;
      }
    }

    [System.ComponentModel.Browsable(false)]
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

    public string TableName
    {
      get
      {
        return fOptionsHeader;
      }
      set
      {
        fOptionsHeader = value;
      }
    }

    public string FieldName
    {
      get
      {
        return fValuesEnabled;
      }
      set
      {
        fValuesEnabled = value;
      }
    }

    public Type FieldType
    {
      get
      {
        return typeof(string);
      }
    }

    public int MaxLength
    {
      get { return this.Properties.MaxLength; }
      set { this.Properties.MaxLength = value; }
    }

    public bool ReadOnly
    {
      get { return this.Properties.ReadOnly; }
      set { this.Properties.ReadOnly = value; }
    }

    public bool Required
    {
      get { return fRequired; }
      set { fRequired = value; }
    }

    [System.ComponentModel.DefaultValue(false)]
    public bool NoScale
    {
      get { return fNoScale; }
      set { fNoScale = value; }
    }

    public string fieldDefinition
    {
      get { return fNodeInitialized; }
      set { fNodeInitialized = value; }
    }

    public void Clear()
    {
      // Clearing stores DBNull.Value rather than null or an empty string.
      this.EditValue = DBNull.Value;
    }

    public void SetError()
    {
    }
    #endregion

    protected override void OnLoaded()
    {
      base.OnLoaded();

      // An empty name or a name missing from FieldsObject skips the check, and so does an entry
      // stored as null.
      if (!string.IsNullOrEmpty(this.fieldDefinition))
        if (Fields.FieldsObject.ContainsKey(this.fieldDefinition))
        {
          Fields.IDefinition objInfo = Fields.FieldsObject[this.fieldDefinition];
          if (objInfo != null)
          {
            Diagnostics.ControlType(this, Fields.ExCast(objInfo));
          }
        }
    }

    #region Unit and Decimal Digits

    [System.ComponentModel.Browsable(false)]
    public string unit
    {
      get
      {
        // NoScale, an empty definition name or an unknown key all yield null, and so does a
        // definition that is not Fields.INumeric.
        if (string.IsNullOrEmpty(this.fieldDefinition) || !Fields.FieldsObject.ContainsKey(this.fieldDefinition) || this.NoScale)
          return null;

        Fields.INumeric objInfo = Fields.FieldsObject[this.fieldDefinition] as Fields.INumeric;
        if (objInfo == null)
          return null;
        else
          return objInfo.unit;
      }
    }

    [System.ComponentModel.Browsable(false)]
    public int decimalsCount
    {
      get
      {
        // NoScale is tested first, so it wins even when a numeric definition exists.
        if (this.NoScale)
          return (int)Defs.Null;

        // With no usable definition the default is 16 digits, while a definition that is not
        // numeric gives Defs.Null instead.
        if (string.IsNullOrEmpty(this.fieldDefinition) || !Fields.FieldsObject.ContainsKey(this.fieldDefinition))
          return 16;

        Fields.INumeric objInfo = Fields.FieldsObject[this.fieldDefinition] as Fields.INumeric;
        if (objInfo == null)
          return (int)Defs.Null;
        else
          return objInfo.decimalsCount;
      }
    }
    #endregion

    protected override void RaiseEditValueChanged()
    {
      // While suspended the event is dropped, not queued, so Resume does not replay changes made
      // in between.
      if (ControlsLoad) return;
      base.RaiseEditValueChanged();
    }

    #region ICanSuspendChangeEvent Members

    /// <summary>
    /// A single flag, not a counter: two Suspend calls are undone by one Resume.
    /// </summary>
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
    #endregion
  }
}
