/*
 * Wraps the DevExpress lookup editor as a data-bound field. Table, field, required, definition and
 * edit-type strings are kept locally, and value access is forwarded to helpers. When loaded, it
 * may resolve a Fields.ISelect definition keyed by a value read from the control. If the control's
 * type passes two tests, the definition's pairs become a list of tuples whose second parts are
 * converted to that type, and that list is installed as the lookup's data. RaiseEditValueChanged
 * notifies through a shared helper unless dl is set.
 */
namespace TeltaZo
{
  using BaseLibNet2020;
  using DevExpress.XtraEditors;
  using System;
  using System.Collections.Generic;
  using System.ComponentModel;

  public class LookupCombo : LookUpEdit, IRWDataField, IRDataField, IRField, IRWField, ICanSuspendChangeEvent
  {
    private string optionsHeader;
    private string valuesEnabled;
    private bool dk;
    private string nodeInitialized;
    private string namesInitialized;
    private bool dl;

    public LookupCombo()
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
        // Uses WindowProvider's type for the SolutionFactory value when the AddinHelper test on it
        // is false, otherwise ContextEditor's type; this matches the choice OnLoaded makes below.
        if (!AddinHelper.NavigateCondition(SolutionFactory.NavigateCondition(this)))
          return WindowProvider.NavigateCondition(SolutionFactory.NavigateCondition(this));
        return ClientStream.NavigateCondition(ContextEditor.NavigateCondition());
      }
    }

    /// <summary>
    /// The getter returns a looked-up number and the setter ignores assignments.
    /// </summary>
    public int MaxLength
    {
      get
      {
        return QueueInfo.NavigateCondition(1756);
      }
      set
      {
      }
    }

    public bool Required
    {
      get
      {
        return this.dk;
      }
      set
      {
        this.dk = value;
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

    public string editType
    {
      get
      {
        return this.namesInitialized;
      }
      set
      {
        this.namesInitialized = value;
      }
    }

    /// <summary>
    /// Passes DBNull.Value through the same call the DataValue setter uses.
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
      XmlFileOptions.NavigateCondition(this);
      // The block runs only when the MenuItemLayout key fails the AddinHelper test and
      // TextFileTable accepts it with Fields.a_.
      if (!AddinHelper.NavigateCondition(MenuItemLayout.NavigateCondition(this)) && TextFileTable.NavigateCondition(Fields.a_, MenuItemLayout.NavigateCondition(this)))
      {
        // The as cast gives null for definitions that are not Fields.ISelect, so other definition
        // kinds are skipped without an exception.
        Fields.ISelect definition = (object) BookmarkSet.NavigateCondition(Fields.a_, MenuItemLayout.NavigateCondition(this)) as Fields.ISelect;
        if (definition != null)
        {
          QueueTable.NavigateCondition(this, TextFileSet.NavigateCondition(definition));
          // The target type is WindowProvider's type for the SolutionFactory value, or
          // ProcessResolver.optionsHeader when the AddinHelper test passes. Tuples are built only
          // if that type passes both Template and OptionsFactory.
          Type type = AddinHelper.NavigateCondition(SolutionFactory.NavigateCondition(this)) ? ProcessResolver.optionsHeader : WindowProvider.NavigateCondition(SolutionFactory.NavigateCondition(this));
          Type optionsHeader = ProcessResolver.optionsHeader;
          if (Template.NavigateCondition(type, optionsHeader) && OptionsFactory.NavigateCondition(type))
          {
            List<Tuple<string, object>> items = FunctionFactory.NavigateCondition();
            IEnumerator<ValueTuple<string, object>> enumerator = ContextAttribute.NavigateCondition(OptionsAttribute.NavigateCondition(definition));
            try
            {
              while (StubSettings.NavigateCondition(enumerator))
              {
                ValueTuple<string, object> valueTuple = EditorEditor.NavigateCondition(enumerator);
                // Each pair keeps its first element unchanged, while its second is turned into
                // text and converted to the target type by ControlOptions. For example, a pair
                // (name, 3) becomes a tuple of name and "3" converted to that type.
                ImageToken.NavigateCondition(items, SolutionStack.NavigateCondition(valueTuple.Item1, ControlOptions.NavigateCondition(type, MethodSerializer.NavigateCondition(valueTuple.Item2), QueueInfo.NavigateCondition(1760) != 0, QueueInfo.NavigateCondition(1764) != 0)));
              }
            }
            finally
            {
              // Disposes the enumerator even if a conversion throws partway through the pairs.
              if (enumerator != null)
                TextFileDesigner.NavigateCondition(enumerator);
            }
            // The list is passed on only after every pair has converted, so a failed conversion
            // leaves this data unset.
            Queue.NavigateCondition(Stub.NavigateCondition(this), items);
            // The string from PartitionType for 1045 is used here and again through ComponentList
            // below, so both settings refer to the same key.
            ActivatorQueue.NavigateCondition(Stub.NavigateCondition(this), PartitionType.NavigateCondition(1045));
            ClientType.NavigateCondition(Stub.NavigateCondition(this), PartitionType.NavigateCondition(1056));
            int num = AspectLayout.NavigateCondition(ProjectSet.NavigateCondition(Stub.NavigateCondition(this)), ComponentList.NavigateCondition(PartitionType.NavigateCondition(1045)));
            DriveProvider.NavigateCondition(Stub.NavigateCondition(this), QueueInfo.NavigateCondition(1768) != 0);
          }
        }
      }
    }

    protected override void RaiseEditValueChanged()
    {
      // While dl is true, StreamDictionary is skipped, so changes are not reported.
      if (this.dl)
        return;
      StreamDictionary.NavigateCondition(this);
    }

    public void SuspendChangedEvent()
    {
      this.dl = QueueInfo.NavigateCondition(1772) != 0;
    }

    public void ResumeChangedEvent()
    {
      this.dl = QueueInfo.NavigateCondition(1776) != 0;
    }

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
    /// Getter only: IRWField callers can read read-only state but not set it through this member.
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
