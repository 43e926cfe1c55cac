/*
 * Extends a LabelControl so that marked-up links in its text become clickable entries. Setting
 * Text can trigger ParseLinks, which repeatedly finds an opening and a closing marker, cuts out a
 * url and a link text, and appends a RegistrySerializer for each one to the shared links list.
 * Mouse handlers look up the link under the pointer by matching text blocks against their
 * rectangles. A press records PressedLink, and the next release opens its url and changes its
 * state. LinkLabelControlViewInfo reads Links and PressedLink back to rewrite the display text for
 * each link's state.
 */
using DevExpress.Utils;
using DevExpress.Utils.Text;
using DevExpress.Utils.Text.Internal;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.ViewInfo;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using BaseLibNet2020;


namespace TeltaZo {
	/// <summary>
	/// Links and PressedLink are the state this control shares with LinkLabelControlViewInfo, which
	/// reads both while building DisplayText.
	/// </summary>
	public class LinkLabelControl : LabelControl {
		internal static string optionsHeader;
		internal static string valuesEnabled;
		/// <summary>
		/// Created in the constructor and refilled in place by UpdateLinks, so the list object the
		/// view info reads never changes.
		/// </summary>
		private List<RegistrySerializer> links;
		/// <summary>
		/// Set on mouse down over a link and consumed on mouse up.
		/// </summary>
		private RegistrySerializer pressedLink;
		public LinkLabelControl() {
			links = new List<RegistrySerializer>();
		}
		internal List<RegistrySerializer> Links {
			get { return links; }
		}
		internal RegistrySerializer PressedLink {
			get {
				return pressedLink;
			}
			set {
				// The notifying helper runs only on a real change, so pressing the same link again
				// does no extra work.
				if(pressedLink != value) {
					pressedLink = value;
					DatabaseSite.NavigateCondition(this);
				}
			}
		}
		/// <summary>
		/// The getter and the storing setter both go through helpers. Links are re-parsed before
		/// the value is stored, and only when the helper check on this control passes.
		/// </summary>
		public override string Text {
			get { return SolutionAttribute.NavigateCondition(this); }
			set {
				if(DiskInvoker.NavigateCondition(this))
					UpdateLinks(value);
				ActivitySettings.NavigateCondition(this, value);
			}
		}
		/// <summary>
		/// Empties the list before parsing, so links from earlier text don't pile up; the early
		/// return leaves the current list as it is.
		/// </summary>
		void UpdateLinks(string text) {
			if(NodeProvider.NavigateCondition(this)) return;
			QueueSerializer.NavigateCondition(links);
			ParseLinks(text);
		}
		/// <summary>
		/// Handles one link per call and then recurses on the text after that link's closing
		/// marker, so links are appended in the order they appear and the recursion is as deep as
		/// the number of links.
		/// </summary>
		void ParseLinks(string text) {
			int linkStart = LineEditor.NavigateCondition(text, PartitionType.NavigateCondition(2193));
			// Parsing stops when either marker search returns the sentinel value, so text with an
			// unmatched marker adds no further links.
			if(linkStart == QueueInfo.NavigateCondition(5904)) return;
			int linkEnd = LineEditor.NavigateCondition(text, PartitionType.NavigateCondition(2206));
			if(linkEnd == QueueInfo.NavigateCondition(5908)) return;
			// The url begins right after the opening marker, at an offset derived from that
			// marker.
			int urlStart = linkStart + ProcessDictionary.NavigateTemplate(PartitionType.NavigateCondition(2193));
			// Both searches start at urlStart. If the first character search finds an index below
			// the url terminator, this link is given up and parsing stops.
			int quoteIndex = DialogEditor.NavigateCondition(text, PartitionType.NavigateCondition(1312), urlStart);
			int urlEnd = DialogEditor.NavigateCondition(text, PartitionType.NavigateCondition(1304), urlStart);
			if(quoteIndex < urlEnd) return;
			// The url is the span from urlStart up to, but not including, its terminator.
			string url = ContextTable.NavigateCondition(text, urlStart, urlEnd - urlStart);
			// The link text lies between the url terminator and the closing marker, trimmed by
			// fixed offsets at each end.
			string linkText = ContextTable.NavigateCondition(text, urlEnd + QueueInfo.NavigateCondition(5912), linkEnd - urlEnd - QueueInfo.NavigateCondition(5916));
			// Every parsed link starts with the visited state given by this flag value.
			AddLink(url, linkText, QueueInfo.NavigateCondition(5920) != 0);
			// The remainder starts past the closing marker, at an offset derived from that
			// marker's value.
			ParseLinks(ProcessScope.NavigateCondition(text, linkEnd + ProcessDictionary.NavigateTemplate(PartitionType.NavigateCondition(2206))));
		}
		void AddLink(string url, string text, bool visited) {
			RegistrySerializer link = new RegistrySerializer(text, url, visited);
			ContextFactory.NavigateCondition(links, link);
		}
		/// <summary>
		/// Picks one of two view-info factories based on the same check that makes the mouse
		/// handlers return early.
		/// </summary>
		protected override BaseStyleControlViewInfo CreateViewInfo() {
			if(NodeProvider.NavigateCondition(this)) return ProcessProvider.NavigateCondition(this);
			return EmulatorFactory.NavigateCondition(this);
		}
		/// <summary>
		/// Base handling runs first. The cursor is then updated only when the same check used by
		/// the Text setter passes.
		/// </summary>
		protected override void OnMouseMove(MouseEventArgs e) {
			PcitureEditor.NavigateCondition(this, e);
			if(NodeProvider.NavigateCondition(this)) return;
			if(DiskInvoker.NavigateCondition(this)) UpdateCursor(e);
		}
		/// <summary>
		/// A hand-style cursor over a link and the default one elsewhere, decided by a full hit
		/// test on every move.
		/// </summary>
		void UpdateCursor(MouseEventArgs e) {
			if(GetLinkAt(e) != null)
				DomainManager.NavigateCondition(StreamInfo.NavigateCondition());
			else DomainManager.NavigateCondition(ConfigFactory.NavigateCondition());
		}
		/// <summary>
		/// Matches by text, not by position. If two links share the same text, the earlier one in
		/// the list is always returned.
		/// </summary>
		RegistrySerializer GetLinkAt(MouseEventArgs e) {
			string linkText = GetLinkTextAt(e);
			// The search is skipped when the hit text compares equal to string.Empty, which is
			// what GetLinkTextAt returns when no rectangle holds the pointer.
			if(!ActivatorDesigner.NavigateCondition(linkText, string.Empty)) {
				List<RegistrySerializer>.Enumerator enumerator = AspectQueue.NavigateCondition(Links);
				try {
					while(EmulatorList.NavigateCondition(ref enumerator)) {
						RegistrySerializer link = NodeFactory.NavigateCondition(ref enumerator);
						if(DiskType.NavigateCondition(link.Text, linkText)) return link;
					}
				} finally {
					// The struct enumerator is disposed in finally, so an early return from inside
					// the loop still disposes it.
					enumerator.Dispose();
				}
			}
			return null;
		}
		/// <summary>
		/// Reads two internal lists through members looked up by name with BindingFlags: the string
		/// blocks and their bounds. The two lists are treated as parallel, so rectangle i is
		/// assumed to belong to block i.
		/// </summary>
		string GetLinkTextAt(MouseEventArgs e) {
			List<StringBlock> blocks = BuilderQueue.NavigateCondition(BuilderStack.NavigateCondition(EditorTree.NavigateCondition(BaseLibNet2020.Menu.NavigateTemplate(MemoryAttribute.NavigateCondition(Store.NavigateCondition(this))), PartitionType.NavigateCondition(2221), (System.Reflection.BindingFlags)QueueInfo.NavigateCondition(5924)), MemoryAttribute.NavigateCondition(Store.NavigateCondition(this)), MethodFactory.optionsHeader));
			List<Rectangle> bounds = ServerTree.NavigateCondition(BuilderStack.NavigateCondition(EditorTree.NavigateCondition(BaseLibNet2020.Menu.NavigateTemplate(MemoryAttribute.NavigateCondition(Store.NavigateCondition(this))), PartitionType.NavigateCondition(2234), (System.Reflection.BindingFlags)QueueInfo.NavigateCondition(5928)), MemoryAttribute.NavigateCondition(Store.NavigateCondition(this)), MethodFactory.optionsHeader));
			// The first rectangle whose test against the pointer location passes wins, and the
			// text of the block at the same index is returned.
			for(int i = QueueInfo.NavigateCondition(5932); i < QueueEditor.NavigateCondition(bounds); i += QueueInfo.NavigateCondition(5936)) {
				Rectangle rect = BookmarkQueue.NavigateCondition(bounds, i);
				if(SolutionService.NavigateCondition(ref rect, ConfigConverter.NavigateCondition(e)))
					return DirectoryContext.NavigateCondition(DialogType.NavigateCondition(blocks, i));
			}
			return string.Empty;
		}
		/// <summary>
		/// A press only records the link. Opening waits for the release, so a press with no link
		/// under it leaves PressedLink as it was.
		/// </summary>
		protected override void OnMouseDown(MouseEventArgs e) {
			MenuItemStream.NavigateCondition(this, e);
			if(NodeProvider.NavigateCondition(this)) return;
			if(DiskInvoker.NavigateCondition(this)) {
				RegistrySerializer link = GetLinkAt(e);
				if(link != null) PressedLink = link;
			}
		}
		/// <summary>
		/// Runs after base handling whenever a link was pressed, even if the pointer was released
		/// away from it.
		/// </summary>
		protected override void OnMouseUp(MouseEventArgs e) {
			EditorToken.NavigateCondition(this, e);
			if(NodeProvider.NavigateCondition(this)) return;
			if(PressedLink != null) {
				OpenPressedLink();
				// The state is set after the open attempt, so it changes even when the launch
				// failed and was caught.
				PressedLink.Visited = QueueInfo.NavigateCondition(5940) != 0;
				// The replacement goes through the PressedLink setter, so its change notification
				// runs again.
				PressedLink = StubConverter.optionsHeader;
			}
		}
		/// <summary>
		/// The url is handed to a helper that returns a Process. Any exception is caught and passed
		/// to a dialog helper, so a failed launch never escapes OnMouseUp.
		/// </summary>
		void OpenPressedLink() {
			try {
				Process process = WindowDesigner.NavigateCondition(PartitionOptions.NavigateCondition(PressedLink.Url));
			} catch(Exception ex) {
				DialogResult result = OutlineService.NavigateCondition(ServerAttribute.NavigateCondition(ex));
			}
		}
		/// <summary>
		/// Adjusts proposedSize for the auto size mode, then measures the text, adds padding,
		/// applies limits, and finally picks which dimensions to return based on the mode.
		/// </summary>
		public override Size GetPreferredSize(Size proposedSize) {
			LabelAutoSizeMode mode = StreamResolver.NavigateCondition(this);
			// For this mode, a proposed width or height equal to the given value is replaced
			// before measuring.
			if((int)mode == QueueInfo.NavigateCondition(5944)) {
				if(MemoryEventArgs.NavigateCondition(ref proposedSize) == QueueInfo.NavigateCondition(5948))
					LineSerializer.NavigateCondition(ref proposedSize, QueueInfo.NavigateCondition(5952));
				if(IconContext.NavigateCondition(ref proposedSize) == QueueInfo.NavigateCondition(5956))
					ToolboxLayout.NavigateCondition(ref proposedSize, QueueInfo.NavigateCondition(5960));
			}
			else if((int)mode == QueueInfo.NavigateCondition(5964)) {
				// For this mode, the proposed width is replaced by the control's own width value
				// when it matches either of two values.
				if(MemoryEventArgs.NavigateCondition(ref proposedSize) == QueueInfo.NavigateCondition(5968) || MemoryEventArgs.NavigateCondition(ref proposedSize) == QueueInfo.NavigateCondition(5972))
					LineSerializer.NavigateCondition(ref proposedSize, BaseLibNet2020.Bitmap.NavigateCondition(this));
			}
			EditorProvider.NavigateCondition(Store.NavigateCondition(this));
			// The measurement takes the proposed width as its width hint, so the adjustments above
			// change how the text wraps.
			Size size = StreamStream.NavigateCondition(Store.NavigateCondition(this), PageSerializer.NavigateCondition(Store.NavigateCondition(this), ProcessQueue.NavigateCondition(Store.NavigateCondition(this)), QueueInfo.NavigateCondition(5976) != 0, mode, MemoryEventArgs.NavigateCondition(ref proposedSize)));
			int width = MemoryEventArgs.NavigateCondition(ref size);
			Padding padding = StoreLoader.NavigateCondition(this);
			int widthPadding = ViewHelper.NavigateCondition(ref padding);
			padding = StoreLoader.NavigateCondition(this);
			// Padding is a struct read through a property, so it is fetched again before each ref
			// helper call. The width grows by the two horizontal padding parts, and the height
			// below by the two vertical parts.
			LineSerializer.NavigateCondition(ref size, width + (widthPadding + WindowFactory.NavigateCondition(ref padding)));
			int height = IconContext.NavigateCondition(ref size);
			padding = StoreLoader.NavigateCondition(this);
			int heightPadding = LineLayout.NavigateCondition(ref padding);
			padding = StoreLoader.NavigateCondition(this);
			ToolboxLayout.NavigateCondition(ref size, height + (heightPadding + ServerList.NavigateCondition(ref padding)));
			// Limits are applied to the padded size, not to the raw text size.
			size = ApplySizeLimits(size);
			// Two modes keep the proposed width and take only the computed height; a third returns
			// the full computed size, and any other mode goes through a helper.
			if((int)mode == QueueInfo.NavigateCondition(5980)) return new Size(MemoryEventArgs.NavigateCondition(ref proposedSize), IconContext.NavigateCondition(ref size));
			if((int)mode == QueueInfo.NavigateCondition(5984)) return size;
			if((int)mode == QueueInfo.NavigateCondition(5988)) return new Size(MemoryEventArgs.NavigateCondition(ref proposedSize), IconContext.NavigateCondition(ref size));
			return DomainFactory.NavigateCondition(this, size);
		}
		/// <summary>
		/// The first limit only applies per dimension when that dimension exceeds the threshold.
		/// The second limit is applied every time and after the first, so where the two disagree
		/// its result stands.
		/// </summary>
		Size ApplySizeLimits(Size size) {
			Size limit = StubOptions.NavigateCondition(this);
			if(MemoryEventArgs.NavigateCondition(ref limit) > QueueInfo.NavigateCondition(5992)) {
				limit = StubOptions.NavigateCondition(this);
				LineSerializer.NavigateCondition(ref size, DockingPaneSite.NavigateCondition(MemoryEventArgs.NavigateCondition(ref limit), MemoryEventArgs.NavigateCondition(ref size)));
			}
			limit = StubOptions.NavigateCondition(this);
			if(IconContext.NavigateCondition(ref limit) > QueueInfo.NavigateCondition(5996)) {
				limit = StubOptions.NavigateCondition(this);
				ToolboxLayout.NavigateCondition(ref size, DockingPaneSite.NavigateCondition(IconContext.NavigateCondition(ref limit), IconContext.NavigateCondition(ref size)));
			}
			limit = ConditionService.NavigateCondition(this);
			LineSerializer.NavigateCondition(ref size, ConnectionCollection.NavigateCondition(MemoryEventArgs.NavigateCondition(ref limit), MemoryEventArgs.NavigateCondition(ref size)));
			limit = ConditionService.NavigateCondition(this);
			ToolboxLayout.NavigateCondition(ref size, ConnectionCollection.NavigateCondition(IconContext.NavigateCondition(ref limit), IconContext.NavigateCondition(ref size)));
			return size;
		}
		/// <summary>
		/// Casts the base view info, assuming CreateViewInfo produced a LinkLabelControlViewInfo.
		/// </summary>
		protected LinkLabelControlViewInfo ViewInfo {
			get {
				return PartitionFactory.NavigateCondition(StubDesigner.NavigateCondition(this));
			}
		}
	}
	/// <summary>
	/// Builds the text shown on screen from the owner's raw text and the owner's link state.
	/// </summary>
	public class LinkLabelControlViewInfo : LabelControlViewInfo {
		public LinkLabelControlViewInfo(BaseStyleControl control) : base(control) { }
		/// <summary>
		/// For each link, the opening sequence (marker, url, terminator) is replaced by one of
		/// three strings. The pressed state is checked before the visited state, so a pressed link
		/// always shows as pressed.
		/// </summary>
		public override string DisplayText {
			get {
				string text = NetworkTable.NavigateCondition(this);
				if(PaneEditor.NavigateCondition(this).Links != null) {
					List<RegistrySerializer>.Enumerator enumerator = AspectQueue.NavigateCondition(PaneEditor.NavigateCondition(this).Links);
					try {
						while(EmulatorList.NavigateCondition(ref enumerator)) {
							RegistrySerializer link = NodeFactory.NavigateCondition(ref enumerator);
							if(GroupDictionary.NavigateCondition(link, PaneEditor.NavigateCondition(this).PressedLink)) text = TextFileList.NavigateCondition(text, MenuItemStack.NavigateCondition(PartitionType.NavigateCondition(2193), link.Url, PartitionType.NavigateCondition(1304)), PartitionType.NavigateCondition(2259));
							else if(link.Visited) text = TextFileList.NavigateCondition(text, MenuItemStack.NavigateCondition(PartitionType.NavigateCondition(2193), link.Url, PartitionType.NavigateCondition(1304)), PartitionType.NavigateCondition(2288));
							else text = TextFileList.NavigateCondition(text, MenuItemStack.NavigateCondition(PartitionType.NavigateCondition(2193), link.Url, PartitionType.NavigateCondition(1304)), PartitionType.NavigateCondition(2329));
							// The closing marker is replaced on every pass of the loop, once per
							// link.
							text = TextFileList.NavigateCondition(text, PartitionType.NavigateCondition(2206), PartitionType.NavigateCondition(2360));
						}
					} finally {
						enumerator.Dispose();
					}
				}
				return text;
			}
		}
		/// <summary>
		/// Goes through helpers to reach the owning control, whose Links and PressedLink
		/// DisplayText reads.
		/// </summary>
		public LinkLabelControl OwnerControl {
			get { return DeploymentTable.NavigateCondition(OptionsLoader.NavigateCondition(this)); }
		}
		/// <summary>
		/// Delegates to a helper, passing this view info along with the text, hotkey flag, mode and
		/// width hint.
		/// </summary>
		public Size CalcTextSize(string Text, bool useHotkeyPrefix, LabelAutoSizeMode mode, int predWidth) {
			return ImageManager.NavigateCondition(this, Text, useHotkeyPrefix, mode, predWidth);
		}
		protected internal StringInfo StringInfo {
			get { return Addin.NavigateCondition(this); }
			set { DirectorySettings.NavigateCondition(this, value); }
		}
	}
}
