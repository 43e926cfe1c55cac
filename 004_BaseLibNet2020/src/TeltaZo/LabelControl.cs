/*
 * Adapts the DevExpress label as a display-only data field. Values written through DataValue
 * become its text, and null becomes an empty string. The constructor applies an auto-size mode and
 * a vertical alignment taken from looked-up numbers. When the control is created, it may look up a
 * definition by a key read from itself and apply two strings from that definition.
 */
namespace TeltaZo
{
  using BaseLibNet2020;
  using DevExpress.Utils;
  using DevExpress.XtraEditors;
  using System;
  using System.ComponentModel;

  public class LabelControl : DevExpress.XtraEditors.LabelControl, IRDataField, IRField
  {
    private string optionsHeader;
    private string valuesEnabled;
    private string nodeInitialized;

    public LabelControl()
    {
      // Both settings come from QueueInfo numbers cast to the enum types, so the actual modes
      // depend on what QueueInfo returns.
      DockingPaneSet.NavigateTemplate(this, (LabelAutoSizeMode) QueueInfo.NavigateCondition(1748));
      PcitureInfo.NavigateCondition(MenuSerializer.NavigateCondition(DriveScope.NavigateTemplate(this)), (VertAlignment) QueueInfo.NavigateCondition(1752));
    }

    public string ControlName
    {
      get
      {
        return ComponentProvider.NavigateCondition(this);
      }
    }

    /// <summary>
    /// Write-only: there is no getter, so the label's value cannot be read back through this
    /// property.
    /// </summary>
    public object DataValue
    {
      set
      {
        LabelControl labelControl = this;
        string s;
        // Null maps to string.Empty and other values to their string form. Both go to the same
        // ConditionHelper call that Clear uses.
        if (value != null)
          s = MethodSerializer.NavigateCondition(value);
        else
          s = string.Empty;
        ConditionHelper.NavigateCondition(labelControl, s);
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

    public bool ReadOnly
    {
      get
      {
        // Fixed result from a looked-up number, with no setter; nothing in this class changes it.
        return QueueInfo.NavigateCondition(1728) != 0;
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

    public void Clear()
    {
      ConditionHelper.NavigateCondition(this, string.Empty);
    }

    public void SetError()
    {
    }

    protected override void OnCreateControl()
    {
      FileType.NavigateCondition(this);
      // Returns early if the AddinHelper test on the ConditionToken key passes or TextFileTable
      // rejects it, and below if no definition is found.
      if (AddinHelper.NavigateCondition(ConditionToken.NavigateCondition(this)) || !TextFileTable.NavigateCondition(Fields.a_, ConditionToken.NavigateCondition(this)))
        return;
      Fields.IDefinition definition = BookmarkSet.NavigateCondition(Fields.a_, ConditionToken.NavigateCondition(this));
      if (definition == null)
        return;
      // Both definition strings pass through StubLoader with RegistryTree.optionsHeader as its
      // last argument. The first is applied through the same call as Clear and DataValue, the
      // second through QueueTable.
      ConditionHelper.NavigateCondition(this, StubLoader.NavigateCondition(EmulatorLayout.NavigateCondition(definition), QueueInfo.NavigateCondition(1732) != 0, QueueInfo.NavigateCondition(1736) != 0, RegistryTree.optionsHeader));
      QueueTable.NavigateCondition(this, StubLoader.NavigateCondition(TextFileSet.NavigateCondition(definition), QueueInfo.NavigateCondition(1740) != 0, QueueInfo.NavigateCondition(1744) != 0, RegistryTree.optionsHeader));
    }
  }
}
