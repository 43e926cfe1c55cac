/*
 * Shows and edits the members of one or more selected objects as DevExpress vertical-grid rows,
 * each row backed by a Field that links one member across all selected targets to an editor.
 * Parameterless Reset asks OnInit subscribers for the objects, filters and scale table, then
 * Reset(args) stores them and hands the scale table to AssureReceivedObject. User edits reach
 * SaveData from the value-changing handler through a debounce timer, and also from Enter, leaving
 * the editor, or UpdateAssistant. SaveData writes the value back to every target through
 * Field.UpdateValue, refreshes the bound editors and then raises change notifications. The
 * isUpdating flag and lock(this) are shared by all these paths, so programmatic editor writes do
 * not start another save or notification.
 */
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Drawing;
using DevExpress.XtraEditors.Registrator;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraEditors.ViewInfo;
using DevExpress.XtraVerticalGrid;
using DevExpress.XtraVerticalGrid.Events;
using DevExpress.XtraVerticalGrid.Rows;
using TeltaZo.Extension;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace TeltaZo.Controls
{
  public partial class AutoPropertiesControl : PropertyGridControl, ISupportInitialize
  {
    #region Dinamically properties
    /// <summary>
    /// Appended to member names both for row names in AddFieldRow and for descriptor names in
    /// CreateDescriptor, so the two names stay matched.
    /// </summary>
    const string rowNameSuffix = "";
    /// <summary>
    /// GetLabel wraps a measure unit with these, so label "Length" with unit "mm" becomes "Length
    /// (mm)".
    /// </summary>
    const string unitOpen = " (";
    const string unitClose = ")";
    /// <summary>
    /// RefreshEditor shows this text, translated, when targets hold different string or class
    /// values.
    /// </summary>
    const string multipleValuesText = "...";

    static string defaultHeader;
    static BindingFlags bindingFlags;
    static readonly AutoFieldsControl.ClassDefinitionAttribute classDef = new AutoFieldsControl.ClassDefinitionAttribute(null, null);
    /// <summary>
    /// Loaded on first use in RaiseCustomDrawRowHeaderCell and then shared by every instance, since
    /// it is static.
    /// </summary>
    static Bitmap deleteIcon;

    /// <summary>
    /// SaveData refreshes the editor of each field in this list after every save, and
    /// OnCustomPropertyDescriptors builds one descriptor per entry in the same order.
    /// </summary>
    List<Field> vFieldBinding = new List<Field>();
    /// <summary>
    /// Maps a field's scaleKey to a factor: RefreshEditor multiplies stored values by it for
    /// display, and UpdateValue divides edited values by it before storing.
    /// </summary>
    Dictionary<object, double> vScale;
    Dictionary<string, AutoFieldsControl.DataDefinitionAttribute> vFields;
    Dictionary<string, AutoFieldsControl.ClassDefinitionAttribute> vClasses;
    List<string> vAttributeKeys;
    /// <summary>
    /// Re-entrancy guard. It is set while the control itself writes editor values, saves or
    /// notifies, so the handlers, SaveData and NotifyChange return early. It is internal because
    /// Field sets it too.
    /// </summary>
    internal bool isUpdating;
    HashSet<string> vAccept;
    HashSet<string> vReject;
    string prefix;
    bool ignoreClassName;
    Dictionary<string, Field> m_dictionaryFieldBinding = new Dictionary<string, Field>();
    /// <summary>
    /// Keyed by field.name and filled by AddFieldRow; FieldEnable and FieldShow look rows up here.
    /// A repeated name replaces the earlier row.
    /// </summary>
    Dictionary<string, EditorRow> m_dictionaryRowsCached = new Dictionary<string, EditorRow>();
    /// <summary>
    /// Targets currently highlighted for the focused row, so that ClearHighlights can reset them
    /// later.
    /// </summary>
    List<ICanHighlightField> vHighlightFields = new List<ICanHighlightField>();
    Type currentType;
    System.Windows.Forms.Timer timerAutoUpdate;
    /// <summary>
    /// Time of the last value change; OnTimerTick compares it with minModifiedTime to decide when
    /// the edit is quiet enough to save.
    /// </summary>
    DateTime lastTick;
    /// <summary>
    /// Editor holding a change not yet saved; null means SaveData has nothing to do.
    /// </summary>
    Control editingControl;

    /// <summary>
    /// Starting quiet time in milliseconds for new instances; changing it does not affect controls
    /// already created.
    /// </summary>
    static public int DefaultModifiedTime { get; set; } = 75;
    /// <summary>
    /// The timer ticks every 100 ms, so with 75 ms the first tick after a change already saves;
    /// with 150 ms the tick at 100 ms waits and the one at 200 ms saves, provided no newer change
    /// reset lastTick.
    /// </summary>
    public int minModifiedTime { get; set; } = DefaultModifiedTime;

    /// <summary>
    /// After the handle goes, highlighted targets are reset so they are not left marked by a
    /// control that no longer shows them.
    /// </summary>
    protected override void DestroyHandle()
    {
      base.DestroyHandle();
      ClearHighlights();
    }
    /// <summary>
    /// Sends an empty field name to each highlighted target, then forgets them.
    /// </summary>
    void ClearHighlights()
    {
      foreach (var item in vHighlightFields)
        item.Highlight(string.Empty);
      vHighlightFields.Clear();
    }
    protected override void OnLoaded()
    {
      base.OnLoaded();
      if (LicenseManager.UsageMode == LicenseUsageMode.Designtime)
        return;
      // Sorting stays off so rows keep the order in which AddFieldRow and AddCategory insert them.
      OptionsBehavior.PropertySort = PropertySort.NoSort;
    }
    #endregion

    public AutoPropertiesControl()
    {
      // Double buffering and the end of dynamic row loading apply in the designer as well; the
      // rest of the setup, including the event hooks, happens only at run time.
      ControlExtension.SetDoubleBuffering(this, true);
      OptionsBehavior.AllowDynamicRowLoading = false;
      if (LicenseManager.UsageMode == LicenseUsageMode.Designtime)
        return;

      OptionsView.LevelIndent = 10;
      OptionsView.ShowFocusedFrame = false;
      OptionsBehavior.PropertySort = PropertySort.NoSort;
      CustomPropertyDescriptors += OnCustomPropertyDescriptors;
      FocusedRowChanged += OnFocusedRowChanged;
    }

    /// <summary>
    /// Called only from the parameterless Reset, after Reset(args), with the arguments the OnInit
    /// subscribers filled in.
    /// </summary>
    protected virtual void AfterOnInit(OnInitArgs args) { }

    /// <summary>
    /// Saves any pending edit first, because SaveData still needs editingControl and vFieldBinding,
    /// which are cleared just after. With no OnInit subscriber the control is left empty.
    /// </summary>
    new public void Reset()
    {
      SaveData();
      ClearHighlights();
      selectedObjects = new List<object>();
      Rows.Clear();
      vFieldBinding.Clear();
      m_dictionaryFieldBinding.Clear();
      m_dictionaryRowsCached.Clear();
      if (onInit == null)
        return;

      OnInitArgs args = new OnInitArgs();

      onInit(this, args);

      Reset(args);
      AfterOnInit(args);
    }

    /// <summary>
    /// Assegna i valori da visualizzare e inizializza
    /// </summary>
    public void Reset(OnInitArgs args)
    {
      // Unlike the parameterless overload, this neither saves a pending edit nor clears
      // vFieldBinding and the row cache.
      Rows.Clear();
      selectedObjects = new List<object>();
      vFields = args.vFields;
      vClasses = args.vClasses;
      vAttributeKeys = args.vAttributeKeys;
      vAccept = args.vAccept;
      vReject = args.vReject;
      prefix = args.prefix;
      ignoreClassName = args.ignoreClassName;
      // A single obj takes precedence over objs; if both are null the selection stays empty.
      if (args.obj != null)
        selectedObjects.Add(args.obj);
      else if (args.objs != null)
        selectedObjects.AddRange(args.objs);
      AssureReceivedObject(args.vScale);
    }

    /// <summary>
    /// Viene chiamata per Aggiornare l'array delle scale
    /// </summary>
    /// <param name="vScale"></param>
    public void Renew(Dictionary<object, double> vScale = null)
    {
      // Does nothing when several objects are selected. A null argument falls back to the stored
      // scale table.
      if (selectedObjects == null || selectedObjects.Count > 1)
        return;

      AssureReceivedObject(vScale ?? this.vScale);
    }
    #region ISupportInitialize Interface
    public override void BeginInit()
    {
    }
    public override void EndInit()
    {
      // Initialization from the designer container triggers Reset here unless delayInit is set, in
      // which case the owner must call Reset itself.
      if (LicenseManager.UsageMode == LicenseUsageMode.Designtime || delayInit)
        return;

      Reset();
    }
    [DefaultValue(false)]
    public bool delayInit { get; set; }

    #endregion

    #region mouse
    /// <summary>
    /// A click inside the delete button of a list-item row asks the item to delete itself. If
    /// Delete returns false nothing changes. Otherwise the parent field's editor is refreshed, the
    /// row and its ListCategory are removed, and the remaining category captions are set again from
    /// their items' titles.
    /// </summary>
    protected override void OnMouseDown(MouseEventArgs e)
    {
      ListItemRow listRow = null;
      base.OnMouseDown(e);

      VGridHitInfo hitInfo = CalcHitInfo(e.Location);

      if (hitInfo.Row != null)
      {
        BaseRow row = hitInfo.Row;
        listRow = row as ListItemRow;
        if (listRow != null)
        {
          // buttonBounds is set only while the header is drawn, so a row that was never drawn has
          // an empty rectangle and cannot be hit.
          if (listRow.buttonBounds.Contains(e.Location))
          {
            if (!listRow.listItem.Delete())
              return;

            // The parent row's Tag is expected to be the Field that owns the list.
            Field field = listRow.ParentRow.Tag as Field;
            field.RefreshEditor(vScale, true);
            listRow.ParentRow.ChildRows.Remove(listRow);

            bool removed = field.listCategories.Remove(field.listCategories.Find(c => c.row == listRow));
            foreach (ListCategory category in field.listCategories)
              category.row.Properties.Caption = category.listItem.title;
          }
        }
      }
    }

    /// <summary>
    /// Ordinary rows are drawn by the base grid; a list-item row gets its caption in bold on the
    /// left and the delete icon in a square at the right.
    /// </summary>
    protected override void RaiseCustomDrawRowHeaderCell(CustomDrawRowHeaderCellEventArgs e)
    {
      var listRow = e.Row as ListItemRow;
      if (listRow == null)
      { base.RaiseCustomDrawRowHeaderCell(e); return; }

      if (deleteIcon == null)
        deleteIcon = ResourceTable.GetBitmapStream("script");

      Rectangle textBounds = default(Rectangle);
      Rectangle bounds = e.Bounds;
      int maxSize = bounds.Size.Height;
      // With bounds at x 0, width 200 and height 20, the text takes 180×20 and the button is drawn
      // at x 182, inset by 2 pixels, as a 16×16 square.
      int width = bounds.Right - (int)(1.0 * maxSize);
      textBounds = new Rectangle(bounds.Location, new Size(width, maxSize));
      listRow.buttonBounds = new Rectangle(width + 2, bounds.Top + 2, maxSize - 4, maxSize - 4);
      // The bold font is created for each paint and disposed in the finally block.
      Font drawFont = new Font(e.Appearance.Font, FontStyle.Bold);
      try
      {
        e.Cache.DrawString(e.Caption, drawFont, e.Appearance.GetForeBrush(e.Cache), textBounds, e.Appearance.GetStringFormat());
      }
      finally { if (drawFont != null) drawFont.Dispose(); }

      e.Cache.DrawImage(deleteIcon, listRow.buttonBounds);
      // Marking the event handled stops the grid from drawing the default header over the custom
      // one.
      e.Handled = true;
    }
    #endregion

    /// <summary>
    /// Replaced with a new list by both Reset overloads; only its first element receives the change
    /// notifications in NotifyChange.
    /// </summary>
    public List<object> selectedObjects { get; private set; } = new List<object>();

    #region Gestione draw/resize
    protected override void OnResize(EventArgs e)
    {
      base.OnResize(e);

      if (DesignMode) return;
      // At run time a resize runs the same path as Renew, using the stored scale table.
      AssureReceivedObject(vScale);
    }
    /// <summary>
    /// Builds one EditorRow for a field: the editor's repository item, caption, read-only state and
    /// visibility, with TabStop taken from enabled. The row's Tag is copied from the editor's Tag,
    /// so handlers that read row.Tag as Field depend on the editor being tagged with it. List
    /// categories and child fields are then added under the row recursively.
    /// </summary>
    void AddFieldRow(VGridRows rows, Field field)
    {
      EditorRow propertyRow = new EditorRow(field.fi.Name + rowNameSuffix);
      propertyRow.Properties.RowEdit = field.editor.Properties;
      propertyRow.Properties.Caption = field.caption;
      propertyRow.Properties.ReadOnly = new bool?(field.readOnly);
      propertyRow.TabStop = field.enabled;
      propertyRow.Tag = field.editor.Tag;
      propertyRow.Expanded = false;
      propertyRow.Visible = field.visible;

      field.row = propertyRow;
      // Registers the row under the field name so FieldEnable and FieldShow can reach it later.
      m_dictionaryRowsCached[field.name] = propertyRow;

      int index = rows.Add(propertyRow);

      if (field.listCategories != null)
      {
        foreach (ListCategory listCategory in field.listCategories)
        {
          CategoryRow category = listCategory.CreateRow();
          category.OptionsRow.AllowMove = false;
          category.Expanded = true;
          int order = propertyRow.ChildRows.Add(category);
          foreach (Field child in listCategory.fields)
            AddFieldRow(category.ChildRows, child);
        }
      }
      // Children are sorted by group label, then by order. A CategoryRow is inserted as a sibling
      // before each new label, but only when more than one distinct label exists. For example,
      // labels A, A, B give category A, two fields, category B and one field. A null label becomes
      // an empty caption.
      if (field.children != null)
      {
        if (field.children.fields.Count > 0)
        {
          int groups = field.children.fields.Select(f => f.definition.groupLabel).Distinct().Count();
          string currentGroup = string.Empty;
          foreach (Field child in field.children.fields.OrderBy(f => f.definition.groupLabel).ThenBy(f => f.definition.order))
          {
            string label = child.definition.groupLabel == null ? null : child.definition.groupLabel.Translate(false);
            if (label == null)
              label = string.Empty;
            if (currentGroup != label && groups > 1)
            {
              currentGroup = label;
              int groupIndex = field.row.ChildRows.Add(new CategoryRow(label));
            }
            AddFieldRow(field.row.ChildRows, child);
          }
        }
      }
    }
    /// <summary>
    /// Adds one list category at the given level with its fields under it; a null category is
    /// ignored.
    /// </summary>
    void AddListCategory(VGridRows rows, ListCategory listCategory)
    {
      if (listCategory == null)
        return;
      CategoryRow category = listCategory.CreateRow();
      category.OptionsRow.AllowMove = false;
      category.Expanded = true;
      int order = rows.Add(category);
      foreach (Field field in listCategory.fields)
        AddFieldRow(category.ChildRows, field);
    }
    /// <summary>
    /// Groups with no fields add nothing. A labelled group gets its own CategoryRow holding the
    /// fields; an unlabelled group puts its fields directly at the top level.
    /// </summary>
    void AddCategory(Control.ControlCollection controls, AssistantAttribute group, bool first)
    {
      if (group.fields.Count == 0)
        return;
      VGridRows rows = Rows;
      if (!string.IsNullOrEmpty(group.groupLabel))
      {
        CategoryRow category = new CategoryRow(group.groupLabel);
        category.OptionsRow.AllowMove = false;
        category.Expanded = true;
        int index = rows.Add(category);
        rows = category.ChildRows;
      }
      foreach (Field field in group.fields)
        AddFieldRow(rows, field);
    }
    #endregion

    #region Particular value
    /// <summary>
    /// Returns null when the definition has no label. A number definition whose unit is targeted at
    /// the helper gets the unit appended after the translated label.
    /// </summary>
    private string GetLabel(AutoFieldsControl.DataDefinitionAttribute field)
    {
      if (string.IsNullOrEmpty(field.label)) return null;

      var label = field.label.Translate(false, false, string.Empty);
      var numberDefinition = field as AutoFieldsControl.NumberDefinitionAttribute;
      if (numberDefinition != null)
      {
        if (!string.IsNullOrEmpty(numberDefinition.measureUnit)
          && numberDefinition.unitTarget == AutoFieldsControl.UnitTarget.helper)
          label = string.Concat(label, unitOpen, numberDefinition.measureUnit, unitClose);
      }
      return label;
    }

    /// <summary>
    /// Asks OnDefaultValue subscribers for a value keyed by the field name; the sender's Tag must
    /// be the Field. When there are no subscribers or no named field, e.value is left unchanged.
    /// </summary>
    private void OnEditDefaultValue(object sender, EditDefault.DefaultValueArgs e)
    {
      if (onDefaultValue == null)
        return;
      EditDefault edit = sender as EditDefault;
      if (edit == null)
        return;
      Field field = edit.Tag as Field;
      if (field == null || string.IsNullOrEmpty(field.name))
        return;
      OnDefaultValueArgs args = new OnDefaultValueArgs();
      args.name = field.name;
      onDefaultValue(this, args);
      e.value = args.value;
    }

    private void OnEditorKeyDown(object sender, KeyEventArgs e)
    {
      Control focusedEditor = sender as Control;
      if (focusedEditor == null)
        return;
      // Enter saves only when this editor is the one holding the pending change.
      if (e.KeyCode == Keys.Enter)
      {
        lock (this)
        {
          if (focusedEditor == editingControl)
            SaveData();
        }
      }
    }

    private void OnComboKeyDown(object sender, KeyEventArgs e)
    {
      ImageComboBoxEdit combo = sender as ImageComboBoxEdit;
      if (combo == null)
        return;
      if (e.KeyCode == Keys.Delete)
      {
        // Delete clears the combo only when null input is allowed.
        if (combo.Properties.AllowNullInput == DefaultBoolean.True)
          combo.EditValue = null;
      }
    }

    /// <summary>
    /// Copies the new value into the field's editor, marks that editor as pending, records the time
    /// and starts the debounce timer. The field is found from the focused row's Tag first and from
    /// the editor's Tag otherwise. isUpdating is set during the copy so the assignment cannot come
    /// back into this path.
    /// </summary>
    private void OnEditValueChanging(object sender, ChangingEventArgs e)
    {
      if (isUpdating)
        return;
      Control focusedEditor = sender as Control;
      if (focusedEditor == null)
        return;
      try
      {
        isUpdating = true;
        BaseRow focusedRow = FocusedRow;
        object tag = focusedRow == null ? null : focusedRow.Tag;
        if (tag == null)
          tag = focusedEditor.Tag;
        Field field = tag as Field;
        if (field != null)
        {
          editingControl = field.editor;
          field.editor.EditValue = e.NewValue;
        }
        lock (this)
        {
          lastTick = DateTime.Now;
          if (timerAutoUpdate == null)
          {
            timerAutoUpdate = new System.Windows.Forms.Timer();
            timerAutoUpdate.Interval = 100;
            timerAutoUpdate.Tick += OnTimerTick;
          }
          if (!timerAutoUpdate.Enabled)
            timerAutoUpdate.Enabled = true;
        }
      }
      finally { isUpdating = false; }
    }

    /// <summary>
    /// Saves once no change has arrived for more than minModifiedTime; SaveData then stops the
    /// timer.
    /// </summary>
    private void OnTimerTick(object sender, EventArgs e)
    {
      lock (this)
      {
        TimeSpan span = DateTime.Now - lastTick;
        if (span.TotalMilliseconds > minModifiedTime)
          SaveData();
      }
    }

    /// <summary>
    /// Leaving an editor saves its change at once if it is the one marked as pending.
    /// </summary>
    private void OnEditorLeave(object sender, EventArgs e)
    {
      Control focusedEditor = sender as Control;
      if (focusedEditor == null)
        return;
      lock (this)
      {
        if (editingControl == focusedEditor)
          SaveData();
      }
    }
    #endregion
    /// <summary>
    /// aggiorna le informazioni assistant
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void UpdateAssistant(object sender, EventArgs e)
    {
      if (isUpdating) return;
      Control focusedEditor = sender as Control;
      if (focusedEditor == null)
        return;
      lock (this)
      {
        // Copies the sender's value into the focused row's editor, then saves right away instead
        // of waiting for the timer.
        if (FocusedRow != null)
        {
          if (FocusedRow.Properties.RowEdit != null)
            FocusedRow.Properties.RowEdit.OwnerEdit.EditValue = ((BaseEdit)focusedEditor).EditValue;
        }

        editingControl = focusedEditor;
        SaveData();
      }
    }

    /// <summary>
    /// Chiamato alla fine di un ciclo con il valore aggiornato
    /// o durante un cambiamento
    /// </summary>
    public void SaveData()
    {
      // The field comes from the pending editor's Tag, or, when that Tag is a row, from the row's
      // Tag. Text editors are validated before reading. After the write-back, every bound editor
      // is refreshed, because one member change may alter others. The timer is stopped and the
      // pending marker is cleared.
      lock (this)
      {
        if (isUpdating || editingControl == null)
          return;

        Field field = editingControl.Tag as Field;
        try
        {
          isUpdating = true;
          TextEdit textEdit = editingControl as TextEdit;
          if (textEdit != null) { bool valid = textEdit.DoValidate(); }
          if (field == null)
          {
            if (editingControl.Tag as BaseRow != null)
              field = ((BaseRow)editingControl.Tag).Tag as Field;
          }

          if (field != null)
          {
            // Points the field at the control actually edited, so UpdateValue reads the value from
            // it.
            field.editor = (BaseEdit)editingControl;
            field.UpdateValue(vScale);

            foreach (Field item in vFieldBinding)
              item.RefreshEditor(vScale, true);
          }
          if (timerAutoUpdate != null)
            timerAutoUpdate.Enabled = false;

          editingControl = null;
        }
        finally { isUpdating = false; }
        // Called after the finally block has cleared isUpdating, since NotifyChange returns early
        // while the flag is set. With no field found it still runs, with a null member and an
        // empty name.
        NotifyChange(field != null ? field.fi : null, field != null ? field.name : string.Empty);
      }
    }
    /// <summary>
    /// Notifies in this order: IChangeReceiver on the first selected object, then
    /// IChangeFieldReceiver when a name is given, then OnChangeField and finally OnChange.
    /// isUpdating keeps a receiver that writes back from starting a nested round.
    /// </summary>
    private void NotifyChange(MemberInfo info, string name)
    {
      lock (this)
      {
        if (isUpdating) return;

        try
        {
          isUpdating = true;
          if (selectedObjects.Count > 0)
          {
            IChangeReceiver receiver = selectedObjects[0] as IChangeReceiver;
            if (receiver != null)
              receiver.OnChange(this);
          }

          if (selectedObjects.Count > 0)
          {
            IChangeFieldReceiver fieldReceiver = selectedObjects[0] as IChangeFieldReceiver;
            if (fieldReceiver != null)
            {
              if (!string.IsNullOrEmpty(name))
                fieldReceiver.OnChange(this, name);
            }
          }

          if (_onChangeField != null)
          {
            AutoFieldsControl.OnChangeFieldArgs args = new AutoFieldsControl.OnChangeFieldArgs();
            args.fieldName = name;
            args.fi = info;
            _onChangeField(this, args);
          }
          EventHandler handler = onChange;
          if (handler == null)
            return;
          handler(this, EventArgs.Empty);
        }
        finally { isUpdating = false; }
      }
    }

    #region chiamate esterne ai fields
    /// <summary>
    /// Hook called by UpdateValue for non-null numeric values after clamping and unscaling; an
    /// override may replace the value that gets stored.
    /// </summary>
    protected virtual void OnValidateValue(Field field, ref double value)
    {
    }

    #region Gestione Eventi
    /// <summary>
    /// Backing delegates for the events below; each accessor combines or removes handlers directly
    /// on these fields.
    /// </summary>
    OnInitEvent onInit;
    EventHandler onChange;
    public AutoFieldsControl.OnChangeFieldEvent _onChangeField;
    AutoFieldsControl.OnPopulateSelectEvent onPopulateSelect;
    OnDefaultValueEvent onDefaultValue;
    OnVisibleEvent onVisible;
    OnCustomClickEvent onCustomClick;

    public event OnInitEvent OnInit
    {
      add { onInit = (OnInitEvent)Delegate.Combine(onInit, value); }
      remove { onInit = (OnInitEvent)Delegate.Remove(onInit, value); }
    }
    public event EventHandler OnChange
    {
      add { onChange = (EventHandler)Delegate.Combine(onChange, value); }
      remove { onChange = (EventHandler)Delegate.Remove(onChange, value); }
    }
    public event AutoFieldsControl.OnChangeFieldEvent OnChangeField
    {
      add { _onChangeField = (AutoFieldsControl.OnChangeFieldEvent)Delegate.Combine(_onChangeField, value); }
      remove { _onChangeField = (AutoFieldsControl.OnChangeFieldEvent)Delegate.Remove(_onChangeField, value); }
    }
    public event AutoFieldsControl.OnPopulateSelectEvent OnPopulateSelect
    {
      add { onPopulateSelect = (AutoFieldsControl.OnPopulateSelectEvent)Delegate.Combine(onPopulateSelect, value); }
      remove { onPopulateSelect = (AutoFieldsControl.OnPopulateSelectEvent)Delegate.Remove(onPopulateSelect, value); }
    }
    public event OnDefaultValueEvent OnDefaultValue
    {
      add { onDefaultValue = (OnDefaultValueEvent)Delegate.Combine(onDefaultValue, value); }
      remove { onDefaultValue = (OnDefaultValueEvent)Delegate.Remove(onDefaultValue, value); }
    }

    public event OnVisibleEvent OnVisible
    {
      add { onVisible = (OnVisibleEvent)Delegate.Combine(onVisible, value); }
      remove { onVisible = (OnVisibleEvent)Delegate.Remove(onVisible, value); }
    }
    public event OnCustomClickEvent OnCustomClick
    {
      add { onCustomClick = (OnCustomClickEvent)Delegate.Combine(onCustomClick, value); }
      remove { onCustomClick = (OnCustomClickEvent)Delegate.Remove(onCustomClick, value); }
    }
    #endregion
    #endregion

    /// <summary>
    /// A cell value set by the grid is not passed to the base class. The field writes itself back
    /// from its editor through UpdateValue and then raises the change notifications.
    /// </summary>
    protected override void SetCellValueCore(RowProperties props, int recordIndex, object value, bool endCurrentEdit)
    {
      BaseRow row = props.Row;
      Field field = (row != null ? row.Tag : null) as Field;
      if (field != null)
      {
        field.UpdateValue(vScale);
        NotifyChange(field.fi, field.name);
      }
    }

    /// <summary>
    /// Unknown names are ignored, and nothing happens when the state is already the requested one.
    /// Otherwise the field's flag is stored and the row editor's owner control is enabled or
    /// disabled.
    /// </summary>
    public void FieldEnable(string fieldName, bool enable)
    {
      if (!m_dictionaryRowsCached.ContainsKey(fieldName))
        return;
      EditorRow row = m_dictionaryRowsCached[fieldName];
      Field field = row.Tag as Field;

      if (field.enabled == enable) return;

      field.enabled = enable;
      row.Properties.RowEdit.OwnerEdit.Enabled = enable;
    }

    #region filtro per i campi da visualizzare
    /// <summary>
    /// Aggiunge o rimuove il field dal gruppo di display
    /// </summary>
    public void FieldShow(string fieldName, bool show)
    {
      // Unknown names and unchanged states are ignored; otherwise both the field flag and the row
      // visibility follow show.
      if (!m_dictionaryRowsCached.ContainsKey(fieldName))
        return;
      EditorRow row = m_dictionaryRowsCached[fieldName];
      Field field = row.Tag as Field;

      if (field.visible == show)
        return;

      field.visible = show;
      row.Visible = show;
    }
    #endregion

    #region implementa ITypedList
    /// <summary>
    /// Supplies the grid with one UnboundRow descriptor per bound field, in vFieldBinding order.
    /// </summary>
    private void OnCustomPropertyDescriptors(object sender, CustomPropertyDescriptorsEventArgs e)
    {
      List<PropertyDescriptor> descriptors = new List<PropertyDescriptor>();
      foreach (Field item in vFieldBinding)
      {
        PropertyDescriptor desc = item.CreateDescriptor();
        descriptors.Add(desc);
      }
      e.Properties = new PropertyDescriptorCollection(descriptors.ToArray());
    }

    private void OnFocusedRowChanged(object sender, FocusedRowChangedEventArgs e)
    {
      // Earlier highlights are cleared first. Each target of the newly focused field that
      // implements ICanHighlightField is then given the field name and remembered for the next
      // clear.
      ClearHighlights();
      if (e.Row == null)
        return;

      Field field = e.Row.Tag as Field;
      if (field == null || field.targets.Count == 0)
        return;

      foreach (ICanHighlightField item in field.targets.Select(i => i as ICanHighlightField).Where(i => i != null))
      {
        item.Highlight(field.name);
        vHighlightFields.Add(item);
      }
    }
    #endregion

    #region metodi e procedure
    /// <summary>
    /// Filled by OnInit subscribers and read by Reset(args); obj takes precedence over objs.
    /// </summary>
    public class OnInitArgs : EventArgs
    {
      public object obj;                // Singolo OggettoSelezionato
      public List<object> objs; // Oggetti Selezionati
      public string prefix;
      public List<string> vAttributeKeys;
      public Dictionary<object, double> vScale;
      public Dictionary<string, AutoFieldsControl.DataDefinitionAttribute> vFields;
      public Dictionary<string, AutoFieldsControl.ClassDefinitionAttribute> vClasses;
      public HashSet<string> vAccept;
      public HashSet<string> vReject;
      public bool ignoreClassName;
    }
    /// <summary>
    /// name is passed to OnDefaultValue subscribers, and they return the default in value.
    /// </summary>
    public class OnDefaultValueArgs : EventArgs
    {
      public string name;
      public object value;
    }
    public class OnVisibleArgs : EventArgs
    {
      public string shortName;
      public string fullName;
      public bool visible;
      public MemberInfo fi;
    }
    public class OnCustomClickArgs : EventArgs
    {
      public string name;
      public string fullName;
      public List<object> objs;
      public List<object> values;
    }
    #endregion

    /// <summary>
    /// Groups fields under a label and level for AddCategory. CompareTo orders groups by order and
    /// treats a null other as equal.
    /// </summary>
    internal class AssistantAttribute : IComparable<AssistantAttribute>
    {
      /// <summary>
      /// Numero campi in ordine di ordinamento
      /// </summary>
      internal int order;
      /// <summary>
      /// nome della categoria capogruppo
      /// </summary>
      internal string groupLabel;
      internal int level;
      internal AutoFieldsControl.ClassDefinitionAttribute classDefinition;
      internal List<Field> fields = new List<Field>();

      #region proprietà deducibili
      /// <summary>
      /// Without a label a group is main; with one, a label starting with the fixed prefix marks it
      /// as not main.
      /// </summary>
      internal bool isMainGroup
      {
        get
        {
          if (!string.IsNullOrEmpty(groupLabel))
            return !groupLabel.StartsWith("JKLdh");
          return true;
        }
      }
      #endregion
      #region implementa IComparable
      /// <summary>
      /// Returns 0 both for equal orders and for a null argument.
      /// </summary>
      public int CompareTo(AssistantAttribute other)
      {
        if (other == null || this.order == other.order) return 0;
        return this.order.CompareTo(other.order);
      }
      #endregion
    }

    #region tools per applicazione dinamica delle proprietà modifica e refresh
    /// <summary>
    /// Binds one member (fi) across all selected targets to an editor and a row, along with its
    /// scale key, decimals, limits, list categories and child group.
    /// </summary>
    protected internal class Field
    {
      AutoPropertiesControl owner;

      internal Field(AutoPropertiesControl owner) { this.owner = owner; }
      internal string name;
      internal List<object> targets;
      public MemberInfo fi;
      internal int level;
      internal string caption;
      internal BaseEdit editor;
      internal bool isList;
      internal object scaleKey;
      internal int decimals = -1;
      internal bool enabled = true;
      internal bool visible = true;
      internal bool readOnly;
      internal AutoFieldsControl.DataDefinitionAttribute definition;
      internal bool rootField;
      internal List<ListCategory> listCategories;
      internal EditorRow row;
      internal AssistantAttribute children;

      /// <summary>
      /// Aggiorna il field, qui vengono eseguite tutte le azioni che devono accadere ogni volta di fronte ad un valore 
      /// </summary>
      internal void UpdateValue(Dictionary<object, double> vScale)
      {
        // The scale starts at 1.0 and, when scaleKey and vScale are both present, is looked up in
        // vScale through Generic.GetValue.
        double? scale = 1.0;
        if (scaleKey != null)
        {
          if (vScale != null)
            scale = (double)Generic.GetValue((object)1.0, scaleKey, vScale, false);
        }
        if (editor != null) { bool valid = editor.DoValidate(); }
        Type vt = fi.ValueType();
        // Starts from Defs.Null and reads the editor's value only for numeric and Measure members.
        // It is then clamped to the definition's min/max and divided by the scale. With an edit of
        // 250, max 200 and scale 10: clamped to 200, then 20 is stored. Clamping compares against
        // the displayed value.
        double value = Convert.ToDouble(Defs.Null);
        if (vt == typeof(int) || vt == typeof(long) || vt == typeof(float) ||
          vt == typeof(double) || vt == typeof(decimal) || vt == typeof(Measure))
          value = editor.EditValue.ToDouble(0.0);

        if (!value.IsNull())
        {
          var numberDefinition = definition as AutoFieldsControl.NumberDefinitionAttribute;
          if (numberDefinition != null)
          {
            bool hasMin = !numberDefinition.min.IsNull();
            bool hasMax = !numberDefinition.max.IsNull();
            if (hasMin && value < numberDefinition.min)
              value = numberDefinition.min;
            else if (hasMax && value > numberDefinition.max)
              value = numberDefinition.max;
          }
          if (scale.HasValue)
            value /= scale.Value;

          owner.OnValidateValue(this, ref value);
        }

        // A null bool editor is set to false under isUpdating, and the earlier flag is restored
        // afterwards so an outer guard stays active.
        if (vt == typeof(bool))
        {
          if (editor.EditValue == null)
          {
            bool wasUpdating = owner.isUpdating;
            owner.isUpdating = true;
            try { editor.EditValue = false; }
            finally { owner.isUpdating = wasUpdating; }
          }
          foreach (object target in targets)
            SetValue(fi, target, (bool)editor.EditValue);
        }
        else if (vt == typeof(int))
        {
          // int members take the editor's value directly, so the clamping, scaling and
          // OnValidateValue applied to value do not reach them.
          foreach (object target in targets)
            SetValue(fi, target, editor.EditValue.ToInt(0));
        }
        else if (vt == typeof(long))
        {
          foreach (object target in targets)
            SetValue(fi, target, Convert.ToInt64(value));
        }
        else if (vt == typeof(double))
        {
          foreach (object target in targets)
            SetValue(fi, target, value);
        }
        else if (vt == typeof(float))
        {
          foreach (object target in targets)
            SetValue(fi, target, (float)value);
        }
        else if (vt == typeof(decimal))
        {
          foreach (object target in targets)
            SetValue(fi, target, (decimal)value);
        }
        else if (vt == typeof(Measure))
        {
          // Measure members are not replaced: the Value of the Measure each target already holds
          // is set, and any exception text is shown on the editor.
          foreach (object target in targets)
          {
            try
            {
              ((Measure)fi.GetMemberValue(target)).Value = value;
            }
            catch (Exception error)
            {
              editor.ErrorText = error.Message;
            }
          }
        }
        else if (vt.IsEnum)
        {
          // The editor text must exactly match an enum member name; with no match, nothing is
          // written to the targets.
          string text = (editor.EditValue ?? "").ToString();
          string[] names = Enum.GetNames(fi.ValueType());
          Enum found = null;
          for (int i = 0; i < names.Length; i++)
          {
            string enumName = names[i];
            if (enumName == text)
            {
              found = (Enum)Enum.Parse(fi.ValueType(), enumName);
              break;
            }
          }
          if (found != null)
          {
            foreach (object target in targets)
              SetValue(fi, target, found);
          }
        }
        else if (vt == typeof(string))
        {
          // An EditDefault editor supplies its Value instead of EditValue; null or empty becomes
          // an empty string.
          string text = string.Empty;
          EditDefault editDefault = editor as EditDefault;
          if (editDefault != null)
          {
            text = (editDefault.Value == null || string.IsNullOrEmpty(editDefault.Value.ToString()))
              ? string.Empty
              : editDefault.Value.ToString();
          }
          else
          {
            text = (editor.EditValue == null || string.IsNullOrEmpty(editor.EditValue.ToString()))
              ? string.Empty
              : editor.EditValue.ToString();
          }
          foreach (object target in targets)
            SetValue(fi, target, text);
        }

        // After writing, the grid is renewed and repainted. Each target is then told of the change
        // through IFieldChanged, or through IOnFieldChanged only when it does not implement the
        // first.
        owner.Renew(vScale);
        owner.Refresh();
        foreach (object target in targets)
        {
          IFieldChanged fieldChanged = target as IFieldChanged;
          if (fieldChanged != null)
            fieldChanged.FieldChanged();
          else
          {
            IOnFieldChanged onFieldChanged = target as IOnFieldChanged;
            if (onFieldChanged != null)
              onFieldChanged.OnFieldChanged();
          }
        }
      }

      #region per il grid

      /// <summary>
      /// Aggiorna l'editor con il valore comune degli oggetti selezionati.
      /// </summary>
      internal void RefreshEditor(Dictionary<object, double> vScale, bool onlyIfChanged = false)
      {
        // Builds the value common to all targets; Measure-typed values are compared by their
        // string form. A null on any target gives no common value. On a mismatch, value-type
        // members fall through with null, which shows indeterminate or empty; string and class
        // members show the multiple-values text instead and return.
        double? scale = null;
        int? digits = null;
        object common = null;

        foreach (object target in targets)
        {
          object current = fi.GetMemberValue(target);
          if (current != null)
          {
            if (current.GetType().IsClass)
            {
              if (current.GetType().IsAssignableFrom(typeof(Measure)))
                current = current.ToString();
            }
          }
          if (current == null)
          {
            common = null;
            break;
          }
          if (common == null)
            common = current;
          else if (!Equals(common, current))
          {
            common = null;
            if (fi.ValueType() != typeof(string) && !fi.ValueType().IsClass)
              break;

            editor.Text = multipleValuesText.Translate(false, false, string.Empty);
            return;
          }
        }
        // List members show the list's ToString, which formats the translated "List[{0}]" with
        // count, for example with 3 items.
        if (definition is AutoFieldsControl.ListDefinitionAttribute)
        {
          var list = common as ListBase;
          if (list != null)
          {
            owner.isUpdating = true;
            try { editor.EditValue = list.ToString(); }
            finally { owner.isUpdating = false; }
            return;
          }
        }
        scale = 1.0;
        digits = null;
        if (scaleKey != null && vScale != null)
          scale = (double)Generic.GetValue((object)1.0, scaleKey, vScale, false);
        // The digit count is adjusted from decimals and the scale; only Measure display uses it.
        if (decimals >= 0)
          digits = Generic.AdjustDecimals(decimals, scale.Value, true);

        object display = null;
        Type targetType = fi.ValueType();

        owner.isUpdating = true;
        try
        {
          // With no common value a CheckEdit is put in the grayed indeterminate state, and other
          // editors get DBNull.
          if (common == null)
          {
            CheckEdit check = editor as CheckEdit;
            if (check != null)
            {
              check.Properties.AllowGrayed = true;
              check.CheckState = CheckState.Indeterminate;
            }
            else
              editor.EditValue = DBNull.Value;
          }
          else if (common as bool? != null)
          {
            bool ok = (bool)common;
            CheckEdit check = editor as CheckEdit;
            check.SuspendLayout();
            check.EditValue = ok;
            check.Properties.AllowGrayed = false;
            check.ResumeLayout();
          }
          else if (common as int? != null)
          {
            int intValue = (int)common;
            display = intValue;
          }
          else if (common as float? != null)
          {
            float floatValue = (float)common;
            if (scale.HasValue)
              floatValue = (float)(floatValue * scale.Value);
            editor.EditValue = floatValue;
          }
          else if (common as double? != null)
          {
            double doubleValue = (double)common;
            if (scale.HasValue)
              doubleValue *= scale.Value;
            editor.EditValue = doubleValue;
          }
          else if (targetType == typeof(decimal))
          {
            double decimalValue = (double)(decimal)common;
            if (scale.HasValue)
              decimalValue *= scale.Value;
            owner.isUpdating = true;
            editor.EditValue = decimalValue;
          }
          else if (targetType == typeof(Measure))
          {
            // Measure display reads the first target only, formatted with digits when decimals was
            // set.
            double measureValue = ((Measure)fi.GetMemberValue(targets[0])).Value;
            if (scale.HasValue)
              measureValue *= scale.Value;
            if (!digits.HasValue)
              display = measureValue;
            else
              display = Generic.FormatNumber(measureValue, digits.Value, true);
          }
          else if (targetType == typeof(string) || common as string != null)
          {
            display = common;
            if (display == null)
            {
              if (editor.EditValue != null)
                editor.EditValue = null;
            }
          }
          // With onlyIfChanged, the editor is rewritten only when its text differs, so an
          // unchanged value is not assigned again.
          if (display != null)
          {
            if (!onlyIfChanged || (editor.EditValue == null || display.ToString() != editor.EditValue.ToString()))
              editor.EditValue = display;
          }
        }
        finally { owner.isUpdating = false; }
      }

      /// <summary>
      /// The descriptor name uses the same suffix as the row name in AddFieldRow, which keeps the
      /// grid's row and property paired.
      /// </summary>
      internal PropertyDescriptor CreateDescriptor()
      {
        return new UnboundRow(this, fi.Name + rowNameSuffix, fi.ValueType());
      }

      public override string ToString() { return fi.GetDisplayName(null, false, false); }

      /// <summary>
      /// A failed write shows the innermost exception message on the editor; a successful write
      /// clears any earlier error.
      /// </summary>
      void SetValue(MemberInfo member, object instance, object value)
      {
        try
        {
          member.SetMemberValue(instance, value);
          editor.ErrorText = string.Empty;
        }
        catch (Exception error)
        {
          editor.ErrorText = error.GetBaseException().Message;
        }
      }
      #endregion
    }
    #endregion

    #region control specialize
    /// <summary>
    /// Repository item registered with the DevExpress editor registry under "SpinEdit" from its
    /// static constructor. It carries the scale table, the field and a class path for
    /// CustomSpinEdit.
    /// </summary>
    [UserRepositoryItem("RegisterCustomSpinEdit")]
    private class RepositoryItemCustomSpinEdit : RepositoryItemSpinEdit
    {
      internal string vClassPath;
      internal Field field;
      internal Dictionary<object, double> vScale;
      public static string registeredName;

      static RepositoryItemCustomSpinEdit()
      {
        RegisterCustomSpinEdit();
      }

      public RepositoryItemCustomSpinEdit()
      {
      }

      public override string EditorTypeName { get { return "SpinEdit"; } }

      public static void RegisterCustomSpinEdit()
      {
        Image img = DaltaraResources.cTitleBarSystemMenu;
        EditorRegistrationInfo.Default.Editors.Add(new EditorClassInfo("SpinEdit",
            typeof(CustomSpinEdit),
            typeof(RepositoryItemCustomSpinEdit),
            typeof(BaseSpinEditViewInfo),
            new ButtonEditPainter(), true, img)
        );
      }

      /// <summary>
      /// When the item is copied, the field and the class path come from a source of the same type
      /// inside a BeginUpdate/EndUpdate pair.
      /// </summary>
      public override void Assign(RepositoryItem item)
      {
        BeginUpdate();
        try
        {
          base.Assign(item);
          RepositoryItemCustomSpinEdit source = item as RepositoryItemCustomSpinEdit;
          if (source == null) return;

          vClassPath = source.vClassPath;
          field = source.field;
        }
        finally
        {
          EndUpdate();
        }
      }
    }

    #region edit extension

    /// <summary>
    /// Spin editor whose settings live in RepositoryItemCustomSpinEdit; its static constructor also
    /// registers the editor.
    /// </summary>
    private class CustomSpinEdit : SpinEdit
    {
      static CustomSpinEdit()
      {
        RepositoryItemCustomSpinEdit.RegisterCustomSpinEdit();
      }

      public CustomSpinEdit() { }

      internal CustomSpinEdit(Dictionary<object, double> vScale, Field field, string vClassPath)
      {
        Properties.vScale = vScale;
        Properties.field = field;
        Properties.vClassPath = vClassPath;
      }
      #region implementa i metodi virtuali

      public override string EditorTypeName { get { return "SpinEdit"; } }

      [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
      public new RepositoryItemCustomSpinEdit Properties { get { return base.Properties as RepositoryItemCustomSpinEdit; } }

      private Dictionary<object, double> vScale { get { return Properties.vScale; } }
      private Field field { get { return Properties.field; } }
      private string vClassPath { get { return Properties.vClassPath; } }

      public override object EditValue
      {
        get { return base.EditValue; }
        set
        {
          // A string assigned as the value is converted to double with 0.0 as the fallback; other
          // values pass through unchanged.
          string text = value as string;
          object newValue;
          if (text == null)
            newValue = value;
          else
            newValue = text.ToDouble(0.0);
          base.EditValue = newValue;
        }
      }
      #endregion
    }
    #endregion

    #endregion

    #region classi per proprieta dinamiche

    /// <summary>
    /// Descriptor the grid uses for each field's row. GetValue returns the common value of all
    /// targets, or null if any target is null or they differ. SetValue does nothing, because writes
    /// go through SetCellValueCore and Field.UpdateValue.
    /// </summary>
    public class UnboundRow : PropertyDescriptor
    {
      private Field field;
      private readonly Type unboundType;
      internal UnboundRow(Field field, string name, Type unboundType)
          : base(name, new Attribute[0])
      {
        this.field = field;
        this.unboundType = unboundType;
      }

      protected UnboundRow(string name, Attribute[] attrs) : base(name, attrs) { }
      protected UnboundRow(MemberDescriptor descr) : base(descr) { }
      protected UnboundRow(MemberDescriptor descr, Attribute[] attrs) : base(descr, attrs) { }

      public override string Category { get { return "Dinamically"; } }
      public override bool CanResetValue(object component) { return false; }
      public override Type ComponentType { get { return unboundType; } }
      public override bool IsReadOnly { get { return false; } }
      public override Type PropertyType { get { return unboundType; } }
      /// <summary>
      /// The description is the definition's tooltip, translated, or null when there is no
      /// definition or tooltip.
      /// </summary>
      public override string Description
      {
        get
        {
          var definition = field.definition;
          if (definition == null) return null;
          var tooltip = definition.tooltip;
          if (tooltip == null) return null;
          return tooltip.Translate(false, false, string.Empty);
        }
      }
      public override void ResetValue(object component) { }
      public override object GetValue(object component)
      {
        object common = null;
        foreach (var target in field.targets)
        {
          object current = field.fi.GetMemberValue(target);
          if (current == null) { common = null; break; }
          if (common == null)
            common = current;
          else
            if (!Equals(common, current)) { common = null; break; }
        }
        return common;
      }
      public override void SetValue(object component, object value) { }
      public override bool ShouldSerializeValue(object component) { return false; }
      /// <summary>
      /// A field with a child group exposes one descriptor per child field; otherwise the base
      /// behaviour applies.
      /// </summary>
      public override PropertyDescriptorCollection GetChildProperties(object instance, Attribute[] filter)
      {
        if (field.children == null)
          return base.GetChildProperties(instance, filter);

        List<PropertyDescriptor> descriptors = new List<PropertyDescriptor>();
        foreach (Field item in field.children.fields)
          descriptors.Add(item.CreateDescriptor());
        return new PropertyDescriptorCollection(descriptors.ToArray());
      }
    }

    /// <summary>
    /// Riga di categoria per un elemento di lista, con il pulsante di cancellazione
    /// </summary>
    private class ListItemRow : CategoryRow
    {
      /// <summary>
      /// buttonBounds is written while the header is drawn and read by OnMouseDown for hit testing.
      /// </summary>
      internal ListItem listItem;
      internal Rectangle buttonBounds;

      public ListItemRow(string caption, ListItem item) : base(caption)
      {
        this.listItem = item;
      }
    }
    #endregion

    #region gestione dinamica della grafica
    /// <summary>
    /// Ties a list item to its category row and the fields shown under it. CreateRow gives
    /// deletable items a ListItemRow, which draws a delete button, and keeps the row so OnMouseDown
    /// can find this category again.
    /// </summary>
    internal class ListCategory
    {
      internal CategoryRow row;
      internal ListItem listItem;
      internal List<Field> fields = new List<Field>();

      internal CategoryRow CreateRow()
      {
        if (!listItem.canDelete)
          row = new CategoryRow(listItem.title);
        else
          row = new ListItemRow(listItem.title, listItem);
        return row;
      }
    }
    #endregion

    #region Liste
    /// <summary>
    /// Classe Astratta per la definizione di una lista editabile
    /// </summary>
    public abstract class ListBase
    {
      /// <summary>
      /// Restituisce il titolo della lista
      /// </summary>
      public abstract string title { get; }
      /// <summary>
      /// Restututisce il numero di elementi della lista
      /// </summary>
      public abstract int count { get; }

      /// <summary>
      /// Restutuisce un elemento della lista
      /// </summary>
      public abstract IEnumerable<ListItem> items { get; }

      /// <summary>
      /// By default items can be added and deleted, although Add returns null unless overridden.
      /// </summary>
      public virtual bool canAdd { get { return true; } }
      public virtual bool canDelete { get { return true; } }

      public virtual ListItem Add()
      {
        return null;
      }
      /// <summary>
      /// RefreshEditor shows this text in the list member's editor.
      /// </summary>
      public override string ToString()
      {
        return string.Format("List[{0}]".Translate(false, false, string.Empty), count);
      }
    }
    /// <summary>
    /// Classe che descrive un elemento della lista
    /// </summary>
    public abstract class ListItem
    {
      /// <summary>
      /// Reistituisce l'oggetto della lista
      /// </summary>
      public abstract object item { get; }
      /// <summary>
      /// Restituisce se l'elemento può essere cancellato
      /// </summary>
      public virtual bool canDelete { get { return true; } }
      /// <summary>
      /// Restituisce il titolo dell'elemento
      /// </summary>
      public virtual string title
      {
        // Falls back to a fixed caption when the item is null.
        get
        {
          if (item != null)
            return item.ToString();
          return "Scegli";
        }
      }
      /// <summary>
      /// Deve cancellare l'elemento dalla lista
      /// </summary>
      /// <returns></returns>
      public virtual bool Delete()
      {
        // The default returns false, so OnMouseDown leaves the row in place; an override must
        // return true after removing the item.
        return false;
      }
    }
    #endregion

    #region implementa conversione field-to-string
    /// <summary>
    /// Receives the focused field's name when its row gets focus, and an empty string when
    /// highlights are cleared.
    /// </summary>
    public interface ICanHighlightField { void Highlight(string fieldname); }
    /// <summary>
    /// Only the first selected object receives this call, and only when the changed field has a
    /// name.
    /// </summary>
    public interface IChangeFieldReceiver { void OnChange(AutoPropertiesControl sender, string fieldName); }
    /// <summary>
    /// Interfaccia per l'applicazione dei valori
    /// </summary>
    public interface IChangeReceiver { void OnChange(object sender); }
    public interface IPropertyVisible
    {
      bool PropertyVisible(string name);
    }
    /// <summary>
    /// Delegate types for the events of this control; each receives the control as sender and its
    /// own argument class.
    /// </summary>
    public delegate void OnCustomClickEvent(object sender, OnCustomClickArgs e);
    public delegate void OnDefaultValueEvent(object sender, OnDefaultValueArgs e);
    public delegate void OnInitEvent(object sender, OnInitArgs e);
    public delegate void OnVisibleEvent(object sender, OnVisibleArgs e);
    #endregion
  }
}
