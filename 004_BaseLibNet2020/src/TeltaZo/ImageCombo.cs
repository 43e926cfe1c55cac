/*
 * Extends the DevExpress image combo box into a data-bound field whose items can be filled from an
 * enum type, from a list of objects by member names, or one at a time. The DataValue setter
 * records in optionsHeader the type of the last value it was given, and the getter uses that type
 * to decide how to convert the stored edit value on the way back out. RaiseEditValueChanged calls
 * a shared notification helper and then raises OnChange through the handler kept in di, unless the
 * dj flag suppresses both.
 */
namespace TeltaZo
{
  using BaseLibNet2020;
  using DevExpress.XtraEditors;
  using DevExpress.XtraEditors.Controls;
  using System;
  using System.Collections.Generic;
  using System.ComponentModel;
  using System.Reflection;

  public class ImageCombo : ImageComboBoxEdit, IRWDataField, IRDataField, IRField, IRWField, ICanSuspendChangeEvent, IFieldChangeEvent
  {
    /// <summary>
    /// Type recorded by the DataValue setter; the getter tests it against
    /// ProcessResolver.optionsHeader to choose its conversion path.
    /// </summary>
    private Type optionsHeader;
    private string dg;
    private string valuesEnabled;
    private string nodeInitialized;
    private bool dh;
    private string namesInitialized;
    /// <summary>
    /// Backing delegate for OnChange, replaced by the event's add and remove accessors and invoked
    /// in RaiseEditValueChanged.
    /// </summary>
    private EventHandler di;
    /// <summary>
    /// When true, RaiseEditValueChanged returns before any notification. Set by SuspendChangedEvent
    /// and ResumeChangedEvent.
    /// </summary>
    private bool dj;

    public ImageCombo()
    {
    }

    [Browsable(false)]
    public string ControlName
    {
      get
      {
        return ComponentProvider.NavigateCondition(this);
      }
    }

    [Browsable(false)]
    public object DataValue
    {
      get
      {
        // The raw edit value is returned when it is null or the Template test fails. Otherwise, if
        // PaneLayout gives null for it, ControlOptions rebuilds it from optionsHeader and its
        // string form; else DatabaseTable converts it.
        if (ProjectLoader.NavigateCondition(this) != null)
        {
          Type type = this.optionsHeader;
          Type optionsHeader = ProcessResolver.optionsHeader;
          if (Template.NavigateCondition(type, optionsHeader))
          {
            if (PaneLayout.NavigateCondition(ProjectLoader.NavigateCondition(this)) == null)
              return ControlOptions.NavigateCondition(this.optionsHeader, MethodSerializer.NavigateCondition(ProjectLoader.NavigateCondition(this)), QueueInfo.NavigateCondition(1692) != 0, QueueInfo.NavigateCondition(1696) != 0);
            return DatabaseTable.NavigateCondition(ProjectLoader.NavigateCondition(this));
          }
        }
        return ProjectLoader.NavigateCondition(this);
      }
      set
      {
        // A non-null value whose type passes OptionsFactory is stored in converted form, and its
        // type is kept in optionsHeader so the getter can convert it back.
        if (value != null && OptionsFactory.NavigateCondition(Menu.NavigateTemplate(value)))
        {
          ProcessEventArgs.NavigateCondition(this, CommandLayout.NavigateCondition(DatabaseTable.NavigateCondition(value), QueueInfo.NavigateCondition(1700) != 0));
          this.optionsHeader = Menu.NavigateTemplate(value);
        }
        else
        {
          // Other non-null values set optionsHeader to ProcessResolver.optionsHeader before being
          // stored unchanged. A null value leaves optionsHeader as it was.
          if (value != null)
            this.optionsHeader = ProcessResolver.optionsHeader;
          ProcessEventArgs.NavigateCondition(this, value);
        }
      }
    }

    [Description("Tabella o oggetto di riferimento per il caricamento/salvataggio del valore")]
    [Category("TeltaZo")]
    public string TableName
    {
      get
      {
        return this.dg;
      }
      set
      {
        this.dg = value;
      }
    }

    [Category("TeltaZo")]
    [Description("Nome del campo o della proprietà nell'oggetto per il caricamento/salvataggio del valore")]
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

    /// <summary>
    /// Unlike the lower-case fieldDefinition, which only keeps a string in nodeInitialized, this
    /// designer-visible property reads and writes through helpers given the control.
    /// </summary>
    [Description("Riferimento ad una eventuale definizione presente nel file Fields.xml")]
    [Category("TeltaZo")]
    public string FieldDefinition
    {
      get
      {
        return BuilderService.NavigateCondition(this);
      }
      set
      {
        NetworkStream.NavigateCondition(this, value);
      }
    }

    [Browsable(false)]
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

    [Browsable(false)]
    public Type FieldType
    {
      get
      {
        // Uses WindowProvider's type for the control's DockingPaneQueue value when the AddinHelper
        // test on that value is false, and falls back to ContextEditor's type otherwise.
        if (!AddinHelper.NavigateCondition(DockingPaneQueue.NavigateCondition(this)))
          return WindowProvider.NavigateCondition(DockingPaneQueue.NavigateCondition(this));
        return ClientStream.NavigateCondition(ContextEditor.NavigateCondition());
      }
    }

    [Browsable(false)]
    public int MaxLength
    {
      get
      {
        return QueueInfo.NavigateCondition(1704);
      }
      set
      {
      }
    }

    [Category("TeltaZo")]
    public bool ReadOnly
    {
      get
      {
        return QueueType.NavigateCondition(NetworkQueue.NavigateCondition(this));
      }
      set
      {
        FormSite.NavigateCondition(NetworkQueue.NavigateCondition(this), value);
      }
    }

    [Description("Indica se un valore è richiesto ai fini di una eventuale validazione")]
    [Category("TeltaZo")]
    public bool Required
    {
      get
      {
        return this.dh;
      }
      set
      {
        this.dh = value;
      }
    }

    [Browsable(false)]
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
    }

    protected override void RaiseEditValueChanged()
    {
      if (this.dj)
        return;
      StreamDictionary.NavigateCondition(this);
      // di is copied to a local before the null test, so a handler removed between the test and
      // the call cannot lead to invoking null.
      EventHandler eventHandler = this.di;
      if (eventHandler == null)
        return;
      ConfigCollection.NavigateCondition(eventHandler, this, EventArgs.Empty);
    }

    public event EventHandler OnChange
    {
      // Each accessor replaces di with the helper's result of combining or removing value, the
      // usual shape of a field-backed event.
      add
      {
        this.di = TextFileProvider.NavigateCondition(AssemblyAttribute.NavigateCondition(this.di, value));
      }
      remove
      {
        this.di = TextFileProvider.NavigateCondition(ToolboxCollection.NavigateCondition(this.di, value));
      }
    }

    public void SuspendChangedEvent()
    {
      this.dj = QueueInfo.NavigateCondition(1708) != 0;
    }

    public void ResumeChangedEvent()
    {
      this.dj = QueueInfo.NavigateCondition(1712) != 0;
    }

    public void Populate<T>() where T : Enum
    {
      // Starts with the same call the list overload makes when clearBefore is true, but here it
      // runs unconditionally.
      ReferenceSite.NavigateCondition(DatabaseFactory.NavigateCondition(NetworkQueue.NavigateCondition(this)));
      // Walks the values enumerated for T. Each value yields one item whose text comes from
      // VectorSettings and whose value comes from CommandLayout.
      System.Collections.IEnumerator enumerator = PathSet.NavigateCondition(PartitionCollection.NavigateCondition(ClientStream.NavigateCondition(typeof (T).TypeHandle)));
      try
      {
        while (StubSettings.NavigateCondition(enumerator))
        {
          Enum @enum = DatabaseTable.NavigateCondition(BookmarkResolver.NavigateCondition(enumerator));
          ImageComboBoxItem comboBoxItem = PackageSet.NavigateCondition();
          BitmapSerializer.NavigateCondition(comboBoxItem, VectorSettings.NavigateCondition(@enum));
          ContextDictionary.NavigateCondition(comboBoxItem, CommandLayout.NavigateCondition(@enum, QueueInfo.NavigateCondition(1716) != 0));
          int num = ClientStack.NavigateCondition(DatabaseFactory.NavigateCondition(NetworkQueue.NavigateCondition(this)), comboBoxItem);
        }
      }
      finally
      {
        // The enumerator is disposed only when it also implements IDisposable; the finally block
        // runs even if adding an item throws.
        IDisposable disposable = ToolbarList.NavigateCondition(enumerator);
        if (disposable != null)
          TextFileDesigner.NavigateCondition(disposable);
      }
    }

    public void Populate<T>(IEnumerable<T> list, string idFieldName, string nameFieldName, bool clearBefore = true) where T : class
    {
      if (clearBefore)
        ReferenceSite.NavigateCondition(DatabaseFactory.NavigateCondition(NetworkQueue.NavigateCondition(this)));
      // A null list returns after the optional first call, without resolving members or throwing.
      if (list == null)
        return;
      Type type = ClientStream.NavigateCondition(typeof (T).TypeHandle);
      // Both member names are resolved on T before any item is built, so an unknown name throws
      // before anything is added.
      MemberInfo memberInfo = MenuItemTable.NavigateCondition(type, idFieldName, (BindingFlags) QueueInfo.NavigateCondition(1720));
      // Throws when the id member fails the ImageInvoker test against DeviceHelper.optionsHeader,
      // with a message built around idFieldName; the name member is checked the same way below.
      if (ImageInvoker.NavigateCondition(memberInfo, DeviceHelper.optionsHeader))
        throw ProcessList.NavigateCondition(MenuItemStack.NavigateCondition(PartitionType.NavigateCondition(1011), idFieldName, PartitionType.NavigateCondition(1024)));
      MemberInfo member = MenuItemTable.NavigateCondition(type, nameFieldName, (BindingFlags) QueueInfo.NavigateCondition(1724));
      if (ImageInvoker.NavigateCondition(member, DeviceHelper.optionsHeader))
        throw ProcessList.NavigateCondition(MenuItemStack.NavigateCondition(PartitionType.NavigateCondition(1011), nameFieldName, PartitionType.NavigateCondition(1024)));
      IEnumerator<T> enumerator = list.GetEnumerator();
      try
      {
        while (StubSettings.NavigateCondition(enumerator))
        {
          T obj = enumerator.Current;
          DevExpress.XtraEditors.Controls.ImageComboBoxItem comboBoxItem1 = PackageSet.NavigateCondition();
          DevExpress.XtraEditors.Controls.ImageComboBoxItem image1 = comboBoxItem1;
          // A null name-member value becomes RegistryTree.optionsHeader as text instead of being
          // converted. For example, an object with Id 7 and Name null yields an item whose text is
          // RegistryTree.optionsHeader and whose value is the unconverted 7.
          object o = FormQueue.NavigateCondition(member, (object) obj);
          string s = o == null ? RegistryTree.optionsHeader : MethodSerializer.NavigateCondition(o);
          BitmapSerializer.NavigateCondition(image1, s);
          ContextDictionary.NavigateCondition(comboBoxItem1, FormQueue.NavigateCondition(memberInfo, (object) obj));
          int num = ClientStack.NavigateCondition(DatabaseFactory.NavigateCondition(NetworkQueue.NavigateCondition(this)), comboBoxItem1);
        }
      }
      finally
      {
        // IEnumerator<T> is IDisposable, so the enumerator is disposed whenever it exists, even if
        // building an item throws.
        if (enumerator != null)
          TextFileDesigner.NavigateCondition(enumerator);
      }
    }

    /// <summary>
    /// With two string arguments, overload resolution picks this overload, which routes through
    /// DirectoryStream rather than the object overload below.
    /// </summary>
    public void Add(string text, string value)
    {
      DirectoryStream.NavigateCondition(this, text, value);
    }

    public void Add(string text, object value)
    {
      // Builds a single item the same way the Populate loops do, setting text and then value
      // before adding it.
      ImageComboBoxItem comboBoxItem = PackageSet.NavigateCondition();
      BitmapSerializer.NavigateCondition(comboBoxItem, text);
      ContextDictionary.NavigateCondition(comboBoxItem, value);
      int num = ClientStack.NavigateCondition(DatabaseFactory.NavigateCondition(NetworkQueue.NavigateCondition(this)), comboBoxItem);
    }

    /// <summary>
    /// Explicit IRWField member, so it is reachable only through that interface; both accessors use
    /// the same helpers as the other fields.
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
  }
}
