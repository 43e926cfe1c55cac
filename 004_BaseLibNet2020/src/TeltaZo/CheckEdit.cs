/*
 * Wraps the DevExpress check box as a boolean data field with the same TableName, FieldName and
 * fieldDefinition strings as the other editors, plus a FieldDefinition alias shown in the TeltaZo
 * designer category. On load, a matching Fields.FieldsObject entry is passed to
 * Diagnostics.ControlType. A value change raises the base EditValueChanged and then the extra
 * OnChange event. Both of these and Modified are muted between SuspendChangedEvent and
 * ResumeChangedEvent. ReadOnly for IRWField is computed by
 * ComponentBuilder.DeclarationFunctionFile rather than stored.
 */
using System;
using System.Collections.Generic;

namespace TeltaZo
{
  public class CheckEdit : DevExpress.XtraEditors.CheckEdit, IRWDataField, IRDataField, IRField, IRWField, ICanSuspendChangeEvent, IFieldChangeEvent
  {
    private string fOptionsHeader;
    private string fValuesEnabled;
    private bool fRequired;
    private string fNodeInitialized;
    private EventHandler fOnChange;

    private bool ControlsLoad = false;

    #region IRField
    public string ControlName
    {
      get
      {
        return this.Name;
      }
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

    [System.ComponentModel.Category("TeltaZo")]
    [System.ComponentModel.Description("Tabella o oggetto di riferimento per il caricamento/salvataggio del valore")]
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

    [System.ComponentModel.Description("Nome del campo o della proprietà nell'oggetto per il caricamento/salvataggio del valore")]
    [System.ComponentModel.Category("TeltaZo")]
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

    /// <summary>
    /// Browsable alias of the hidden fieldDefinition; both read and write fNodeInitialized.
    /// </summary>
    [System.ComponentModel.Category("TeltaZo")]
    [System.ComponentModel.Description("Riferimento ad una eventuale definizione presente nel file Fields.xml")]
    public string FieldDefinition
    {
      get
      {
        return this.fieldDefinition;
      }
      set
      {
        this.fieldDefinition = value;
      }
    }

    [System.ComponentModel.Browsable(false)]
    public Type FieldType
    {
      get
      {
        return typeof(bool);
      }
    }

    [System.ComponentModel.Browsable(false)]
    public int MaxLength
    {
      // Length has no meaning for a boolean, so it reads 0 and writes are ignored.
      get { return 0; }
      set { }
    }

    public bool Required
    {
      get { return this.fRequired; }
      set { this.fRequired = value; }
    }

    [System.ComponentModel.Browsable(false)]
    public string fieldDefinition
    {
      get { return fNodeInitialized; }
      set { fNodeInitialized = value; }
    }

    public void Clear()
    {
      // Clearing sets false, not DBNull, so a cleared box reads as unchecked rather than empty.
      this.EditValue = false;
    }

    public void SetError()
    {
    }
    #endregion

    protected override void OnLoaded()
    {
      base.OnLoaded();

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

    protected override void RaiseModified()
    {
      // Modified is muted by the same flag as EditValueChanged.
      if (ControlsLoad) return;
      base.RaiseModified();
    }

    protected override void RaiseEditValueChanged()
    {
      if (ControlsLoad) return;
      base.RaiseEditValueChanged();

      // Copying the delegate to a local first means a handler removed after the null test cannot
      // leave a null to invoke.
      EventHandler handler = this.fOnChange;
      if (handler != null)
        handler(this, EventArgs.Empty);
    }

    /// <summary>
    /// Explicit accessors keep the subscriber list in fOnChange, which RaiseEditValueChanged reads
    /// after the base event has run.
    /// </summary>
    public event EventHandler OnChange
    {
      add
      {
        fOnChange = (EventHandler)Delegate.Combine(fOnChange, value);
      }
      remove
      {
        fOnChange = (EventHandler)Delegate.Remove(fOnChange, value);
      }
    }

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
      // There is no setter: the read-only state comes from ComponentBuilder, not from a stored
      // value.
      get { return ComponentBuilder.DeclarationFunctionFile(this); }
    }

    #endregion
  }
}
