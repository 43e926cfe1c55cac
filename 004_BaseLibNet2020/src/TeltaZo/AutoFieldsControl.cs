/*
 * A DevExpress PanelControl that builds its content from data supplied by handlers, and keeps that
 * content current. Reset raises OnInit to collect field and class definitions, accepted and
 * rejected keys, a scale map and a target object. It then passes that object and its scales to the
 * instance build overload and raises OnAfterInit. RefreshFields re-applies the stored scales to
 * every ResourceStack that the build produced. OnResize rebuilds from the remembered currentObject
 * and scales, so Reset or Reset(OnInitArgs) must run first for a resize to show content.
 * ClearFields drops that state when there is no handler or no object.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Text.RegularExpressions;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Calendar;
using DevExpress.Data;
using DevExpress.XtraGrid;
using DevExpress.XtraPrinting;
using DevExpress.XtraVerticalGrid;
using DevExpress.XtraTreeList;
using DevExpress.XtraTab;
using System.Linq;
using DevExpress.Utils;
using System.Data;
using BelleLio.UpdateSupport;
using BaseLibNet2020;

namespace TeltaZo
{
	public partial class AutoFieldsControl : PanelControl, ISupportInitialize
    {
		/// <summary>
		/// Built once when the type is first used, from fixed values, and shared by every instance.
		/// </summary>
		static readonly ClassDefinitionAttribute defaultClassDefinition = WindowSettings.NavigateCondition(
			null,
			null,
			QueueInfo.NavigateCondition(5864),
			QueueInfo.NavigateCondition(5868) != 0,
			QueueInfo.NavigateCondition(5872),
			QueueInfo.NavigateCondition(5876) != 0,
			QueueInfo.NavigateCondition(5880) != 0,
			QueueInfo.NavigateCondition(5884) != 0,
			QueueInfo.NavigateCondition(5888) != 0,
			QueueInfo.NavigateCondition(5892));

		public static int DefaultModifiedTime
		{
			get { return defaultModifiedTime; }
			set { defaultModifiedTime = value; }
		}
		/// <summary>
		/// Static, so assigning DefaultModifiedTime changes the value for all instances at once.
		/// </summary>
		static int defaultModifiedTime = QueueInfo.NavigateCondition(5896);

		public int hRow
		{
			get
			{
				// Recomputed on every read rather than cached, so it follows any change in the
				// value it is scaled by.
				return NodeEditor.NavigateCondition(QueueInfo.uc(3532) * PcitureOptions.NavigateCondition());
			}
		}

		/// <summary>
		/// Shared by all instances. AddCustomControls adds to this list, and the customControls
		/// property returns this same instance rather than a copy.
		/// </summary>
		static List<CustomControlDefinition> customControlList = SelectionOptions.NavigateCondition();
		static System.Reflection.BindingFlags memberBindingFlags;

		public static void AddCustomControls(IEnumerable<CustomControlDefinition> customControls)
		{
			// A null sequence is ignored, so callers can pass a list that may be null.
			if (customControls == null)
				return;

			MemorySettings.NavigateCondition(customControlList, customControls);
		}

		/// <summary>
		/// Filled while fields are built and walked by RefreshFields. ClearFields hands it to a
		/// helper when the fields are cleared.
		/// </summary>
		List<ResourceStack> resourceStacks = new List<ResourceStack>();

		object currentObject = null;
		Dictionary<object, double> scales = null;
		/// <summary>
		/// These layout values are public statics, so a change here alters spacing for every
		/// AutoFieldsControl, not only this one.
		/// </summary>
		public static int columnsCount;
		public static int spacing;
		public static int verticalSpacing;
		public static int blockMargins;
		public static int blockVerticalMarginsUp;
		public static int blockVerticalMarginsDn;
		public static int tabMargins;
		public static int hGroup;
		public static int miniCaptionHeight;
		public static int miniCaptionVerticalMarginsUp;
		Dictionary<string, DataDefinitionAttribute> fieldDefinitions;
		Dictionary<string, ClassDefinitionAttribute> classDefinitions;
		internal bool internalState = false;
		HashSet<string> acceptedKeys;
		List<string> attributeKeys;
		Dictionary<string, MenuManager> menuManagers = new Dictionary<string, MenuManager>();
		HashSet<string> rejectedKeys;
		HashSet<string> acceptedClasses;
		HashSet<string> namesInitialized = new HashSet<string>();
		HashSet<Regex> rejectPatterns = new HashSet<Regex>();
		string prefix = null;
		bool layoutSuspended = false;
		bool ignoreMainClass = false;
		List<Control> initialControls = new List<Control>();
		/// <summary>
		/// Gates the one-time capture of child controls in ClearFields. That method reassigns it on
		/// its first pass, so the capture runs at most once while the new value is false.
		/// </summary>
		bool captureInitialControls = QueueInfo.NavigateCondition(5856) != 0;
		internal int widthBlock
		{
			get
			{
				return widthBlockValue;
			}
			set
			{
				widthBlockValue = value;
			}
		}
		/// <summary>
		/// Compared with the current measured size in OnResize to skip a rebuild when nothing
		/// changed.
		/// </summary>
		int lastResizeValue;
		XtraTabControl tabControl;
		string localizerPrefix = null;
		int widthBlockValue;
		LabelPositionType labelPosition;
		int minModifiedTimeValue = AssemblyOptions.NavigateCondition();

		public LabelPositionType LabelPosition
		{
			get
			{
				return labelPosition;
			}
			set
			{
				labelPosition = value;
			}
		}
		public int minModifiedTime
		{
			get
			{
				return minModifiedTimeValue;
			}
			set
			{
				minModifiedTimeValue = value;
			}
		}
		public static List<CustomControlDefinition> customControls { get { return customControlList; } }
		protected override DevExpress.XtraEditors.Controls.BorderStyles DefaultBorderStyle { get { return (DevExpress.XtraEditors.Controls.BorderStyles)QueueInfo.NavigateCondition(3540); } }

		/// <summary>
		/// Runs the base paint step first and then leaves early when the control check fails.
		/// Otherwise it draws three shapes, each placed from the control's padding and size less
		/// fixed offsets.
		/// </summary>
		protected override void OnPaint(PaintEventArgs e)
		{
			PackageSettings.NavigateCondition(this, e);
			if (!NodeProvider.NavigateCondition(this))
				return;

			var g = IconScope.NavigateCondition(e);
			var p1 = PluginDesigner.NavigateCondition();
			// Padding is fetched afresh before each helper call, because each helper takes it by
			// ref and could change the local copy.
			var padding = StoreLoader.NavigateCondition(this);
			var left = ViewHelper.NavigateCondition(ref padding);
			padding = StoreLoader.NavigateCondition(this);
			var top = LineLayout.NavigateCondition(ref padding);
			var size = MenuInfo.NavigateTemplate(this);
			var width = MemoryEventArgs.NavigateCondition(ref size);
			padding = StoreLoader.NavigateCondition(this);
			var w = width - WindowFactory.NavigateCondition(ref padding) - QueueInfo.NavigateCondition(3544);
			size = MenuInfo.NavigateTemplate(this);
			var height = IconContext.NavigateCondition(ref size);
			padding = StoreLoader.NavigateCondition(this);
			ViewScope.NavigateCondition(g, p1, left, top, w, height - ServerList.NavigateCondition(ref padding) - QueueInfo.NavigateCondition(3548));

			var g1 = IconScope.NavigateCondition(e);
			var p = PluginDesigner.NavigateCondition();
			size = MenuInfo.NavigateTemplate(this);
			var width1 = MemoryEventArgs.NavigateCondition(ref size);
			padding = StoreLoader.NavigateCondition(this);
			var right = width1 - WindowFactory.NavigateCondition(ref padding) - QueueInfo.NavigateCondition(3552);
			padding = StoreLoader.NavigateCondition(this);
			var bottom = LineLayout.NavigateCondition(ref padding);
			padding = StoreLoader.NavigateCondition(this);
			var right1 = ViewHelper.NavigateCondition(ref padding);
			size = MenuInfo.NavigateTemplate(this);
			var height1 = IconContext.NavigateCondition(ref size);
			padding = StoreLoader.NavigateCondition(this);
			ViewScope.NavigateCondition(g1, p, right, bottom, right1, height1 - ServerList.NavigateCondition(ref padding) - QueueInfo.NavigateCondition(3556));

			var gDown = IconScope.NavigateCondition(e);
			var p2 = PluginDesigner.NavigateCondition();
			padding = StoreLoader.NavigateCondition(this);
			var left2 = ViewHelper.NavigateCondition(ref padding);
			padding = StoreLoader.NavigateCondition(this);
			var top1 = LineLayout.NavigateCondition(ref padding);
			size = MenuInfo.NavigateTemplate(this);
			var width2 = MemoryEventArgs.NavigateCondition(ref size) - QueueInfo.NavigateCondition(3560);
			padding = StoreLoader.NavigateCondition(this);
			var w1 = width2 - LineSite.NavigateCondition(ref padding);
			size = MenuInfo.NavigateTemplate(this);
			var height2 = IconContext.NavigateCondition(ref size) - QueueInfo.NavigateCondition(3564);
			padding = StoreLoader.NavigateCondition(this);
			GroupScope.NavigateCondition(gDown, p2, left2, top1, w1, height2 - ProjectHelper.NavigateCondition(ref padding));
		}

		[DefaultValue(0)]
		public int maxSize
		{
			get
			{
				return maxSizeValue;
			}
			set
			{
				maxSizeValue = value;
			}
		}

		[DefaultValue(false)]
		public bool delayInit
		{
			get
			{
				return delayInitValue;
			}
			set
			{
				delayInitValue = value;
			}
		}
		bool delayInitValue = false;
		int computedBlockWidth
		{
			get
			{
				int o1 = QueueInfo.NavigateCondition(3568);
				var wh = MenuInfo.NavigateTemplate(this);
				// Integer division, so the per-control divisor must be nonzero or a
				// DivideByZeroException is thrown; any remainder is dropped.
				int size = ConnectionCollection.NavigateCondition(o1, (MemoryEventArgs.NavigateCondition(ref wh) + QueueInfo.NavigateCondition(3572)) / DialogLoader.NavigateCondition(this));
				// When the second per-control value is above the threshold, that value is combined
				// with the computed size and used as the result.
				if (DatabaseQueue.NavigateCondition(this) > QueueInfo.NavigateCondition(3576))
					return DockingPaneSite.NavigateCondition(size, DatabaseQueue.NavigateCondition(this));
				return size;
			}
		}
		bool useAccordionValue = false;
		public bool useAccordion
		{
			get
			{
				return useAccordionValue;
			}
			set
			{
				useAccordionValue = value;
			}
		}

		public AutoFieldsControl()
		{
			ToolboxTable.NavigateCondition(this, QueueInfo.NavigateCondition(5860));
		}

		public override void BeginInit()
		{
			// Does nothing; all of the setup work happens in EndInit.
			return;
		}

		void ClearFields()
		{
			// The first call copies every child control present at that moment into
			// initialControls, before the controls are cleared below.
			if (captureInitialControls)
			{
				captureInitialControls = QueueInfo.NavigateCondition(3580) != 0;
				IEnumerator controls = DiskOptions.NavigateCondition(FormLoader.NavigateTemplate(this));
				try
				{
					while (StubSettings.NavigateCondition(controls))
					{
						Control c = XmlFileSettings.NavigateCondition(BookmarkResolver.NavigateCondition(controls));
						DriveSerializer.NavigateCondition(initialControls, c);
					}
				}
				finally
				{
					// The enumerator is disposed only when it turns out to be IDisposable, and
					// this runs even if a cast inside the loop throws.
					IDisposable disposable = ToolbarList.NavigateCondition(controls);
					if (disposable != null)
						TextFileDesigner.NavigateCondition(disposable);
				}
			}

			// Resets the remembered object and scales, so a later OnResize rebuilds from these
			// reset values and not from the previous object.
			currentObject = MenuItemSet.optionsHeader;
			scales = AddinManager.optionsHeader;
			MemoryLoader.NavigateCondition(FormLoader.NavigateTemplate(this));
			PathDictionary.NavigateCondition(resourceStacks);
		}
		public void Init()
		{
			TemplateSet.NavigateCondition(this);
		}
		public void Reset()
		{
			// With no OnInit subscriber there is nothing to build from, so the control is just
			// cleared.
			if (onInit == null)
			{
				ClearFields();
				return;
			}

			localizerPrefix = RegistryTree.optionsHeader;
			// Walks up the parent chain and stops at the first control whose info yields a prefix,
			// or when no parent is left.
			for (var c = NetworkResolver.NavigateTemplate(this); c != null && localizerPrefix == null; c = NetworkResolver.NavigateCondition(c))
			{
				var ctrlInfo = ClientTable.NavigateCondition(c);
				if (ctrlInfo != null)
					localizerPrefix = ConditionSet.NavigateCondition(ctrlInfo);
			}
			// Reads a value from the current tab control before it is replaced, so that it can be
			// applied to the rebuilt tab control further down.
			int num = tabControl != null ? LineHelper.NavigateCondition(tabControl) : QueueInfo.NavigateCondition(3584);
			tabControl = BaseLibNet2020.CommandManager.optionsHeader;

			var e = CommandService.NavigateCondition();
			// Handlers fill the args object, and every definition set used by the build is then
			// copied out of it.
			DomainTree.NavigateCondition(onInit, this, e);
			fieldDefinitions = e.vFields;
			classDefinitions = e.vClasses;
			attributeKeys = e.vAttributeKeys;
			acceptedKeys = e.vAccept;
			rejectedKeys = e.vReject;
			acceptedClasses = e.vAcceptClasses;
			scales = e.vScale;
			prefix = e.prefix;
			ignoreMainClass = e.ignoreMainClass;
			
			if (e.obj != null)
			{
				// The OnAfterInit subscribers see the control only after a build, never after the
				// clear path.
				NavigateCondition(e.obj, e.vScale);
				EventHandler afterInit = onAfterInit;
				if (afterInit != null)
					ConfigCollection.NavigateCondition(afterInit, this, EventArgs.Empty);
			}
			else
			{
				ClearFields();
			}
			// The saved value is applied to the new tab control only if a new one exists and the
			// value passes both bound checks; otherwise it is left alone.
			if (tabControl != null && num >= QueueInfo.NavigateCondition(3588))
			{
				if (num < SolutionLoader.NavigateCondition(MethodStream.NavigateCondition(tabControl)))
					AspectList.NavigateCondition(tabControl, num);
			}
		}
		void BuildRejectPatterns()
		{
			ProjectTable.NavigateCondition(rejectPatterns);
			// Only rejected keys that end with a backslash and an asterisk become patterns; other
			// keys are skipped. rejectedKeys must be non-null here or Where throws.
			IEnumerator<string> keys = CommandContext.NavigateCondition(rejectedKeys.Where((key) => key.EndsWith("\\*")));
			try
			{
				while (StubSettings.NavigateCondition(keys))
				{
					string reg = VectorEditor.NavigateCondition(keys);
					// Each matching key is turned into a Regex and added to the set, so two keys
					// that produce equal Regex objects count once.
					RegistryHelper.NavigateCondition(rejectPatterns, SymbolOptions.NavigateCondition(ActivatorScope.NavigateCondition(reg)));
				}
			}
			finally
			{
				if (keys != null)
					TextFileDesigner.NavigateCondition(keys);
			}
		}

		/// <summary>
		/// Takes ready-made args in place of raising OnInit. It does not touch tabControl or
		/// localizerPrefix, and it leaves the current fields in place when args.obj is null. The
		/// scale map goes only to the build call and is not stored in the scales field.
		/// </summary>
		public void Reset(OnInitArgs args)
		{
			fieldDefinitions = args.vFields;
			classDefinitions = args.vClasses;
			attributeKeys = args.vAttributeKeys;
			acceptedKeys = args.vAccept;
			rejectedKeys = args.vReject;
			acceptedClasses = args.vAcceptClasses;
			prefix = args.prefix;
			ignoreMainClass = args.ignoreMainClass;
			if (args.obj != null)
				NavigateCondition(args.obj, args.vScale);
		}
		public void Populate()
		{
			ActivityFactory.NavigateCondition(this);
		}

		public void RefreshFields()
		{
			if (resourceStacks == null)
				return;

			List<ResourceStack>.Enumerator stacks = PcitureCollection.NavigateCondition(resourceStacks);
			try
			{
				// Each stack gets the same scales map and the same fixed flag.
				while (StubCollection.NavigateCondition(ref stacks))
					MenuInvoker.NavigateCondition(ref stacks).NavigateCondition(scales, QueueInfo.NavigateCondition(3592) != 0);
			}
			finally
			{
				stacks.Dispose();
			}
		}
		public override void EndInit()
		{
			// Skips the build when either check holds; otherwise it makes the same call as Init.
			if (DatabaseEventArgs.NavigateCondition(this) || IconLayout.NavigateCondition())
				return;
			TemplateSet.NavigateCondition(this);
		}
		public event OnInitEvent OnInit
		{
			// Custom accessors combine and remove delegates on the private field, so raising the
			// event means invoking onInit directly, as Reset does.
			add { onInit = (OnInitEvent)AssemblyAttribute.NavigateCondition(onInit, value); }
			remove { onInit = (OnInitEvent)ToolboxCollection.NavigateCondition(onInit, value); }
		}
		OnInitEvent onInit;

		public event EventHandler OnAfterInit
		{
			// The combined delegate is passed through one more helper before it is stored.
			add { onAfterInit = TextFileProvider.NavigateCondition(AssemblyAttribute.NavigateCondition(onAfterInit, value)); }
			remove { onAfterInit = TextFileProvider.NavigateCondition(ToolboxCollection.NavigateCondition(onAfterInit, value)); }
		}
		EventHandler onAfterInit;


		public event OnButtonClickEvent OnButtonClick
		{
			add { onButtonClick = (OnButtonClickEvent)AssemblyAttribute.NavigateCondition(onButtonClick, value); }
			remove { onButtonClick = (OnButtonClickEvent)ToolboxCollection.NavigateCondition(onButtonClick, value); }
		}
		OnButtonClickEvent onButtonClick;
		public event OnPopulateSelectEvent OnPopulateSelect
		{
			add { onPopulateSelect = (OnPopulateSelectEvent)AssemblyAttribute.NavigateCondition(onPopulateSelect, value); }
			remove { onPopulateSelect = (OnPopulateSelectEvent)ToolboxCollection.NavigateCondition(onPopulateSelect, value); }
		}
		OnPopulateSelectEvent onPopulateSelect;
		public static event OnPopulateSelectEvent OnPopulateSelectDefault
		{
			add { onPopulateSelectDefault = (OnPopulateSelectEvent)AssemblyAttribute.NavigateCondition(onPopulateSelectDefault, value); }
			remove { onPopulateSelectDefault = (OnPopulateSelectEvent)ToolboxCollection.NavigateCondition(onPopulateSelectDefault, value); }
		}
		/// <summary>
		/// Static and internal, so one subscription serves every instance.
		/// </summary>
		internal static OnPopulateSelectEvent onPopulateSelectDefault;

		public event OnDefaultValueEvent OnDefaultValue
		{
			add { onDefaultValue = (OnDefaultValueEvent)AssemblyAttribute.NavigateCondition(onDefaultValue, value); }
			remove { onDefaultValue = (OnDefaultValueEvent)ToolboxCollection.NavigateCondition(onDefaultValue, value); }
		}
		OnDefaultValueEvent onDefaultValue = null;

		static int tabHeaderHeight
		{
			get
			{
				// Measured lazily by building a temporary form with a tab control. The height
				// difference is cached, but a result of zero means the form is built again on the
				// next read.
				if (tabHeaderHeightCache == 0)
				{
					Form form = PartitionInfo.NavigateCondition();
					XtraTabControl tab = MemoryContext.NavigateCondition();
					XtraTabPage p1 = EmulatorTree.NavigateCondition(MethodStream.NavigateCondition(tab), PartitionType.NavigateCondition(2177));
					VectorManager.NavigateCondition(FormLoader.NavigateCondition(form), tab);
					ReferenceProvider.NavigateTemplate(form, QueueInfo.NavigateCondition(3596) != 0);
					QueueAttribute.NavigateCondition(form, new Point(QueueInfo.NavigateCondition(3600), QueueInfo.NavigateCondition(3604)));
					BaseLibNet2020.PageInfo.NavigateCondition(form, new Size(QueueInfo.NavigateCondition(3608), QueueInfo.NavigateCondition(3612)));
					MethodList.NavigateCondition(form, (FormStartPosition)QueueInfo.NavigateCondition(3616));
					BaseLibNet2020.Group.NavigateCondition(form);
					AspectList.NavigateCondition(tab, QueueInfo.NavigateCondition(3620));
					int height = BaseLibNet2020.Bitmap.NavigateTemplate(tab);
					var page = ToolboxSite.NavigateCondition(MethodStream.NavigateCondition(tab), QueueInfo.NavigateCondition(3624));
					var height2 = MenuInfo.NavigateCondition(page);
					tabHeaderHeightCache = height - MemoryEventArgs.NavigateCondition(ref height2);
					ResourceLayout.NavigateCondition(form);
				}
				return tabHeaderHeightCache;
			}
		}
		static int tabHeaderHeightCache = QueueInfo.NavigateCondition(5900);

		static void BuildTabHeights(ref List<int> tabHeight, int num2, int num3, int num1, int captionH, int h0, bool onlyOnce, bool fixedSize)
		{
			// A list that already exists is kept unchanged, so the heights are built only once
			// until tabHeights is reset in OnResize.
			if (tabHeight != null)
				return;

			tabHeight = PageStack.NavigateCondition();
			int num = num3 - QueueInfo.NavigateCondition(3628);
			int tabH = QueueInfo.NavigateCondition(3632);
			// Each pass adds the step to the running height, records it, and then adds a fixed
			// gap, so each recorded value is one step and one gap above the one before.
			for (int i = QueueInfo.NavigateCondition(3636); i < h0; i += QueueInfo.NavigateCondition(3644))
			{
				tabH += num;
				BaseLibNet2020.NodeType.NavigateCondition(tabHeight, tabH);
				tabH += QueueInfo.NavigateCondition(3640);
			}
		}

		protected override void OnResize(EventArgs e)
		{
			ClientAttribute.NavigateCondition(this, e);
			// Returns when the check holds, when layout is suspended, when the first check holds
			// and no tab heights exist, when the measured value matches lastResizeValue, or when
			// the first size component is zero.
			if (NodeProvider.NavigateCondition(this))
				return;
			if (layoutSuspended || (DatabaseEventArgs.NavigateCondition(this) && tabHeights == null) || lastResizeValue == BaseLibNet2020.Bitmap.NavigateCondition(this))
				return;
			var size = MenuInfo.NavigateTemplate(this);
			if (MemoryEventArgs.NavigateCondition(ref size) == 0)
				return;
			// Tab heights are cleared so that the rebuild below computes them again for the new
			// size.
			this.tabHeights = ConfigEditor.optionsHeader;
			NavigateCondition(currentObject, scales);
			EventHandler handler = onAfterInit;
			if (handler != null)
				ConfigCollection.NavigateCondition(handler, this, EventArgs.Empty);
		}

		int maxSizeValue;
		internal List<int> tabHeights = null;

		/// <summary>
		/// Supporting fields for delayed handling of a pending control, stored together with its
		/// start time.
		/// </summary>
		Timer timer = null;
		DateTime timerStart;
		Control pendingControl = null;

		OnChangeFieldEvent onChangeField = null;
		EventHandler onChangeControl = null;
		OnVisibleEvent onVisible = null;
		OnEnabledEvent onEnabled = null;
	}
}
