/*
 * Wraps the DevExpress font editor as a data-bound field. It stores table name, field name,
 * required flag and definition string locally, and forwards value, enabled and read-only access to
 * static helpers that are given the control itself. When loaded, it may look up a definition by a
 * key read from the control and apply a value from that definition to the control. Change
 * notification goes through RaiseEditValueChanged, which the de flag can silence between
 * SuspendChangedEvent and ResumeChangedEvent calls.
 */
namespace TeltaZo
{
  using BaseLibNet2020;
  using DevExpress.XtraEditors;
  using System;

  public class FontEdit : DevExpress.XtraEditors.FontEdit, IRWDataField, IRDataField, IRField, IRWField, ICanSuspendChangeEvent
  {
    private string optionsHeader;
    private string valuesEnabled;
    private bool dd;
    private string nodeInitialized;
    private bool de;

    public FontEdit()
    {
    }

    public string ControlName
    {
      get
      {
        return ComponentProvider.NavigateCondition(this);
      }
    }

    public object DataValue
    {
      get
      {
        return ProjectLoader.NavigateCondition(this);
      }
      set
      {
        ProcessEventArgs.NavigateCondition(this, value);
      }
    }

    public string TableName
    {
      get
      {
        return this.optionsHeader;
      }
      set
      {
        this.optionsHeader = value;
      }
    }

    public string FieldName
    {
      get
      {
        return this.valuesEnabled;
      }
      set
      {
        this.valuesEnabled = value;
      }
    }

    public Type FieldType
    {
      get
      {
        return ClientStream.NavigateCondition(AssistantSettings.NavigateCondition());
      }
    }

    public int MaxLength
    {
      get
      {
        return StreamScope.NavigateCondition(DialogDesigner.NavigateCondition(this));
      }
      set
      {
        FileToken.NavigateCondition(DialogDesigner.NavigateCondition(this), value);
      }
    }

    public bool Required
    {
      get
      {
        return this.dd;
      }
      set
      {
        this.dd = value;
      }
    }

    public string fieldDefinition
    {
      get
      {
        return this.nodeInitialized;
      }
      set
      {
        this.nodeInitialized = value;
      }
    }

    /// <summary>
    /// Passes DBNull.Value through the same call the DataValue setter uses, so clearing follows the
    /// setter's path with a database-null rather than a plain null.
    /// </summary>
    public void Clear()
    {
      ProcessEventArgs.NavigateCondition(this, DBNull.Value);
    }

    public void SetError()
    {
    }

    protected override void OnLoaded()
    {
      RegistryCollection.NavigateCondition(this);
      // The key from Dialog is read three times. The block runs only when the AddinHelper test on
      // it is false and TextFileTable accepts it together with Fields.a_; otherwise loading ends
      // after RegistryCollection.
      if (!AddinHelper.NavigateCondition(Dialog.NavigateCondition(this)) && TextFileTable.NavigateCondition(Fields.a_, Dialog.NavigateCondition(this)))
      {
        Fields.IDefinition definition = BookmarkSet.NavigateCondition(Fields.a_, Dialog.NavigateCondition(this));
        // The lookup can still return null, in which case nothing from a definition is applied to
        // the control.
        if (definition != null)
          QueueTable.NavigateCondition(this, TextFileSet.NavigateCondition(definition));
      }
    }

    /// <summary>
    /// While de is true, StreamDictionary is skipped, so changes made in that state are not
    /// reported.
    /// </summary>
    protected override void RaiseEditValueChanged()
    {
      if (this.de)
        return;
      StreamDictionary.NavigateCondition(this);
    }

    /// <summary>
    /// de is taken from a looked-up number compared with zero, so whether this call suspends
    /// anything depends on what QueueInfo returns.
    /// </summary>
    public void SuspendChangedEvent()
    {
      this.de = QueueInfo.NavigateCondition(1684) != 0;
    }

    public void ResumeChangedEvent()
    {
      this.de = QueueInfo.NavigateCondition(1688) != 0;
    }

    /// <summary>
    /// An explicit interface member, so Enabled is reachable only through an IRWField reference;
    /// both accessors delegate to helpers given this control.
    /// </summary>
    bool IRWField.Enabled
    {
      get
      {
        return PackageStream.NavigateCondition(this);
      }
      set
      {
        Toolbar.NavigateCondition(this, value);
      }
    }

    /// <summary>
    /// Has no setter, so IRWField callers can read read-only state but not change it through this
    /// member.
    /// </summary>
    bool IRWField.ReadOnly
    {
      get
      {
        return FunctionConverter.NavigateCondition(this);
      }
    }
  }
}
