/*
 * Builds and maintains DevExpress grid columns for one object type from the attribute metadata
 * held in vFieldsAttributes, and keeps the grid's behaviour around those columns in step.
 * Init(GridView) applies view options and subscribes cell-style, showing-editor and focused-row
 * handlers unless handlersAttached is already set. It then runs BuildColumns, which saves the
 * editors of the current columns into repositoryItems and starts AddColumns. AddColumns walks the
 * field keys, recursing into expandable members, and creates a string, number, select or check
 * column for each visible definition, reusing saved editors where their key or name matches.
 * Select editors are filled by PopulateSelect, which Refresh runs again later. Optional handlers
 * recompute the column header panel height from each column's measured caption whenever columns,
 * grid size or layout change.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.Skins;
using DevExpress.Utils;
using DevExpress.Utils.Drawing;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Drawing;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;
using Emulator.mem;
using Plot;
using Daltara;
using TeltaZo.UI;

namespace TeltaZo {

    /// <summary>
    /// One instance serves one object type and, after Init, one view. The instance fields below
    /// carry the configuration that Init and AddColumns read. The row-style and showing-editor
    /// handlers are static and touch no instance state, so the same methods can serve any view they
    /// are attached to.
    /// </summary>
    public class GridObjectHelper {

        /// <summary>
        /// Signature for OnFocusedRowChangedHandler. When Init(GridView) raises it, the sender is
        /// this helper rather than the grid view, and the focused row is carried in
        /// FocusedRowChangedArgs.row.
        /// </summary>
        public delegate void FocusedRowChangedHandler(object sender, FocusedRowChangedArgs e);

        private static int reserved;

        private static BindingFlags memberFlags;

        /// <summary>
        /// Built once by the static constructor from looked-up values and kept for the life of the
        /// process; being static readonly, nothing in an instance can replace it.
        /// </summary>
        private static readonly AutoFieldsControl.ClassDefinitionAttribute defaultClassDefinition;

        /// <summary>
        /// Field metadata keyed by string. AddColumns only takes keys that pass its test against
        /// the computed fieldPrefix, and derives the member name it reflects on from the key and
        /// that prefix. While this is null, BuildColumns and AddColumns add no columns at all.
        /// </summary>
        public Dictionary<string, AutoFieldsControl.DataDefinitionAttribute> vFieldsAttributes;

        public Dictionary<string, AutoFieldsControl.ClassDefinitionAttribute> vClassesAttributes;

        /// <summary>
        /// Display-name allow list. When the value read from the set passes its threshold test, a
        /// column is built only if its final display name is in the set, and vReject drops matching
        /// names the same way. The test runs after the prefix stack has been joined onto the name,
        /// so entries have to carry that prefix.
        /// </summary>
        public HashSet<string> vAccept = new HashSet<string>();

        public HashSet<string> vReject = new HashSet<string>();

        /// <summary>
        /// Upper bound of the group index loop in AddColumns: an expandable member is added again
        /// for each index from the loop's start value while the index stays below this count. The
        /// same value also feeds the test that decides whether dotted member names are expanded at
        /// all.
        /// </summary>
        public int expandGrupsCount = BaseLibNet2020.ResourceEditor.NavigateCondition(Defs.Null);

        /// <summary>
        /// Scale factors for number columns. When a number definition yields a scale key, the scale
        /// is looked up here instead of using the definition's own scale, and the spin editor's
        /// limits are multiplied by whichever scale applies.
        /// </summary>
        public Dictionary<object, double> vScale;

        private Type objectType;

        private GridControl gridControl;

        private GridView gridView;

        /// <summary>
        /// Shared by both Init overloads. Each overload assigns it from a looked-up value
        /// immediately before subscribing its handlers; while it still reads false, a further Init
        /// call subscribes again.
        /// </summary>
        private bool handlersAttached;

        private bool canAddValue;

        private bool canDeleteValue;

        private bool hideNewRowValue;

        private string prefixValue;

        private bool ignoreMainClassValue;

        private bool readOnlyValue;

        private bool useNavigatorValue;

        /// <summary>
        /// Editors taken from columns that existed before a rebuild, keyed by column key.
        /// AddColumns looks an editor up first under the new column's key, then under its display
        /// name, and creates a new one only when neither key is present. Nothing in this class
        /// removes entries.
        /// </summary>
        private Dictionary<string, RepositoryItem> repositoryItems = new Dictionary<string, RepositoryItem>();

        public bool canAdd {
            get {
                return canAddValue;
            }
            set {
                canAddValue = value;
            }
        }

        public bool canDelete {
            get {
                return canDeleteValue;
            }
            set {
                canDeleteValue = value;
            }
        }

        public bool hideNewRow {
            get {
                return hideNewRowValue;
            }
            set {
                hideNewRowValue = value;
            }
        }

        public string prefix {
            get {
                return prefixValue;
            }
            set {
                prefixValue = value;
            }
        }

        public bool ignoreMainClass {
            get {
                return ignoreMainClassValue;
            }
            set {
                ignoreMainClassValue = value;
            }
        }

        public bool readOnly {
            get {
                return readOnlyValue;
            }
            set {
                readOnlyValue = value;
            }
        }

        public bool UseNavigator {
            get {
                return useNavigatorValue;
            }
            set {
                useNavigatorValue = value;
            }
        }

        /// <summary>
        /// Only records the type; nothing touches a grid until an Init overload runs. Refresh
        /// tolerates a missing view, but ReadOnly and the auto-height methods use gridView
        /// directly, so Init has to come first.
        /// </summary>
        public GridObjectHelper(Type type) {
            objectType = type;
        }

        /// <summary>
        /// Runs once before first use of the class and fills defaultClassDefinition from a fixed
        /// sequence of looked-up values, some turned into bools by comparing with zero.
        /// </summary>
        static GridObjectHelper() {
            defaultClassDefinition = BaseLibNet2020.WindowSettings.NavigateCondition(null, null, BaseLibNet2020.QueueInfo.NavigateCondition(2928), BaseLibNet2020.QueueInfo.NavigateCondition(2932) != 0, BaseLibNet2020.QueueInfo.NavigateCondition(2936), BaseLibNet2020.QueueInfo.NavigateCondition(2940) != 0, BaseLibNet2020.QueueInfo.NavigateCondition(2944) != 0, BaseLibNet2020.QueueInfo.NavigateCondition(2948) != 0, BaseLibNet2020.QueueInfo.NavigateCondition(2952) != 0, BaseLibNet2020.QueueInfo.NavigateCondition(2956));
        }

        /// <summary>
        /// Finds the first column whose key matches fieldname and writes the given flag to the same
        /// column option that CreateColumn derives from a definition's enabled value. An unknown
        /// name is a silent no-op.
        /// </summary>
        public void ReadOnly(string fieldname, bool @readonly) {
            GridColumn column = ((IEnumerable<GridColumn>)BaseLibNet2020.ToolbarInvoker.NavigateCondition(gridView)).FirstOrDefault(col => BaseLibNet2020.DiskType.NavigateCondition(BaseLibNet2020.PackageList.NavigateCondition(col), fieldname));
            if (column == null) {
                return;
            }
            BaseLibNet2020.ImageEditor.NavigateCondition(BaseLibNet2020.ControlToken.NavigateCondition(column), @readonly);
        }

        /// <summary>
        /// Binds to a grid control rather than a bare view. gridControl is stored before the view
        /// is fetched, so when the grid's view does not come back as a GridView the method returns
        /// with gridControl set but gridView unchanged.
        /// </summary>
        public void Init(GridControl grid) {
            // The type check on objectType and the null test come first, so an unusable type or a
            // null grid leaves every field untouched.
            if (BaseLibNet2020.NetworkInfo.NavigateCondition(objectType, BaseLibNet2020.ProcessResolver.optionsHeader) || grid == null) {
                return;
            }
            gridControl = grid;
            gridView = BaseLibNet2020.TreeNodeEventArgs.NavigateCondition(BaseLibNet2020.DockingPaneDesigner.NavigateCondition(grid));
            if (gridView == null) {
                return;
            }
            // A flag read from this helper is handed to the grid, and the same flag then decides
            // whether five settings on an object reached through the grid are written: two come
            // from this helper's own getters and three from looked-up constants.
            BaseLibNet2020.AssistantEventArgs.NavigateCondition(grid, BaseLibNet2020.ConnectionManager.NavigateCondition(this));
            if (BaseLibNet2020.ConnectionManager.NavigateCondition(this)) {
                BaseLibNet2020.TextFileLayout.NavigateCondition(BaseLibNet2020.DatabaseTree.NavigateCondition(BaseLibNet2020.SymbolLayout.NavigateCondition(BaseLibNet2020.DirectoryEventArgs.NavigateCondition(grid))), BaseLibNet2020.TreeNodeManager.NavigateCondition(this));
                BaseLibNet2020.TextFileLayout.NavigateCondition(BaseLibNet2020.RegistryLoader.NavigateCondition(BaseLibNet2020.SymbolLayout.NavigateCondition(BaseLibNet2020.DirectoryEventArgs.NavigateCondition(grid))), BaseLibNet2020.BuilderLoader.NavigateCondition(this));
                BaseLibNet2020.TextFileLayout.NavigateCondition(BaseLibNet2020.QueueManager.NavigateCondition(BaseLibNet2020.SymbolLayout.NavigateCondition(BaseLibNet2020.DirectoryEventArgs.NavigateCondition(grid))), BaseLibNet2020.QueueInfo.NavigateCondition(2480) != 0);
                BaseLibNet2020.TextFileLayout.NavigateCondition(BaseLibNet2020.PageEditor.NavigateCondition(BaseLibNet2020.SymbolLayout.NavigateCondition(BaseLibNet2020.DirectoryEventArgs.NavigateCondition(grid))), BaseLibNet2020.QueueInfo.NavigateCondition(2484) != 0);
                BaseLibNet2020.TextFileLayout.NavigateCondition(BaseLibNet2020.OutlineProvider.NavigateCondition(BaseLibNet2020.SymbolLayout.NavigateCondition(BaseLibNet2020.DirectoryEventArgs.NavigateCondition(grid))), BaseLibNet2020.QueueInfo.NavigateCondition(2488) != 0);
            }
            // Handlers are attached only while handlersAttached reads false; the flag is written
            // before subscribing, so a handler that calls Init again sees the new value.
            if (!handlersAttached) {
                handlersAttached = BaseLibNet2020.QueueInfo.NavigateCondition(2492) != 0;
                // The click handler ignores the click unless the view the grid currently reports
                // is the one bound here, so a grid that switches between views only reacts for
                // this one. For the single button kind it matches, it makes two calls on gridView
                // and then writes a flag back into the event args.
                BaseLibNet2020.AspectEventArgs.NavigateCondition(BaseLibNet2020.DirectoryEventArgs.NavigateCondition(grid), new NavigatorButtonClickEventHandler((sender, e) => {
                    if (BaseLibNet2020.EditorQueue.NavigateCondition(grid) != gridView) {
                        return;
                    }
                    if ((int)BaseLibNet2020.ImageSite.NavigateCondition(BaseLibNet2020.ActionList.NavigateCondition(e)) == BaseLibNet2020.QueueInfo.NavigateCondition(11948)) {
                        BaseLibNet2020.OutlineConverter.NavigateCondition(gridView);
                        BaseLibNet2020.Solution.NavigateCondition(gridView);
                        BaseLibNet2020.SelectionTable.NavigateCondition(e, BaseLibNet2020.QueueInfo.NavigateCondition(11952) != 0);
                    }
                }));
                // OnGridRowCellStyle is static, so the subscription captures no helper instance
                // and the same method can be attached to several grids.
                BaseLibNet2020.FunctionSite.NavigateCondition(gridView, new RowCellStyleEventHandler(OnGridRowCellStyle));
            }
            // Columns are renumbered in collection order: each gets the current counter value,
            // then the counter advances by a fixed step. With start s and step d, the third column
            // receives s + 2d.
            BaseLibNet2020.AssistantType.NavigateCondition(this, gridView);
            int visibleIndex = BaseLibNet2020.QueueInfo.NavigateCondition(2496);
            foreach (GridColumn column in BaseLibNet2020.ToolbarInvoker.NavigateCondition(gridView)) {
                BaseLibNet2020.GroupService.NavigateCondition(column, visibleIndex);
                visibleIndex += BaseLibNet2020.QueueInfo.NavigateCondition(2500);
            }
        }

        /// <summary>
        /// Configures a view directly and builds its columns. The order is fixed: options first,
        /// then handlers, then BuildColumns, then a final call on this helper once all columns
        /// exist.
        /// </summary>
        public void Init(GridView view) {
            // Same guard as the GridControl overload: an unusable type or a null view returns
            // before gridView is replaced.
            if (BaseLibNet2020.NetworkInfo.NavigateCondition(objectType, BaseLibNet2020.ProcessResolver.optionsHeader) || view == null) {
                return;
            }
            gridView = view;
            BaseLibNet2020.PageScope.NavigateCondition(BaseLibNet2020.RegistryResolver.NavigateCondition(view), BaseLibNet2020.QueueInfo.NavigateCondition(2504) != 0);
            BaseLibNet2020.BookmarkTable.NavigateCondition(BaseLibNet2020.RegistryResolver.NavigateCondition(view), BaseLibNet2020.QueueInfo.NavigateCondition(2508) != 0);
            BaseLibNet2020.GroupSettings.NavigateCondition(BaseLibNet2020.RegistryResolver.NavigateCondition(view), BaseLibNet2020.QueueInfo.NavigateCondition(2512) != 0);
            BaseLibNet2020.OutlineSerializer.NavigateCondition(BaseLibNet2020.RegistryResolver.NavigateCondition(view), BaseLibNet2020.QueueInfo.NavigateCondition(2516) != 0);
            BaseLibNet2020.BookmarkScope.NavigateCondition(BaseLibNet2020.PluginSerializer.NavigateCondition(view), BaseLibNet2020.QueueInfo.NavigateCondition(2520) != 0);
            GridOptionsView optionsView = BaseLibNet2020.PartitionService.NavigateCondition(view);
            // Picks one of two looked-up positions for the new-item row: the second when the first
            // helper getter reads true and the second getter reads false, the first in every other
            // case. The chosen int is cast to NewItemRowPosition.
            int newItemRowPosition = BaseLibNet2020.TreeNodeManager.NavigateCondition(this) && !BaseLibNet2020.XmlFileTree.NavigateCondition(this) ? BaseLibNet2020.QueueInfo.NavigateCondition(2528) : BaseLibNet2020.QueueInfo.NavigateCondition(2524);
            BaseLibNet2020.FunctionScope.NavigateCondition(optionsView, (NewItemRowPosition)newItemRowPosition);
            BaseLibNet2020.SelectionContext.NavigateCondition(BaseLibNet2020.PartitionService.NavigateCondition(view), BaseLibNet2020.QueueInfo.NavigateCondition(2532) != 0);
            // Each DefaultBoolean here is chosen by a helper getter between two looked-up values
            // before the cast.
            BaseLibNet2020.MenuItemInfo.NavigateCondition(BaseLibNet2020.ConfigLayout.NavigateCondition(view), (DefaultBoolean)(BaseLibNet2020.TreeNodeManager.NavigateCondition(this) ? BaseLibNet2020.QueueInfo.NavigateCondition(2540) : BaseLibNet2020.QueueInfo.NavigateCondition(2536)));
            BaseLibNet2020.PcitureResolver.NavigateCondition(BaseLibNet2020.ConfigLayout.NavigateCondition(view), (DefaultBoolean)(BaseLibNet2020.BuilderLoader.NavigateCondition(this) ? BaseLibNet2020.QueueInfo.NavigateCondition(2548) : BaseLibNet2020.QueueInfo.NavigateCondition(2544)));
            BaseLibNet2020.ConfigService.NavigateCondition(BaseLibNet2020.ConfigLayout.NavigateCondition(view), BaseLibNet2020.DialogInvoker.NavigateCondition(this));
            // (flag ? 1 : 0) == constant turns the helper flag into a bool that is either the flag
            // itself or its negation, depending on the looked-up constant; the next line applies
            // the same pattern to another option.
            BaseLibNet2020.FormProvider.NavigateCondition(BaseLibNet2020.ConfigLayout.NavigateCondition(view), (BaseLibNet2020.DialogInvoker.NavigateCondition(this) ? 1 : 0) == BaseLibNet2020.QueueInfo.NavigateCondition(2552));
            BaseLibNet2020.GroupTable.NavigateCondition(BaseLibNet2020.StoreList.NavigateCondition(view), (BaseLibNet2020.DialogInvoker.NavigateCondition(this) ? 1 : 0) == BaseLibNet2020.QueueInfo.NavigateCondition(2556));
            BaseLibNet2020.Device.NavigateCondition(BaseLibNet2020.PartitionService.NavigateCondition(view), BaseLibNet2020.QueueInfo.NavigateCondition(2560) != 0);
            BaseLibNet2020.ComponentSet.NavigateCondition(BaseLibNet2020.DialogSettings.NavigateCondition(view), BaseLibNet2020.QueueInfo.NavigateCondition(2564) != 0);
            BaseLibNet2020.MemoryToken.NavigateCondition(BaseLibNet2020.DialogSettings.NavigateCondition(view), BaseLibNet2020.QueueInfo.NavigateCondition(2568) != 0);
            BaseLibNet2020.NodeTree.NavigateCondition(BaseLibNet2020.DialogSettings.NavigateCondition(view), (DefaultBoolean)BaseLibNet2020.QueueInfo.NavigateCondition(2572));
            BaseLibNet2020.EditorHelper.NavigateCondition(BaseLibNet2020.PartitionService.NavigateCondition(view), (DefaultBoolean)BaseLibNet2020.QueueInfo.NavigateCondition(2576));
            // Same once-only pattern as the GridControl overload, but the handlers are attached to
            // the view itself rather than to the grid's navigator.
            if (!handlersAttached) {
                handlersAttached = BaseLibNet2020.QueueInfo.NavigateCondition(2580) != 0;
                BaseLibNet2020.FunctionSite.NavigateCondition(view, new RowCellStyleEventHandler(OnViewRowCellStyle));
                BaseLibNet2020.DiskStack.NavigateCondition(view, new CancelEventHandler(OnViewShowingEditor));
                // The event is copied into a local before the null test, so a subscriber removed
                // between test and call cannot turn the invocation into a null call. The row is
                // read from the view at the moment the focus changes, not taken from the event
                // args.
                BaseLibNet2020.EditorList.NavigateCondition(view, new FocusedRowChangedEventHandler((sender, e) => {
                    FocusedRowChangedHandler handler = OnFocusedRowChangedHandler;
                    if (handler == null) {
                        return;
                    }
                    FocusedRowChangedArgs args = BaseLibNet2020.PackageQueue.NavigateCondition();
                    args.row = BaseLibNet2020.AddinInfo.NavigateCondition(view);
                    BaseLibNet2020.ReferenceFactory.NavigateCondition(handler, this, args);
                }));
            }
            // BuildColumns reads gridView, which this overload has just set, and the call after it
            // runs only once every column exists.
            BuildColumns();
            BaseLibNet2020.AssemblyType.NavigateCondition(this);
        }

        /// <summary>
        /// Re-runs select population for columns that already exist, so lists can be refreshed
        /// without rebuilding columns. It does nothing when no view is bound yet.
        /// </summary>
        public void Refresh() {
            if (gridView == null) {
                return;
            }
            foreach (GridColumn column in BaseLibNet2020.ToolbarInvoker.NavigateCondition(gridView)) {
                // Only columns whose editor yields an image combo box are touched. The object
                // stored on the column is cast with as, so anything that is not a
                // SelectDefinitionAttribute arrives as null and PopulateSelect falls back to the
                // member's own attribute.
                RepositoryItemImageComboBox comboBox = BaseLibNet2020.VectorSite.NavigateCondition(BaseLibNet2020.BookmarkStream.NavigateCondition(column));
                if (comboBox != null) {
                    PopulateSelect(BaseLibNet2020.PageEventArgs.NavigateCondition(column) as AutoFieldsControl.SelectDefinitionAttribute, comboBox);
                }
            }
            // After the lists are refilled, the view gets the same call that the navigator handler
            // makes as its second step.
            BaseLibNet2020.Solution.NavigateCondition(gridView);
        }

        public event AutoFieldsControl.OnPopulateSelectEvent OnPopulateSelect;

        public event OnDefaultValueEvent OnDefaultValue;

        /// <summary>
        /// Rebuilds the column set from vFieldsAttributes. Editors on the current columns are saved
        /// first, the column collection is handed to a call, and then AddColumns adds new columns
        /// starting from objectType with fresh stacks.
        /// </summary>
        private void BuildColumns() {
            if (vFieldsAttributes == null) {
                return;
            }
            // Only columns whose key passes the string check and that carry an editor are
            // recorded, under that key; a later column with the same key overwrites the earlier
            // entry.
            foreach (GridColumn column in BaseLibNet2020.ToolbarInvoker.NavigateCondition(gridView)) {
                if (!BaseLibNet2020.AddinHelper.NavigateCondition(BaseLibNet2020.PackageList.NavigateCondition(column))) {
                    if (BaseLibNet2020.BookmarkStream.NavigateCondition(column) != null) {
                        BaseLibNet2020.PageQueue.NavigateCondition(repositoryItems, BaseLibNet2020.PackageList.NavigateCondition(column), BaseLibNet2020.BookmarkStream.NavigateCondition(column));
                    }
                }
            }
            // Runs after the editors are saved, so any editor belonging to a column that the
            // rebuild drops can still be reused through repositoryItems.
            BaseLibNet2020.ReferenceSite.NavigateCondition(BaseLibNet2020.ToolbarInvoker.NavigateCondition(gridView));
            Stack<string> prefixStack = BaseLibNet2020.VectorStream.NavigateCondition();
            // When objectType carries a class definition that asks to be used as a name prefix,
            // and the helper flag does not rule it out, its name becomes the first entry on
            // prefixStack. That entry then both narrows the field keys AddColumns accepts and
            // prefixes every display name that does not opt out.
            if (ReflectUti.HasAttribute<AutoFieldsControl.ClassDefinitionAttribute>(objectType)) {
                AutoFieldsControl.ClassDefinitionAttribute classDefinition = ReflectUti.Attribute<AutoFieldsControl.ClassDefinitionAttribute>(objectType);
                if (!BaseLibNet2020.PcitureDictionary.NavigateCondition(this) && classDefinition.useAsNamePrefix) {
                    BaseLibNet2020.LineLoader.NavigateCondition(prefixStack, classDefinition.name);
                }
            }
            // classStack starts fresh and is passed through every recursive AddColumns call;
            // nothing in this class adds to it.
            Stack<AutoFieldsControl.ClassDefinitionAttribute> classStack = BaseLibNet2020.ServerEditor.NavigateCondition();
            // The top-level call passes a looked-up index instead of the default int.MaxValue.
            // TreeNodeResolver on that index decides whether dotted names are expanded into groups
            // here and, negated, whether number columns get per-index keys and captions.
            AddColumns(objectType, classStack, prefixStack, BaseLibNet2020.QueueInfo.NavigateCondition(2584));
        }

        /// <summary>
        /// Creates an unattached column with header appearance, caption, tooltip and editability
        /// taken from the definition. It returns null when the label fails its check, and every
        /// caller skips the definition in that case.
        /// </summary>
        private GridColumn CreateColumn(AutoFieldsControl.DataDefinitionAttribute definition) {
            if (BaseLibNet2020.AddinHelper.NavigateCondition(definition.label)) {
                return null;
            }
            GridColumn column = BaseLibNet2020.DeploymentService.NavigateCondition();
            // Header word wrap and horizontal and vertical alignment are set from looked-up values
            // cast to their DevExpress enums; the next line sets one more header option flag.
            BaseLibNet2020.SolutionContext.NavigateCondition(BaseLibNet2020.MenuSerializer.NavigateCondition(BaseLibNet2020.GroupList.NavigateCondition(column)), (WordWrap)BaseLibNet2020.QueueInfo.NavigateCondition(2588));
            BaseLibNet2020.NodeConverter.NavigateCondition(BaseLibNet2020.MenuSerializer.NavigateCondition(BaseLibNet2020.GroupList.NavigateCondition(column)), (HorzAlignment)BaseLibNet2020.QueueInfo.NavigateCondition(2592));
            BaseLibNet2020.PcitureInfo.NavigateCondition(BaseLibNet2020.MenuSerializer.NavigateCondition(BaseLibNet2020.GroupList.NavigateCondition(column)), (VertAlignment)BaseLibNet2020.QueueInfo.NavigateCondition(2596));
            BaseLibNet2020.DeploymentManager.NavigateCondition(BaseLibNet2020.ActivityStream.NavigateCondition(BaseLibNet2020.GroupList.NavigateCondition(column)), BaseLibNet2020.QueueInfo.NavigateCondition(2600) != 0);
            // The caption is produced from the label by a call that also takes two looked-up flags
            // and a fixed fallback value.
            BaseLibNet2020.DialogConverter.NavigateCondition(column, BaseLibNet2020.StubLoader.NavigateCondition(definition.label, BaseLibNet2020.QueueInfo.NavigateCondition(2604) != 0, BaseLibNet2020.QueueInfo.NavigateCondition(2608) != 0, BaseLibNet2020.RegistryTree.optionsHeader));
            AutoFieldsControl.NumberDefinitionAttribute numberDefinition = definition as AutoFieldsControl.NumberDefinitionAttribute;
            if (numberDefinition != null) {
                // A number definition with a measure unit whose unitTarget matches a looked-up
                // target gets the unit joined to its caption with a fixed separator; other targets
                // leave the caption as it is.
                if (!BaseLibNet2020.AddinHelper.NavigateCondition(numberDefinition.measureUnit) && (int)numberDefinition.unitTarget == BaseLibNet2020.QueueInfo.NavigateCondition(2612)) {
                    BaseLibNet2020.DialogConverter.NavigateCondition(column, BaseLibNet2020.MenuItemStack.NavigateCondition(BaseLibNet2020.FunctionManager.NavigateCondition(column), BaseLibNet2020.PartitionType.NavigateCondition(1790), numberDefinition.measureUnit));
                }
            }
            // The value set on the column above is read back and passed to SelectionLoader, the
            // same call AddColumns later uses with the definition's own tooltip, which replaces
            // this default.
            BaseLibNet2020.SelectionLoader.NavigateCondition(column, BaseLibNet2020.FunctionManager.NavigateCondition(column));
            // The column option that ReadOnly writes is set here from definition.enabled, either
            // as the flag or its negation depending on the looked-up constant.
            BaseLibNet2020.ImageEditor.NavigateCondition(BaseLibNet2020.ControlToken.NavigateCondition(column), (definition.enabled ? 1 : 0) == BaseLibNet2020.QueueInfo.NavigateCondition(2616));
            return column;
        }

        /// <summary>
        /// Adds columns for the members of type whose metadata keys fall under the current prefix,
        /// recursing into members marked BindingExpandableAttribute. prefixStack holds the names of
        /// the enclosing groups and shapes both key matching and display names; index is
        /// int.MaxValue unless the caller passes one.
        /// </summary>
        private void AddColumns(Type type, Stack<AutoFieldsControl.ClassDefinitionAttribute> classStack, Stack<string> prefixStack, int index = int.MaxValue) {
            // Stops at once when the type fails the same check that guards the Init overloads;
            // this also ends recursion into such group types.
            if (BaseLibNet2020.NetworkInfo.NavigateCondition(type, BaseLibNet2020.ProcessResolver.optionsHeader)) {
                return;
            }
            // Nothing is added unless the helper's string passes its check and metadata exists.
            if (!BaseLibNet2020.AddinHelper.NavigateCondition(BaseLibNet2020.PluginToken.NavigateCondition(this)) && vFieldsAttributes != null) {
                // The key prefix is the helper's string alone when prefixStack is empty, or that
                // string joined with the stacked group names through a fixed separator; a final
                // call then combines the result with the same separator.
                string fieldPrefix = BaseLibNet2020.WindowInfo.NavigateCondition(BaseLibNet2020.StreamLoader.NavigateCondition(prefixStack) == 0 ? BaseLibNet2020.PluginToken.NavigateCondition(this) : BaseLibNet2020.MenuItemStack.NavigateCondition(BaseLibNet2020.PluginToken.NavigateCondition(this), BaseLibNet2020.PartitionType.NavigateCondition(538), BaseLibNet2020.SymbolManager.NavigateCondition(prefixStack)), BaseLibNet2020.PartitionType.NavigateCondition(538));
                // Local to this call, so each recursion level keeps its own record of which group
                // names it has handled.
                HashSet<string> expandedGroups = BaseLibNet2020.MenuSet.NavigateCondition();
                // Where is lazy, so keys are tested while the loop runs; the loop and the
                // recursive calls only read vFieldsAttributes, so the enumeration is not
                // disturbed.
                IEnumerable<string> keys = ((IEnumerable<string>)BaseLibNet2020.ToolbarConverter.NavigateCondition(vFieldsAttributes)).Where(key => BaseLibNet2020.PackageHelper.NavigateCondition(key, fieldPrefix));
                foreach (string key in keys) {
                    string memberName = BaseLibNet2020.ProcessScope.NavigateCondition(key, BaseLibNet2020.ProcessDictionary.NavigateCondition(fieldPrefix));
                    // Group expansion only happens when expandGrupsCount passes its threshold test
                    // and index passes the same test that, negated, triggers per-index renaming of
                    // number columns further down.
                    if (BaseLibNet2020.ConnectionQueue.NavigateCondition(expandGrupsCount, BaseLibNet2020.QueueInfo.NavigateCondition(2620)) > BaseLibNet2020.QueueInfo.NavigateCondition(2624)) {
                        if (BaseLibNet2020.TreeNodeResolver.NavigateCondition(index)) {
                            // The member name is searched for a separator character; when it is
                            // not found at or after the threshold position, the key falls through
                            // to normal column building.
                            int separator = BaseLibNet2020.StoreDesigner.NavigateCondition(memberName, (char)BaseLibNet2020.QueueInfo.NavigateCondition(2628));
                            if (separator >= BaseLibNet2020.QueueInfo.NavigateCondition(2632)) {
                                string groupName = BaseLibNet2020.ContextTable.NavigateCondition(memberName, BaseLibNet2020.QueueInfo.NavigateCondition(2636), separator);
                                // Only the first key of a group triggers expansion; later keys of
                                // the same group are skipped here, because the recursive calls
                                // already produce their columns from the group type's own keys.
                                if (BaseLibNet2020.StreamList.NavigateCondition(expandedGroups, groupName)) {
                                    continue;
                                }
                                BaseLibNet2020.OutlineDictionary.NavigateCondition(expandedGroups, groupName);
                                // The group part of the name is looked up on type by reflection
                                // with looked-up binding flags; if the member is missing or lacks
                                // BindingExpandableAttribute, the key is dropped and no column is
                                // built for it.
                                MemberInfo groupMember = BaseLibNet2020.MenuItemTable.NavigateCondition(type, groupName, (BindingFlags)BaseLibNet2020.QueueInfo.NavigateCondition(2640));
                                if (groupMember == null || ReflectUti.Attribute<BindingExpandableAttribute>(groupMember) == null) {
                                    continue;
                                }
                                // The type to recurse into is derived from the group member's type
                                // through a call that also takes a fixed string.
                                Type groupType = BaseLibNet2020.Project.NavigateCondition(BaseLibNet2020.DockingPaneOptions.NavigateCondition(BaseLibNet2020.Package.NavigateCondition(groupMember), BaseLibNet2020.PartitionType.NavigateCondition(480)));
                                // The group name is added to prefixStack before recursion and the
                                // call after the loop is its counterpart on the stack, so nested
                                // calls see one extra prefix while they run.
                                BaseLibNet2020.LineLoader.NavigateCondition(prefixStack, groupName);
                                // One recursive pass per index, starting at a looked-up value and
                                // advancing by a fixed step while below expandGrupsCount. Each
                                // pass builds a full set of the group's columns with that index,
                                // which the number branch uses for distinct keys and captions.
                                for (int groupIndex = BaseLibNet2020.QueueInfo.NavigateCondition(2644); groupIndex < expandGrupsCount; groupIndex += BaseLibNet2020.QueueInfo.NavigateCondition(2648)) {
                                    AddColumns(groupType, classStack, prefixStack, groupIndex);
                                }
                                BaseLibNet2020.FunctionSet.NavigateCondition(prefixStack);
                                continue;
                            }
                        }
                    }
                    // The indexer-style call expects the key to exist, which holds because the key
                    // comes from the same dictionary.
                    AutoFieldsControl.DataDefinitionAttribute definition = BaseLibNet2020.VectorResolver.NavigateCondition(vFieldsAttributes, key);
                    MemberInfo member = BaseLibNet2020.MenuItemTable.NavigateCondition(type, memberName, (BindingFlags)BaseLibNet2020.QueueInfo.NavigateCondition(2652));
                    // A column is built when the definition is a dummy or the member passes its
                    // check, so dummy definitions produce columns even for names that have no
                    // member on the type.
                    if (definition.isDummy || !BaseLibNet2020.ImageInvoker.NavigateCondition(member, BaseLibNet2020.DeviceHelper.optionsHeader)) {
                        // The four typed branches below are separate ifs rather than else-ifs, and
                        // each repeats the same naming, filtering and editor-reuse steps; the
                        // check branch writes its filter inverted but with the same meaning.
                        AutoFieldsControl.StringDefinitionAttribute stringDefinition = definition as AutoFieldsControl.StringDefinitionAttribute;
                        if (stringDefinition != null && stringDefinition.visible) {
                            // The display name is the definition's own name when set, otherwise
                            // one produced from the member, or a fixed fallback when there is no
                            // member.
                            string name = stringDefinition.name ?? (member != null ? BaseLibNet2020.NodeTable.NavigateCondition(member, null, BaseLibNet2020.QueueInfo.NavigateCondition(2656) != 0, BaseLibNet2020.QueueInfo.NavigateCondition(2660) != 0) : BaseLibNet2020.RegistryTree.optionsHeader);
                            // When prefixStack passes its threshold test, the stacked group names
                            // are joined onto the name with the fixed separator, unless the
                            // definition sets noPrefixName.
                            if (BaseLibNet2020.StreamLoader.NavigateCondition(prefixStack) > BaseLibNet2020.QueueInfo.NavigateCondition(2664) && !stringDefinition.noPrefixName) {
                                name = BaseLibNet2020.MenuItemStack.NavigateCondition(BaseLibNet2020.SymbolManager.NavigateCondition(prefixStack), BaseLibNet2020.PartitionType.NavigateCondition(538), name);
                            }
                            // Skips the definition when the accept list is active and lacks the
                            // name, or the reject list is active and holds it.
                            if (BaseLibNet2020.XmlFileAttribute.NavigateCondition(vAccept) > BaseLibNet2020.QueueInfo.NavigateCondition(2668) && !BaseLibNet2020.StreamList.NavigateCondition(vAccept, name) || BaseLibNet2020.XmlFileAttribute.NavigateCondition(vReject) > BaseLibNet2020.QueueInfo.NavigateCondition(2672) && BaseLibNet2020.StreamList.NavigateCondition(vReject, name)) {
                                continue;
                            }
                            GridColumn column = CreateColumn(stringDefinition);
                            if (column == null) {
                                continue;
                            }
                            // The column key becomes the member name relative to the current type,
                            // not the full metadata key.
                            BaseLibNet2020.PaneProvider.NavigateCondition(column, memberName);
                            BaseLibNet2020.SelectionLoader.NavigateCondition(column, BaseLibNet2020.StubLoader.NavigateCondition(stringDefinition.tooltip, BaseLibNet2020.QueueInfo.NavigateCondition(2676) != 0, BaseLibNet2020.QueueInfo.NavigateCondition(2680) != 0, BaseLibNet2020.RegistryTree.optionsHeader));
                            RepositoryItem existingItem = BaseLibNet2020.OptionsHelper.optionsHeader;
                            // The saved editor is looked up under the column key first and under
                            // the display name second.
                            if (BaseLibNet2020.DiskAttribute.NavigateCondition(repositoryItems, BaseLibNet2020.PackageList.NavigateCondition(column))) {
                                existingItem = BaseLibNet2020.ReferenceSerializer.NavigateCondition(repositoryItems, BaseLibNet2020.PackageList.NavigateCondition(column));
                            } else if (BaseLibNet2020.DiskAttribute.NavigateCondition(repositoryItems, name)) {
                                existingItem = BaseLibNet2020.ReferenceSerializer.NavigateCondition(repositoryItems, name);
                            }
                            // A new editor is created only when no saved editor matched.
                            RepositoryItem editor = existingItem ?? BaseLibNet2020.GroupResolver.NavigateCondition();
                            // A length limit is applied only when maxLength passes its threshold
                            // and the editor casts to a text editor; a reused editor of another
                            // kind keeps no limit.
                            if (stringDefinition.maxLength > BaseLibNet2020.QueueInfo.NavigateCondition(2684)) {
                                RepositoryItemTextEdit textEdit = BaseLibNet2020.DatabaseSerializer.NavigateCondition(editor);
                                if (textEdit != null) {
                                    BaseLibNet2020.FileToken.NavigateCondition(textEdit, stringDefinition.maxLength);
                                }
                            }
                            // The definition's enabled value goes to the editor here, in addition
                            // to the column option CreateColumn already set from it.
                            BaseLibNet2020.QueueList.NavigateCondition(editor, stringDefinition.enabled);
                            BaseLibNet2020.MenuItemSettings.NavigateCondition(column, editor);
                            // The definition itself is stored on the column; Refresh later reads
                            // an object back from each combo-box column and casts it to
                            // SelectDefinitionAttribute.
                            BaseLibNet2020.ToolbarType.NavigateCondition(column, stringDefinition.columnSize);
                            BaseLibNet2020.ProjectSettings.NavigateCondition(column, stringDefinition);
                            BaseLibNet2020.OutlineResolver.NavigateCondition(column, BaseLibNet2020.QueueInfo.NavigateCondition(2688) != 0);
                            // The definition's index goes through the same call that
                            // Init(GridControl) uses for its running counter.
                            BaseLibNet2020.GroupService.NavigateCondition(column, stringDefinition.index);
                            BaseLibNet2020.EditorScope.NavigateCondition(BaseLibNet2020.ToolbarInvoker.NavigateCondition(gridView), column);
                        }
                        AutoFieldsControl.NumberDefinitionAttribute numberDefinition = definition as AutoFieldsControl.NumberDefinitionAttribute;
                        if (numberDefinition != null && numberDefinition.visible) {
                            string name = numberDefinition.name ?? (member != null ? BaseLibNet2020.NodeTable.NavigateCondition(member, null, BaseLibNet2020.QueueInfo.NavigateCondition(2692) != 0, BaseLibNet2020.QueueInfo.NavigateCondition(2696) != 0) : BaseLibNet2020.RegistryTree.optionsHeader);
                            if (BaseLibNet2020.StreamLoader.NavigateCondition(prefixStack) > BaseLibNet2020.QueueInfo.NavigateCondition(2700) && !numberDefinition.noPrefixName) {
                                name = BaseLibNet2020.MenuItemStack.NavigateCondition(BaseLibNet2020.SymbolManager.NavigateCondition(prefixStack), BaseLibNet2020.PartitionType.NavigateCondition(538), name);
                            }
                            if (BaseLibNet2020.XmlFileAttribute.NavigateCondition(vAccept) > BaseLibNet2020.QueueInfo.NavigateCondition(2704) && !BaseLibNet2020.StreamList.NavigateCondition(vAccept, name) || BaseLibNet2020.XmlFileAttribute.NavigateCondition(vReject) > BaseLibNet2020.QueueInfo.NavigateCondition(2708) && BaseLibNet2020.StreamList.NavigateCondition(vReject, name)) {
                                continue;
                            }
                            GridColumn column = CreateColumn(numberDefinition);
                            if (column == null) {
                                continue;
                            }
                            BaseLibNet2020.PaneProvider.NavigateCondition(column, memberName);
                            // For an indexed pass, the column key is rebuilt from a format string,
                            // the joined prefixes, the current key and index plus an offset, and
                            // the caption is extended with the same offset index. This keeps the
                            // column keys of repeated group copies distinct.
                            if (!BaseLibNet2020.TreeNodeResolver.NavigateCondition(index)) {
                                BaseLibNet2020.PaneProvider.NavigateCondition(column, BaseLibNet2020.ConfigResolver.NavigateCondition(BaseLibNet2020.PartitionType.NavigateCondition(1793), BaseLibNet2020.SymbolManager.NavigateCondition(prefixStack), BaseLibNet2020.PackageList.NavigateCondition(column), index + BaseLibNet2020.QueueInfo.NavigateCondition(2712)));
                                BaseLibNet2020.DialogConverter.NavigateCondition(column, BaseLibNet2020.ToolboxDesigner.NavigateCondition(BaseLibNet2020.FunctionManager.NavigateCondition(column), index + BaseLibNet2020.QueueInfo.NavigateCondition(2716)));
                            }
                            BaseLibNet2020.SelectionLoader.NavigateCondition(column, BaseLibNet2020.StubLoader.NavigateCondition(numberDefinition.tooltip, BaseLibNet2020.QueueInfo.NavigateCondition(2720) != 0, BaseLibNet2020.QueueInfo.NavigateCondition(2724) != 0, BaseLibNet2020.RegistryTree.optionsHeader));
                            // Columns whose key matches the string constant tested here get no
                            // editor at all; the static cell-style and showing-editor handlers
                            // compare column keys with the same constant.
                            if (BaseLibNet2020.ToolboxOptions.NavigateCondition(BaseLibNet2020.PackageList.NavigateCondition(column), BaseLibNet2020.PartitionType.NavigateCondition(1814))) {
                                RepositoryItem existingItem = BaseLibNet2020.OptionsHelper.optionsHeader;
                                if (BaseLibNet2020.DiskAttribute.NavigateCondition(repositoryItems, BaseLibNet2020.PackageList.NavigateCondition(column))) {
                                    existingItem = BaseLibNet2020.ReferenceSerializer.NavigateCondition(repositoryItems, BaseLibNet2020.PackageList.NavigateCondition(column));
                                } else if (BaseLibNet2020.DiskAttribute.NavigateCondition(repositoryItems, name)) {
                                    existingItem = BaseLibNet2020.ReferenceSerializer.NavigateCondition(repositoryItems, name);
                                }
                                RepositoryItem editor = existingItem ?? BaseLibNet2020.MethodSet.NavigateCondition();
                                RepositoryItemSpinEdit spinEdit = BaseLibNet2020.DriveToken.NavigateCondition(editor);
                                if (spinEdit != null) {
                                    // When the definition yields a scale key, the factor comes
                                    // from vScale; otherwise the definition's own scale applies.
                                    double scale = BaseLibNet2020.ToolboxEditor.NavigateCondition(numberDefinition) != null ? BaseLibNet2020.ConnectionStream.NavigateCondition(BaseLibNet2020.ToolboxEditor.NavigateCondition(numberDefinition), vScale) : numberDefinition.scale;
                                    // Decimal places are computed from either a default, when the
                                    // definition's value fails the check, or the definition's own
                                    // decimals, together with the scale.
                                    int decimals = BaseLibNet2020.NetworkProvider.NavigateCondition(BaseLibNet2020.TreeNodeResolver.NavigateCondition(numberDefinition.decimals) ? BaseLibNet2020.QueueInfo.NavigateCondition(2728) : numberDefinition.decimals, scale, BaseLibNet2020.QueueInfo.NavigateCondition(2732) != 0);
                                    // The increment is built from a constant and the negated
                                    // decimal count, so it changes with the number of decimals.
                                    BaseLibNet2020.StoreDictionary.NavigateCondition(spinEdit, BaseLibNet2020.XmlFileToken.NavigateCondition(BaseLibNet2020.CommandHelper.NavigateCondition(BaseLibNet2020.QueueInfo.uc(2736), -decimals)));
                                    // One editor flag is set only when decimals exceeds a
                                    // threshold.
                                    BaseLibNet2020.MenuItemEventArgs.NavigateCondition(spinEdit, decimals > BaseLibNet2020.QueueInfo.NavigateCondition(2744));
                                    // Each limit is applied unless it fails the check, and it is
                                    // multiplied by scale first, so limits apply in displayed
                                    // units: a max of 2 with a scale of 1000 becomes 2000.
                                    if (!BaseLibNet2020.TextFileAttribute.NavigateCondition(numberDefinition.min)) {
                                        BaseLibNet2020.MethodEditor.NavigateCondition(spinEdit, BaseLibNet2020.XmlFileToken.NavigateCondition(numberDefinition.min * scale));
                                    }
                                    if (!BaseLibNet2020.TextFileAttribute.NavigateCondition(numberDefinition.max)) {
                                        BaseLibNet2020.RegistryAttribute.NavigateCondition(spinEdit, BaseLibNet2020.XmlFileToken.NavigateCondition(numberDefinition.max * scale));
                                    }
                                    // The mask starts from a fixed pattern; a piece built from a
                                    // character and the decimal count is appended after a
                                    // separator when decimals passes its threshold.
                                    string editMask = BaseLibNet2020.PartitionType.NavigateCondition(1825);
                                    if (decimals > BaseLibNet2020.QueueInfo.NavigateCondition(2748)) {
                                        editMask = BaseLibNet2020.MenuItemStack.NavigateCondition(editMask, BaseLibNet2020.PartitionType.NavigateCondition(538), BaseLibNet2020.ToolboxAttribute.NavigateCondition((char)BaseLibNet2020.QueueInfo.NavigateCondition(2752), decimals));
                                    }
                                    // The same unit-target test as in CreateColumn decides whether
                                    // a unit text, produced from the definition, is added to the
                                    // mask.
                                    if (!BaseLibNet2020.AddinHelper.NavigateCondition(numberDefinition.measureUnit) && (int)numberDefinition.unitTarget == BaseLibNet2020.QueueInfo.NavigateCondition(2756)) {
                                        editMask = BaseLibNet2020.MenuItemStack.NavigateCondition(editMask, BaseLibNet2020.PartitionType.NavigateCondition(874), BaseLibNet2020.XmlFileService.NavigateCondition(numberDefinition));
                                    }
                                    // Both mask settings go through the editor's mask options, and
                                    // only when the editor is a spin editor; a reused editor of
                                    // another kind keeps its own mask.
                                    BaseLibNet2020.MenuTree.NavigateCondition(BaseLibNet2020.ToolbarLoader.NavigateCondition(spinEdit), editMask);
                                    BaseLibNet2020.AssemblyStream.NavigateCondition(BaseLibNet2020.ToolbarLoader.NavigateCondition(spinEdit), BaseLibNet2020.QueueInfo.NavigateCondition(2760) != 0);
                                }
                                BaseLibNet2020.QueueList.NavigateCondition(editor, numberDefinition.enabled);
                                // The reflected member is handed to the editor; member can be null
                                // here for dummy definitions.
                                BaseLibNet2020.FunctionEditor.NavigateCondition(editor, member);
                                BaseLibNet2020.MenuItemSettings.NavigateCondition(column, editor);
                            }
                            BaseLibNet2020.ToolbarType.NavigateCondition(column, numberDefinition.columnSize);
                            BaseLibNet2020.ProjectSettings.NavigateCondition(column, numberDefinition);
                            BaseLibNet2020.OutlineResolver.NavigateCondition(column, BaseLibNet2020.QueueInfo.NavigateCondition(2764) != 0);
                            BaseLibNet2020.GroupService.NavigateCondition(column, numberDefinition.index);
                            BaseLibNet2020.EditorScope.NavigateCondition(BaseLibNet2020.ToolbarInvoker.NavigateCondition(gridView), column);
                        }
                        AutoFieldsControl.SelectDefinitionAttribute selectDefinition = definition as AutoFieldsControl.SelectDefinitionAttribute;
                        if (selectDefinition != null && selectDefinition.visible) {
                            string name = selectDefinition.name ?? (member != null ? BaseLibNet2020.NodeTable.NavigateCondition(member, null, BaseLibNet2020.QueueInfo.NavigateCondition(2768) != 0, BaseLibNet2020.QueueInfo.NavigateCondition(2772) != 0) : BaseLibNet2020.RegistryTree.optionsHeader);
                            if (BaseLibNet2020.StreamLoader.NavigateCondition(prefixStack) > BaseLibNet2020.QueueInfo.NavigateCondition(2776) && !selectDefinition.noPrefixName) {
                                name = BaseLibNet2020.MenuItemStack.NavigateCondition(BaseLibNet2020.SymbolManager.NavigateCondition(prefixStack), BaseLibNet2020.PartitionType.NavigateCondition(538), name);
                            }
                            if (BaseLibNet2020.XmlFileAttribute.NavigateCondition(vAccept) > BaseLibNet2020.QueueInfo.NavigateCondition(2780) && !BaseLibNet2020.StreamList.NavigateCondition(vAccept, name) || BaseLibNet2020.XmlFileAttribute.NavigateCondition(vReject) > BaseLibNet2020.QueueInfo.NavigateCondition(2784) && BaseLibNet2020.StreamList.NavigateCondition(vReject, name)) {
                                continue;
                            }
                            GridColumn column = CreateColumn(selectDefinition);
                            if (column == null) {
                                continue;
                            }
                            BaseLibNet2020.PaneProvider.NavigateCondition(column, memberName);
                            BaseLibNet2020.SelectionLoader.NavigateCondition(column, BaseLibNet2020.StubLoader.NavigateCondition(selectDefinition.tooltip, BaseLibNet2020.QueueInfo.NavigateCondition(2788) != 0, BaseLibNet2020.QueueInfo.NavigateCondition(2792) != 0, BaseLibNet2020.RegistryTree.optionsHeader));
                            RepositoryItem existingItem = BaseLibNet2020.OptionsHelper.optionsHeader;
                            if (BaseLibNet2020.DiskAttribute.NavigateCondition(repositoryItems, BaseLibNet2020.PackageList.NavigateCondition(column))) {
                                existingItem = BaseLibNet2020.ReferenceSerializer.NavigateCondition(repositoryItems, BaseLibNet2020.PackageList.NavigateCondition(column));
                            } else if (BaseLibNet2020.DiskAttribute.NavigateCondition(repositoryItems, name)) {
                                existingItem = BaseLibNet2020.ReferenceSerializer.NavigateCondition(repositoryItems, name);
                            }
                            // Select columns use a combo-style editor when nothing saved matched.
                            RepositoryItem editor = existingItem ?? BaseLibNet2020.NodeSet.NavigateCondition();
                            // The firing mode is set from a looked-up value, which governs when
                            // OnSelectEditValueChanged, attached below, is raised.
                            BaseLibNet2020.ActivityAttribute.NavigateCondition(editor, (EditValueChangedFiringMode)BaseLibNet2020.QueueInfo.NavigateCondition(2796));
                            RepositoryItemImageComboBox comboBox = BaseLibNet2020.VectorSite.NavigateCondition(editor);
                            // The empty-string text is passed through the same caption call used
                            // for labels and tooltips.
                            BaseLibNet2020.ViewEditor.NavigateCondition(editor, BaseLibNet2020.StubLoader.NavigateCondition(selectDefinition.emptyString, BaseLibNet2020.QueueInfo.NavigateCondition(2800) != 0, BaseLibNet2020.QueueInfo.NavigateCondition(2804) != 0, BaseLibNet2020.RegistryTree.optionsHeader));
                            BaseLibNet2020.QueueList.NavigateCondition(editor, selectDefinition.enabled);
                            // The member is handed to the editor before PopulateSelect runs below,
                            // and PopulateSelect begins by reading a MemberInfo back from the
                            // combo box.
                            BaseLibNet2020.FunctionEditor.NavigateCondition(editor, member);
                            BaseLibNet2020.EmulatorType.NavigateCondition(editor, new EventHandler(OnSelectEditValueChanged));
                            if (comboBox != null) {
                                BaseLibNet2020.PageToken.NavigateCondition(comboBox, (ShowDropDown)BaseLibNet2020.QueueInfo.NavigateCondition(2808));
                                BaseLibNet2020.AssistantDictionary.NavigateCondition(comboBox, (TextEditStyles)BaseLibNet2020.QueueInfo.NavigateCondition(2812));
                                // One of two looked-up DefaultBoolean values is chosen by whether
                                // the definition's emptyString passes its check.
                                BaseLibNet2020.SymbolSet.NavigateCondition(comboBox, (DefaultBoolean)(BaseLibNet2020.AddinHelper.NavigateCondition(selectDefinition.emptyString) ? BaseLibNet2020.QueueInfo.NavigateCondition(2820) : BaseLibNet2020.QueueInfo.NavigateCondition(2816)));
                                // Items are filled only when the editor is an image combo box;
                                // other editors reused from the cache get no items.
                                PopulateSelect(selectDefinition, comboBox);
                            }
                            BaseLibNet2020.MenuItemSettings.NavigateCondition(column, editor);
                            BaseLibNet2020.ToolbarType.NavigateCondition(column, selectDefinition.columnSize);
                            BaseLibNet2020.ProjectSettings.NavigateCondition(column, selectDefinition);
                            BaseLibNet2020.OutlineResolver.NavigateCondition(column, BaseLibNet2020.QueueInfo.NavigateCondition(2824) != 0);
                            BaseLibNet2020.GroupService.NavigateCondition(column, selectDefinition.index);
                            BaseLibNet2020.EditorScope.NavigateCondition(BaseLibNet2020.ToolbarInvoker.NavigateCondition(gridView), column);
                        }
                        AutoFieldsControl.CheckDefinitionAttribute checkDefinition = definition as AutoFieldsControl.CheckDefinitionAttribute;
                        if (checkDefinition != null && checkDefinition.visible) {
                            string name = checkDefinition.name ?? (member != null ? BaseLibNet2020.NodeTable.NavigateCondition(member, null, BaseLibNet2020.QueueInfo.NavigateCondition(2828) != 0, BaseLibNet2020.QueueInfo.NavigateCondition(2832) != 0) : BaseLibNet2020.RegistryTree.optionsHeader);
                            if (BaseLibNet2020.StreamLoader.NavigateCondition(prefixStack) > BaseLibNet2020.QueueInfo.NavigateCondition(2836) && !checkDefinition.noPrefixName) {
                                name = BaseLibNet2020.MenuItemStack.NavigateCondition(BaseLibNet2020.SymbolManager.NavigateCondition(prefixStack), BaseLibNet2020.PartitionType.NavigateCondition(538), name);
                            }
                            // The inverted filter: a column is built only when the accept list is
                            // inactive or holds the name, and the reject list is inactive or lacks
                            // it.
                            if (BaseLibNet2020.XmlFileAttribute.NavigateCondition(vAccept) <= BaseLibNet2020.QueueInfo.NavigateCondition(2840) || BaseLibNet2020.StreamList.NavigateCondition(vAccept, name)) {
                                if (BaseLibNet2020.XmlFileAttribute.NavigateCondition(vReject) <= BaseLibNet2020.QueueInfo.NavigateCondition(2844) || !BaseLibNet2020.StreamList.NavigateCondition(vReject, name)) {
                                    GridColumn column = CreateColumn(checkDefinition);
                                    if (column != null) {
                                        BaseLibNet2020.PaneProvider.NavigateCondition(column, memberName);
                                        BaseLibNet2020.SelectionLoader.NavigateCondition(column, BaseLibNet2020.StubLoader.NavigateCondition(checkDefinition.tooltip, BaseLibNet2020.QueueInfo.NavigateCondition(2848) != 0, BaseLibNet2020.QueueInfo.NavigateCondition(2852) != 0, BaseLibNet2020.RegistryTree.optionsHeader));
                                        RepositoryItem existingItem = BaseLibNet2020.OptionsHelper.optionsHeader;
                                        if (BaseLibNet2020.DiskAttribute.NavigateCondition(repositoryItems, BaseLibNet2020.PackageList.NavigateCondition(column))) {
                                            existingItem = BaseLibNet2020.ReferenceSerializer.NavigateCondition(repositoryItems, BaseLibNet2020.PackageList.NavigateCondition(column));
                                        } else if (BaseLibNet2020.DiskAttribute.NavigateCondition(repositoryItems, name)) {
                                            existingItem = BaseLibNet2020.ReferenceSerializer.NavigateCondition(repositoryItems, name);
                                        }
                                        // Check columns use a plain editor when nothing saved
                                        // matched, and no member is handed to it.
                                        RepositoryItem editor = existingItem ?? BaseLibNet2020.ComponentInvoker.NavigateCondition();
                                        BaseLibNet2020.QueueList.NavigateCondition(editor, checkDefinition.enabled);
                                        BaseLibNet2020.MenuItemSettings.NavigateCondition(column, editor);
                                        BaseLibNet2020.ToolbarType.NavigateCondition(column, checkDefinition.columnSize);
                                        BaseLibNet2020.ProjectSettings.NavigateCondition(column, checkDefinition);
                                        BaseLibNet2020.OutlineResolver.NavigateCondition(column, BaseLibNet2020.QueueInfo.NavigateCondition(2856) != 0);
                                        BaseLibNet2020.GroupService.NavigateCondition(column, checkDefinition.index);
                                        BaseLibNet2020.EditorScope.NavigateCondition(BaseLibNet2020.ToolbarInvoker.NavigateCondition(gridView), column);
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Fills a combo box from the populate handler, or from the member's enum type when the
        /// handler left the list empty, and then makes sure an empty entry exists when the
        /// definition defines one. Repeated calls through Refresh do not duplicate items, because
        /// the enum fill needs an empty list and the empty entry is added only when no DBNull item
        /// exists.
        /// </summary>
        private void PopulateSelect(AutoFieldsControl.SelectDefinitionAttribute definition, RepositoryItemImageComboBox comboBox) {
            MemberInfo member = BaseLibNet2020.ActivatorManager.NavigateCondition(BaseLibNet2020.ContextManager.NavigateCondition(comboBox));
            // Returns before anything else when the member recovered from the combo box fails its
            // check, so neither handler nor enum fill runs.
            if (BaseLibNet2020.ImageInvoker.NavigateCondition(member, BaseLibNet2020.DeviceHelper.optionsHeader)) {
                return;
            }
            // With no definition passed in, as happens from Refresh for non-select column objects,
            // the attribute is read from the member; a member without one leaves selectDefinition
            // null.
            AutoFieldsControl.SelectDefinitionAttribute selectDefinition = definition ?? ReflectUti.Attribute<AutoFieldsControl.SelectDefinitionAttribute>(member);
            // The instance event takes priority; AutoFieldsControl.hn is used only when no
            // instance subscriber exists.
            AutoFieldsControl.OnPopulateSelectEvent handler = OnPopulateSelect ?? AutoFieldsControl.hn;
            if (handler != null) {
                // Handlers receive the select name from the definition and the combo box itself,
                // and are expected to fill its items directly.
                AutoFieldsControl.OnPopulateSelectArgs args = BaseLibNet2020.ControlList.NavigateCondition();
                args.name = selectDefinition.selectName;
                args.select = comboBox;
                BaseLibNet2020.LineInfo.NavigateCondition(handler, this, args);
            }
            // The enum fallback runs only when the item list is empty and the member's type passes
            // the check.
            if (BaseLibNet2020.SolutionLoader.NavigateCondition(BaseLibNet2020.DatabaseFactory.NavigateCondition(comboBox)) == 0) {
                if (BaseLibNet2020.OptionsFactory.NavigateCondition(BaseLibNet2020.Package.NavigateCondition(member))) {
                    // The item list is passed to a reset-style call before filling, although the
                    // guard above already requires it to be empty.
                    BaseLibNet2020.ReferenceSite.NavigateCondition(BaseLibNet2020.DatabaseFactory.NavigateCondition(comboBox));
                    string[] names = BaseLibNet2020.PluginSite.NavigateCondition(BaseLibNet2020.Package.NavigateCondition(member));
                    int i = BaseLibNet2020.QueueInfo.NavigateCondition(2860);
                    // One item per name returned for the member's type; each name is turned back
                    // into a value of that type and cast to Enum, so this path relies on the type
                    // check above to admit only enum types.
                    while (i < (int)BaseLibNet2020.MethodEventArgs.NavigateCondition(names)) {
                        string enumName = names[i];
                        Enum value = BaseLibNet2020.DatabaseTable.NavigateCondition(BaseLibNet2020.TextFile.NavigateCondition(BaseLibNet2020.Package.NavigateCondition(member), enumName));
                        ImageComboBoxItem item = BaseLibNet2020.PackageSet.NavigateCondition();
                        // The item's text comes from the enum value and its value is the Enum
                        // itself.
                        BaseLibNet2020.BitmapSerializer.NavigateCondition(item, BaseLibNet2020.VectorSettings.NavigateCondition(value));
                        BaseLibNet2020.ContextDictionary.NavigateCondition(item, value);
                        BaseLibNet2020.ClientStack.NavigateCondition(BaseLibNet2020.DatabaseFactory.NavigateCondition(comboBox), item);
                        i += BaseLibNet2020.QueueInfo.NavigateCondition(2864);
                    }
                }
            }
            // An empty entry is added only when emptyString passes its check and no item already
            // holds DBNull; this check keeps repeated Refresh calls from adding a second one.
            if (!BaseLibNet2020.AddinHelper.NavigateCondition(selectDefinition.emptyString) && !comboBox.Items.OfType<ImageComboBoxItem>().Any(existing => existing.Value is DBNull)) {
                ImageComboBoxItem emptyItem = BaseLibNet2020.PackageSet.NavigateCondition();
                BaseLibNet2020.BitmapSerializer.NavigateCondition(emptyItem, BaseLibNet2020.StubLoader.NavigateCondition(selectDefinition.emptyString, BaseLibNet2020.QueueInfo.NavigateCondition(2868) != 0, BaseLibNet2020.QueueInfo.NavigateCondition(2872) != 0, BaseLibNet2020.RegistryTree.optionsHeader));
                BaseLibNet2020.ContextDictionary.NavigateCondition(emptyItem, DBNull.Value);
                // The empty entry is inserted at a looked-up position rather than appended, and
                // its value is DBNull.Value.
                BaseLibNet2020.ToolboxManager.NavigateCondition(BaseLibNet2020.DatabaseFactory.NavigateCondition(comboBox), BaseLibNet2020.QueueInfo.NavigateCondition(2876), emptyItem);
            }
        }

        /// <summary>
        /// Computes the header panel height once and then keeps it current through three handlers.
        /// gridView has to be bound first; calling this twice attaches each handler twice.
        /// </summary>
        public void EnableColumnPanelAutoHeight() {
            UpdateColumnPanelHeight();
            AttachAutoHeightHandlers();
        }

        /// <summary>
        /// Column changes on the view, size changes on the control reached through the view, and
        /// layout events on the view all lead back to UpdateColumnPanelHeight.
        /// </summary>
        private void AttachAutoHeightHandlers() {
            BaseLibNet2020.ActivityTree.NavigateCondition(gridView, new ColumnEventHandler(OnColumnChanged));
            BaseLibNet2020.Symbol.NavigateCondition(BaseLibNet2020.QueueHelper.NavigateCondition(gridView), new EventHandler(OnGridResize));
            BaseLibNet2020.FormCollection.NavigateCondition(gridView, new EventHandler(OnViewLayout));
        }

        /// <summary>
        /// The recalculation is passed as a MethodInvoker to a call on the control instead of
        /// running inline within the layout event.
        /// </summary>
        private void OnViewLayout(object sender, EventArgs e) {
            BaseLibNet2020.PaneToken.NavigateCondition(BaseLibNet2020.QueueHelper.NavigateCondition(gridView), new MethodInvoker(UpdateColumnPanelHeight));
        }

        private void OnGridResize(object sender, EventArgs e) {
            UpdateColumnPanelHeight();
        }

        private void OnColumnChanged(object sender, ColumnEventArgs e) {
            UpdateColumnPanelHeight();
        }

        /// <summary>
        /// Measures every column's header and writes the combined result to the view as its column
        /// panel height.
        /// </summary>
        private void UpdateColumnPanelHeight() {
            // The view info is taken once and shared by all columns in this pass.
            GridViewInfo viewInfo = BaseLibNet2020.LineScope.NavigateCondition(BaseLibNet2020.MenuConverter.NavigateCondition(gridView));
            // The running height starts from a looked-up value, and each column's measured header
            // height is folded into it by the same combining call used inside
            // CalcColumnHeaderHeight.
            int height = BaseLibNet2020.QueueInfo.NavigateCondition(2880);
            int i = BaseLibNet2020.QueueInfo.NavigateCondition(2884);
            while (i < BaseLibNet2020.SolutionLoader.NavigateCondition(BaseLibNet2020.ToolbarInvoker.NavigateCondition(gridView))) {
                height = BaseLibNet2020.ConnectionCollection.NavigateCondition(CalcColumnHeaderHeight(viewInfo, BaseLibNet2020.ToolboxStream.NavigateCondition(BaseLibNet2020.ToolbarInvoker.NavigateCondition(gridView), i)), height);
                i += BaseLibNet2020.QueueInfo.NavigateCondition(2888);
            }
            BaseLibNet2020.ImageConverter.NavigateCondition(gridView, height);
        }

        /// <summary>
        /// Returns the size a column header needs. The header info comes from the view's current
        /// layout when present; otherwise a temporary one is built, with the graphics it needs
        /// released in a finally.
        /// </summary>
        private int CalcColumnHeaderHeight(GridViewInfo viewInfo, GridColumn column) {
            GridColumnInfoArgs info = BaseLibNet2020.ResourceContext.NavigateCondition(viewInfo.ColumnsInfo, column);
            if (info == null) {
                // A graphics resource is taken on the view info's cache; the finally below
                // releases it even if building the temporary info throws.
                BaseLibNet2020.TextFileSerializer.NavigateCondition(BaseLibNet2020.ToolboxResolver.NavigateCondition(viewInfo), null, BaseLibNet2020.LineOptions.optionsHeader);
                info = BaseLibNet2020.DomainScope.NavigateCondition(BaseLibNet2020.FunctionDictionary.NavigateCondition(BaseLibNet2020.ToolboxResolver.NavigateCondition(viewInfo)), BaseLibNet2020.ImageLoader.optionsHeader);
                try {
                    // The temporary info gets a string format with looked-up trimming and
                    // alignment, the current skin painter when a check on the view info passes,
                    // the view's appearance, the column caption, and a bounds rectangle whose
                    // width is the column's width minus a fixed margin.
                    BaseLibNet2020.ActionManager.NavigateCondition(BaseLibNet2020.DomainProvider.NavigateCondition(info), BaseLibNet2020.PluginStream.NavigateCondition(BaseLibNet2020.RegistryScope.NavigateCondition(), BaseLibNet2020.FormSerializer.NavigateCondition(BaseLibNet2020.MethodHelper.NavigateCondition(BaseLibNet2020.EditorTable.NavigateCondition(viewInfo)), BaseLibNet2020.QueueInfo.NavigateCondition(2892), BaseLibNet2020.PackageOptions.optionsHeader), (StringAlignment)BaseLibNet2020.QueueInfo.NavigateCondition(2896)));
                    if (BaseLibNet2020.ServerTable.NavigateCondition(BaseLibNet2020.EditorTable.NavigateCondition(viewInfo), BaseLibNet2020.ImageLoader.optionsHeader)) {
                        BaseLibNet2020.TreeNodeEditor.NavigateCondition(BaseLibNet2020.DomainProvider.NavigateCondition(info), BaseLibNet2020.CommandEditor.NavigateCondition(BaseLibNet2020.DockingPaneStream.NavigateCondition(BaseLibNet2020.ActionAttribute.NavigateCondition(viewInfo))), BaseLibNet2020.EditorOptions.NavigateCondition());
                    }
                    BaseLibNet2020.WindowResolver.NavigateCondition(info, BaseLibNet2020.MemoryDictionary.NavigateCondition(BaseLibNet2020.BookmarkCollection.NavigateCondition(viewInfo)));
                    BaseLibNet2020.DriveResolver.NavigateCondition(info, BaseLibNet2020.FunctionManager.NavigateCondition(column));
                    BaseLibNet2020.DeploymentStack.NavigateCondition(info, new Rectangle(BaseLibNet2020.QueueInfo.NavigateCondition(2900), BaseLibNet2020.QueueInfo.NavigateCondition(2904), BaseLibNet2020.FileSet.NavigateCondition(column) - BaseLibNet2020.QueueInfo.NavigateCondition(2908), BaseLibNet2020.QueueInfo.NavigateCondition(2912)));
                } finally {
                    BaseLibNet2020.PathResolver.NavigateCondition(BaseLibNet2020.ToolboxResolver.NavigateCondition(viewInfo));
                }
            }
            // A separate graphics object is taken for measuring and released after the size is
            // final.
            GraphicsInfo graphicsInfo = BaseLibNet2020.MethodConverter.NavigateCondition();
            BaseLibNet2020.TextFileSerializer.NavigateCondition(graphicsInfo, null, BaseLibNet2020.LineOptions.optionsHeader);
            BaseLibNet2020.DockingPaneEditor.NavigateCondition(info, BaseLibNet2020.FunctionDictionary.NavigateCondition(graphicsInfo));
            // canDrawMore is passed by reference into the size calculation below, which may change
            // it; its value is not read afterwards.
            bool canDrawMore = BaseLibNet2020.QueueInfo.NavigateCondition(2916) != 0;
            Size captionSize = CalcCaptionSize(BaseLibNet2020.FunctionDictionary.NavigateCondition(graphicsInfo), info, BaseLibNet2020.RegistryLayout.NavigateCondition(column));
            Size size = BaseLibNet2020.AddinSettings.NavigateCondition(BaseLibNet2020.DomainProvider.NavigateCondition(info), BaseLibNet2020.ResourceConverter.NavigateCondition(graphicsInfo), ref canDrawMore);
            // The painter's size and the caption size are combined per dimension: the first
            // dimension takes the combining call's result of both values, the second their sum.
            // For a painter size of 20 by 8 and a caption of 30 by 14 under a max-style combine,
            // the result is 30 by 22.
            BaseLibNet2020.ToolboxLayout.NavigateCondition(ref size, BaseLibNet2020.ConnectionCollection.NavigateCondition(BaseLibNet2020.IconContext.NavigateCondition(ref size), BaseLibNet2020.IconContext.NavigateCondition(ref captionSize)));
            BaseLibNet2020.LineSerializer.NavigateCondition(ref size, BaseLibNet2020.MemoryEventArgs.NavigateCondition(ref size) + BaseLibNet2020.MemoryEventArgs.NavigateCondition(ref captionSize));
            // When the view info has a painter, the size is replaced by the size of the bounds
            // that painter computes for a rectangle of this size at the origin.
            if (BaseLibNet2020.ActionAttribute.NavigateCondition(viewInfo) != null) {
                Rectangle bounds = BaseLibNet2020.TreeNodeSerializer.NavigateCondition(BaseLibNet2020.MenuResolver.NavigateCondition(BaseLibNet2020.DockingPaneStream.NavigateCondition(BaseLibNet2020.ActionAttribute.NavigateCondition(viewInfo))), info, new Rectangle(Point.Empty, size));
                size = BaseLibNet2020.EmulatorProvider.NavigateCondition(ref bounds);
            }
            BaseLibNet2020.PathResolver.NavigateCondition(graphicsInfo);
            // Returns only the first dimension, which UpdateColumnPanelHeight folds into its
            // running height.
            return BaseLibNet2020.IconContext.NavigateCondition(ref size);
        }

        /// <summary>
        /// Measures caption text with the header's appearance inside the header's caption bounds,
        /// converts the SizeF to a Size, and pads each dimension by its own fixed amount.
        /// </summary>
        private Size CalcCaptionSize(GraphicsCache cache, HeaderObjectInfoArgs info, string caption) {
            AppearanceObject appearance = BaseLibNet2020.ReferenceLoader.NavigateCondition(info);
            Rectangle captionBounds = BaseLibNet2020.PartitionInvoker.NavigateCondition(info);
            SizeF textSize = BaseLibNet2020.PartitionLayout.NavigateCondition(appearance, cache, caption, BaseLibNet2020.AddinDictionary.NavigateCondition(ref captionBounds));
            Size size = BaseLibNet2020.ToolbarDesigner.NavigateCondition(ref textSize);
            int value = BaseLibNet2020.IconContext.NavigateCondition(ref size);
            // With a padding p, a measured first dimension of 16 becomes 16 + p; the second
            // dimension is padded the same way by its own constant.
            BaseLibNet2020.ToolboxLayout.NavigateCondition(ref size, value + BaseLibNet2020.QueueInfo.NavigateCondition(2920));
            value = BaseLibNet2020.MemoryEventArgs.NavigateCondition(ref size);
            BaseLibNet2020.LineSerializer.NavigateCondition(ref size, value + BaseLibNet2020.QueueInfo.NavigateCondition(2924));
            return size;
        }

        /// <summary>
        /// Removes the three auto-height handlers; the last computed height stays on the view.
        /// </summary>
        public void DisableColumnPanelAutoHeight() {
            DetachAutoHeightHandlers();
        }

        /// <summary>
        /// Each removal builds a new delegate for the same method on this instance; such delegates
        /// compare equal to the ones added, so the removal finds them. One call removes one
        /// subscription, so it balances one EnableColumnPanelAutoHeight call.
        /// </summary>
        private void DetachAutoHeightHandlers() {
            BaseLibNet2020.DockingPaneStack.NavigateCondition(gridView, new ColumnEventHandler(OnColumnChanged));
            BaseLibNet2020.ActionOptions.NavigateCondition(BaseLibNet2020.QueueHelper.NavigateCondition(gridView), new EventHandler(OnGridResize));
            BaseLibNet2020.ResourceProvider.NavigateCondition(gridView, new EventHandler(OnViewLayout));
        }

        public event FocusedRowChangedHandler OnFocusedRowChangedHandler;

        /// <summary>
        /// Attached to every select editor built by AddColumns. It ignores sender and makes one
        /// call on gridView for any select value change.
        /// </summary>
        private void OnSelectEditValueChanged(object sender, EventArgs e) {
            BaseLibNet2020.BookmarkStack.NavigateCondition(gridView);
        }

        /// <summary>
        /// Restyles only cells whose column key matches the string constant: back and fore colors
        /// are taken by name from the active skin, and two appearance option flags are set from
        /// looked-up values. Static, so it uses no helper state.
        /// </summary>
        private static void OnGridRowCellStyle(object sender, RowCellStyleEventArgs e) {
            if (BaseLibNet2020.DiskType.NavigateCondition(BaseLibNet2020.PackageList.NavigateCondition(BaseLibNet2020.VectorList.NavigateCondition(e)), BaseLibNet2020.PartitionType.NavigateCondition(1814))) {
                Skin skin = BaseLibNet2020.StreamToken.NavigateCondition(BaseLibNet2020.ToolboxStack.NavigateCondition());
                Color backColor = BaseLibNet2020.StoreFactory.NavigateCondition(BaseLibNet2020.ProcessInfo.NavigateCondition(BaseLibNet2020.ComponentEventArgs.NavigateCondition(skin)), BaseLibNet2020.PartitionType.NavigateCondition(1113));
                Color foreColor = BaseLibNet2020.StoreFactory.NavigateCondition(BaseLibNet2020.ProcessInfo.NavigateCondition(BaseLibNet2020.ComponentEventArgs.NavigateCondition(skin)), BaseLibNet2020.PartitionType.NavigateCondition(1128));
                BaseLibNet2020.PackageSite.NavigateCondition(BaseLibNet2020.ControlFactory.NavigateCondition(e), backColor);
                BaseLibNet2020.ImageSettings.NavigateCondition(BaseLibNet2020.ControlFactory.NavigateCondition(e), foreColor);
                BaseLibNet2020.ClientFactory.NavigateCondition(BaseLibNet2020.ActivityStream.NavigateCondition(BaseLibNet2020.ControlFactory.NavigateCondition(e)), BaseLibNet2020.QueueInfo.NavigateCondition(11928) != 0);
                BaseLibNet2020.StreamOptions.NavigateCondition(BaseLibNet2020.ActivityStream.NavigateCondition(BaseLibNet2020.ControlFactory.NavigateCondition(e)), BaseLibNet2020.QueueInfo.NavigateCondition(11932) != 0);
            }
        }

        /// <summary>
        /// Same logic as OnGridRowCellStyle, with its own looked-up flag values; Init(GridView)
        /// attaches this one to the view, while the GridControl overload attaches the other.
        /// </summary>
        private static void OnViewRowCellStyle(object sender, RowCellStyleEventArgs e) {
            if (BaseLibNet2020.DiskType.NavigateCondition(BaseLibNet2020.PackageList.NavigateCondition(BaseLibNet2020.VectorList.NavigateCondition(e)), BaseLibNet2020.PartitionType.NavigateCondition(1814))) {
                Skin skin = BaseLibNet2020.StreamToken.NavigateCondition(BaseLibNet2020.ToolboxStack.NavigateCondition());
                Color backColor = BaseLibNet2020.StoreFactory.NavigateCondition(BaseLibNet2020.ProcessInfo.NavigateCondition(BaseLibNet2020.ComponentEventArgs.NavigateCondition(skin)), BaseLibNet2020.PartitionType.NavigateCondition(1113));
                Color foreColor = BaseLibNet2020.StoreFactory.NavigateCondition(BaseLibNet2020.ProcessInfo.NavigateCondition(BaseLibNet2020.ComponentEventArgs.NavigateCondition(skin)), BaseLibNet2020.PartitionType.NavigateCondition(1128));
                BaseLibNet2020.PackageSite.NavigateCondition(BaseLibNet2020.ControlFactory.NavigateCondition(e), backColor);
                BaseLibNet2020.ImageSettings.NavigateCondition(BaseLibNet2020.ControlFactory.NavigateCondition(e), foreColor);
                BaseLibNet2020.ClientFactory.NavigateCondition(BaseLibNet2020.ActivityStream.NavigateCondition(BaseLibNet2020.ControlFactory.NavigateCondition(e)), BaseLibNet2020.QueueInfo.NavigateCondition(11936) != 0);
                BaseLibNet2020.StreamOptions.NavigateCondition(BaseLibNet2020.ActivityStream.NavigateCondition(BaseLibNet2020.ControlFactory.NavigateCondition(e)), BaseLibNet2020.QueueInfo.NavigateCondition(11940) != 0);
            }
        }

        /// <summary>
        /// sender is taken as a GridView; when the view has a focused column whose key matches the
        /// same string constant, a flag read from a looked-up value is written to the
        /// CancelEventArgs, which governs whether the editor opens for that column.
        /// </summary>
        private static void OnViewShowingEditor(object sender, CancelEventArgs e) {
            GridView view = BaseLibNet2020.TreeNodeEventArgs.NavigateCondition(sender);
            if (BaseLibNet2020.SelectionList.NavigateCondition(view) != null) {
                if (BaseLibNet2020.DiskType.NavigateCondition(BaseLibNet2020.PackageList.NavigateCondition(BaseLibNet2020.SelectionList.NavigateCondition(view)), BaseLibNet2020.PartitionType.NavigateCondition(1814))) {
                    BaseLibNet2020.ImageStack.NavigateCondition(e, BaseLibNet2020.QueueInfo.NavigateCondition(11944) != 0);
                }
            }
        }

        /// <summary>
        /// Carries a field name and a value for OnDefaultValue subscribers; both start unset.
        /// </summary>
        public class OnDefaultValueArgs : EventArgs {

            public string name;

            public object value;

            public OnDefaultValueArgs() {
            }
        }

        /// <summary>
        /// Carries the row read from the view when focus moves; Init(GridView) fills row before
        /// raising OnFocusedRowChangedHandler.
        /// </summary>
        public class FocusedRowChangedArgs : EventArgs {
            public object row;

            public FocusedRowChangedArgs() {
            }
        }

        /// <summary>
        /// Signature of the OnDefaultValue event declared above.
        /// </summary>
        public delegate void OnDefaultValueEvent(object sender, OnDefaultValueArgs e);
    }
}
