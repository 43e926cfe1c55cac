/*
 * Turns attribute-described fields into layout entries and handles the events raised by their
 * editors. Four build overloads share one path: filter the field, pick or create its group in the
 * shared groups dictionary, build a caption, label, panel or line control, wrap it in a
 * ResourceStack and insert it into the group in index order while also appending it to gn. The
 * editor handlers answer default-value requests through ho and route Enter, line leave, tab or
 * arrow moves and debounced edits to DaltaraUti.HandleImeEnter. ht, hs and hr are shared between
 * these handlers under lock(this), and the changing handler must run first to create and start the
 * timer.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.ViewInfo;
using DevExpress.XtraEditors.Registrator;
using System.Reflection;
using DevExpress.Utils;
using DevExpress.XtraLayout;
using System.ComponentModel;
using System.Linq;
using DevExpress.Skins;

namespace TeltaZo
{
	public partial class AutoFieldsControl : PanelControl, ISupportInitialize
	{
		/// <summary>
		/// Builds a BarCaption entry; besides the checks shared with the other overloads it also
		/// asks the overload taking dataSource, member and name, and it is the only overload that
		/// calls the new entry's NavigateCondition after insertion.
		/// </summary>
		private bool NavigateCondition(Stack<ClassDefinitionAttribute> containers, Dictionary<string, PathToken> groups, CaptionDefinitionAttribute definition, string fieldName, bool wrap, int separator, MemberInfo member, object dataSource)
		{
			// When gt has any names, only those names pass; an empty gt lets every field through.
			if (gt.Count > 0)
			{
				if (!gt.Contains(fieldName))
					return false;
			}
			if (this.valuesEnabled.Contains(fieldName))
				return false;
			// The innermost container definition on the stack supplies group label and size,
			// falling back to the static optionsHeader when the stack gives none.
			var c = DaltaraUti.PeekSecure(containers) ?? AutoFieldsControl.optionsHeader;
			if (!definition.visible)
				return false;
			if (dataSource != null)
			{
				if (!gq.ContainsKey(fieldName))
					return false;
			}

			// apply dynamic attributes
			var dda = gq[fieldName] as CaptionDefinitionAttribute;
			if (dda != null)
				definition = dda;

			if (!NavigateCondition(dataSource, member, definition.name))
				return false;

			// The group key is the definition's groupLabel, else the container's, else empty; the
			// empty key always gets group index 0 whatever groupIndex says.
			string groupHeaderName = definition.groupLabel ?? c.groupLabel ?? string.Empty;
			PathToken group;
			if (groups.ContainsKey(groupHeaderName))
			{
				group = groups[groupHeaderName];
			}
			else
			{
				var o = new PathToken() { nt = c };
				o.optionsHeader = string.IsNullOrEmpty(groupHeaderName) ? 0 : definition.groupIndex;
				o.ns = DaltaraUti.FindStringResource(groupHeaderName, lookupRefPrefix: true, nameTryLevel: this.he);
				o.valuesEnabled = c.size;
				group = o;
				groups[groupHeaderName] = group;
			}

			if (definition.wrapLabels)
				wrap = true;
			if (definition.separatorSize > 0)
				separator = definition.separatorSize;

			var up = new ResourceStack(this)
			{
				oa = fieldName,
				ob = dataSource,
				oc = member,
				oi = definition
			};
			var caption = new BarCaption() { Tag = up };
			caption.Text = DaltaraUti.FindStringResource(definition.label, lookupRefPrefix: true, nameTryLevel: this.he);

			caption.Appearance.TextOptions.HAlignment = definition.alignment == StringAlignment.Near ? HorzAlignment.Near :
										definition.alignment == StringAlignment.Center ? HorzAlignment.Center : HorzAlignment.Far;
			// The font keeps the control's family and scales its size, e.g. size 9 with fontScale
			// 1.5 gives 13.5, bold or regular by the definition.
			caption.Font = new Font(this.Font.FontFamily, (float)(this.Font.Size * definition.fontScale), definition.bold ? FontStyle.Bold : FontStyle.Regular);
			caption.Padding = new System.Windows.Forms.Padding(2, 0, 2, 0);
			up.oe = caption;
			up.od = definition.index;
			up.valuesEnabled = definition.labelSize;
			up.nodeInitialized = 0;
			up.og = wrap;
			up.namesInitialized = separator;
			up.logPosition = definition.leftOffsetSize;
			wrap = false;
			separator = 0;
			// realign controls with same index value
			int no = 0;
			no = 0;
			// Finds the first entry with a larger index, so equal indexes keep arrival order: with
			// indexes [1,2,2,5] a new index 2 goes in at position 3, after both 2s.
			while (no < group.nu.Count)
			{
				int i2 = group.nu[no].od;
				if (definition.index < i2)
					break;
				no++;
			}

			// create
			gn.Add(up);
			group.nu.Insert(no, up);
			up.NavigateCondition(gp, false);
			return true;
		}

		/// <summary>
		/// Builds a label entry the same way, with the LabelControl coming from the
		/// DataDefinitionAttribute overload.
		/// </summary>
		private bool NavigateCondition(Stack<ClassDefinitionAttribute> containers, Dictionary<string, PathToken> groups, LabelDefinitionAttribute definition, string fieldName, bool wrap, int separator, MemberInfo member, object dataSource)
		{
			// conditional discard of fields (the field itself)
			if (gt.Count > 0)
			{
				if (!gt.Contains(fieldName))
					return false;
			}

			// conditional discard of field-setting (keeps the field)
			if (this.valuesEnabled.Contains(fieldName))
				return false;

			// get nearest declared container definition
			var c = DaltaraUti.PeekSecure(containers) ?? AutoFieldsControl.optionsHeader;

			// skip field if its not visible as label content
			if (!definition.visible)
				return false;

			// skip field if no bound property was detected
			if (dataSource != null)
			{
				if (!gq.ContainsKey(fieldName))
					return false;
			}

			// apply dynamic attributes
			var dda = gq[fieldName] as LabelDefinitionAttribute;
			if (dda != null)
				definition = dda;

			string groupHeaderName = definition.groupLabel ?? c.groupLabel ?? string.Empty;
			PathToken group;
			// create-lookup a group header for this control
			if (groups.ContainsKey(groupHeaderName))
			{
				group = groups[groupHeaderName];
			}
			else
			{
				var o = new PathToken() { nt = c };
				o.optionsHeader = string.IsNullOrEmpty(groupHeaderName) ? 0 : definition.groupIndex;
				o.ns = DaltaraUti.FindStringResource(groupHeaderName, lookupRefPrefix: true, nameTryLevel: this.he);
				o.valuesEnabled = c.size;
				group = o;
				groups[groupHeaderName] = group;
			}

			if (definition.wrapLabels)
				wrap = true;
			if (definition.separatorSize > 0)
				separator = definition.separatorSize;

			// The label may be null; alignment is then skipped and the entry still gets inserted
			// with a null oe.
			LabelControl label = NavigateCondition((DataDefinitionAttribute)definition);
			if (label != null)
			{
				// Alignments other than Near, Center and Far leave the label's own horizontal
				// alignment as it is.
				switch (definition.alignment)
				{
					case StringAlignment.Near: label.Appearance.TextOptions.HAlignment = HorzAlignment.Near; break;
					case StringAlignment.Center: label.Appearance.TextOptions.HAlignment = HorzAlignment.Center; break;
					case StringAlignment.Far: label.Appearance.TextOptions.HAlignment = HorzAlignment.Far; break;
				}
			}

			var up = new ResourceStack(this)
			{
				oa = fieldName,
				ob = dataSource,
				oc = member,
				oi = definition,
				oe = label,
				od = definition.index,
				valuesEnabled = definition.labelSize,
				nodeInitialized = 0,
				og = wrap,
				namesInitialized = separator,
				logPosition = definition.leftOffsetSize
			};
			wrap = false;
			separator = 0;
			// realign controls with same index value
			int no = 0;
			no = 0;
			while (no < group.nu.Count)
			{
				int i2 = group.nu[no].od;
				if (definition.index < i2)
					break;
				no++;
			}
			// create
			gn.Add(up);
			group.nu.Insert(no, up);
			return true;
		}

		/// <summary>
		/// Builds an entry whose control is a borderless PanelControl, titled with the translated
		/// label and tagged with the entry so handlers can find it.
		/// </summary>
		private bool NavigateCondition(Stack<ClassDefinitionAttribute> containers, Dictionary<string, PathToken> groups, DummyDefinitionAttribute definition, string fieldName, bool wrap, int separator, MemberInfo member, object dataSource)
		{
			// conditional discard of fields (the field itself)
			if (gt.Count > 0)
			{
				if (!gt.Contains(fieldName))
					return false;
			}

			// conditional discard of field-setting (keeps the field)
			if (this.valuesEnabled.Contains(fieldName))
				return false;

			// get nearest declared container definition
			var c = DaltaraUti.PeekSecure(containers) ?? AutoFieldsControl.optionsHeader;

			// skip field if its not visible as label content
			if (!definition.visible)
				return false;

			// skip field if no bound property was detected
			if (dataSource != null)
			{
				if (!gq.ContainsKey(fieldName))
					return false;
			}

			// apply dynamic attributes
			var dda = gq[fieldName] as DummyDefinitionAttribute;
			if (dda != null)
				definition = dda;

			string groupHeaderName = definition.groupLabel ?? c.groupLabel ?? string.Empty;
			PathToken group;
			// create-lookup a group header for this control
			if (groups.ContainsKey(groupHeaderName))
			{
				group = groups[groupHeaderName];
			}
			else
			{
				var gh = new PathToken() { nt = c };
				gh.optionsHeader = string.IsNullOrEmpty(groupHeaderName) ? 0 : definition.groupIndex;
				gh.ns = DaltaraUti.FindStringResource(groupHeaderName, lookupRefPrefix: true, nameTryLevel: this.he);
				gh.valuesEnabled = c.size;
				group = gh;
				groups[groupHeaderName] = group;
			}

			if (definition.wrapLabels)
				wrap = true;
			if (definition.separatorSize > 0)
				separator = definition.separatorSize;

			var up = new ResourceStack(this)
			{
				oa = fieldName,
				ob = dataSource,
				oc = member,
				oi = definition,
			};
			PanelControl panelControl = new PanelControl() { BorderStyle = BorderStyles.NoBorder, Tag = up };
			panelControl.Text = DaltaraUti.FindStringResource(definition.label, lookupRefPrefix: true, nameTryLevel: this.he);
			up.oe = panelControl;
			up.od = definition.index;
			up.valuesEnabled = definition.labelSize;
			up.nodeInitialized = 0;
			up.og = wrap;
			up.namesInitialized = separator;
			up.logPosition = definition.leftOffsetSize;
			wrap = false;
			separator = 0;

			// realign controls with same index value
			int no = 0;
			no = 0;
			while (no < group.nu.Count)
			{
				int i2 = group.nu[no].od;
				if (definition.index < i2)
					break;
				no++;
			}

			// create
			gn.Add(up);
			group.nu.Insert(no, up);
			return true;
		}

		/// <summary>
		/// Separator entries skip the gt and valuesEnabled filters, so those lists never remove
		/// them; separatorSize is not read and namesInitialized is left at its default.
		/// </summary>
		private bool NavigateCondition(Stack<ClassDefinitionAttribute> containers, Dictionary<string, PathToken> groups, SeparatorDefinitionAttribute definition, string fieldName, bool wrap, int separator, MemberInfo member, object dataSource)
		{
			// get nearest declared container definition
			var c = DaltaraUti.PeekSecure(containers) ?? AutoFieldsControl.optionsHeader;

			// skip field if its not visible as label content
			if (!definition.visible)
				return false;

			// skip field if no bound property was detected
			if (dataSource != null)
			{
				if (!gq.ContainsKey(fieldName))
					return false;
			}

			// apply dynamic attributes
			var dda = gq[fieldName] as SeparatorDefinitionAttribute;
			if (dda != null)
				definition = dda;

			string groupHeaderName = definition.groupLabel ?? c.groupLabel ?? string.Empty;
			PathToken group;
			// create-lookup a group header for this control
			if (groups.ContainsKey(groupHeaderName))
			{
				group = groups[groupHeaderName];
			}
			else
			{
				var o = new PathToken() { nt = c };
				o.optionsHeader = string.IsNullOrEmpty(groupHeaderName) ? 0 : definition.groupIndex;
				o.ns = DaltaraUti.FindStringResource(groupHeaderName, lookupRefPrefix: true, nameTryLevel: this.he);
				o.valuesEnabled = c.size;
				group = o;
				groups[groupHeaderName] = group;
			}

			if (definition.wrapLabels)
				wrap = true;

			// og is set true here but replaced by wrap a few lines below.
			var up = new ResourceStack(this)
			{
				oa = fieldName,
				ob = dataSource,
				oc = member,
				oi = definition,
				og = true,
			};
			// A fixed 2-pixel, non-autosized label whose only visible content is a centred
			// horizontal line.
			LabelControl line = new LabelControl() { Text = string.Empty, AutoSizeMode = LabelAutoSizeMode.None, Height = 2, LineLocation = LineLocation.Center, LineOrientation = LabelLineOrientation.Horizontal, LineVisible = true };
			up.oe = line;
			up.od = definition.index;
			up.valuesEnabled = definition.labelSize;
			up.nodeInitialized = 0;
			up.og = wrap;
			up.logPosition = definition.leftOffsetSize;
			wrap = false;
			separator = 0;

			// realign controls with same index value
			int no = 0;
			no = 0;
			while (no < group.nu.Count)
			{
				int i2 = group.nu[no].od;
				if (definition.index < i2)
					break;
				no++;
			}

			// create
			gn.Add(up);
			group.nu.Insert(no, up);
			return true;
		}

		/// <summary>
		/// Fills a default-value request: it returns without touching e.value when ho has no
		/// handler, no editor is found, the editor's Tag is not a ResourceStack, or that entry has
		/// no field name.
		/// </summary>
		private void NavigateCondition(object sender, EditDefault.DefaultValueArgs e)
		{
			if (ho == null)
				return;

			var editor = DaltaraUti.ExtractEditor(sender);
			if (editor == null)
				return;

			// find an entry that corresponds to editor
			var up = editor.Tag as ResourceStack;
			if (up == null)
				return;

			if (string.IsNullOrEmpty(up.oa))
				return;

			// The ho handler receives the field name and whatever value it sets is copied back
			// into the editor's request.
			OnDefaultValueArgs args = new OnDefaultValueArgs() { name = up.oa };
			ho(this, args);
			e.value = args.value;
		}

		// source of keypress from editors
		private void NavigateCondition(object sender, KeyEventArgs e)
		{
			Control control = DaltaraUti.FindControlOrNull(sender);
			if (control == null)
				return;

			// Only Enter is handled, and it triggers the update only for the control last recorded
			// in ht, so Enter in any other editor does nothing.
			switch (e.KeyData)
			{
				case Keys.Return:
					lock (this)
					{
						if (control == this.ht)
							DaltaraUti.HandleImeEnter(this);
					}
					break;
			}
		}

		// source of keypress from editors: keys ultra-combobox edit started (showing its editable child)
		private void NavigateTemplate(object sender, KeyEventArgs e)
		{
			// The handler can be attached to the combo's inner child, so the enclosing
			// ImageComboBoxEdit is looked up from the sender.
			ImageComboBoxEdit ucb = DaltaraUti.FindAscendant<ImageComboBoxEdit>(sender);
			if (ucb == null)
				return;

			switch (e.KeyData)
			{
				case Keys.Return:
					// Enter clears the combo to null only when its properties allow null input;
					// otherwise the key is ignored.
					if (ucb.Properties.AllowNullInput == DefaultBoolean.True)
						ucb.EditValue = null;
					break;
			}
		}

		// caret change in an editor: arms the delayed update
		private void NavigateCondition(object sender, DevExpress.XtraEditors.Controls.ChangingEventArgs e)
		{
			// While gs is set, changes neither record the control nor arm the timer.
			if (gs)
				return;

			Control newControl = DaltaraUti.FindControlOrNull(sender);
			if (newControl == null)
				return;

			ht = newControl;
			lock (this)
			{
				// Each change restamps hs, so a run of quick edits keeps pushing the update back;
				// the timer is created once at 100 ms and reused.
				hs = DateTime.Now;
				if (hr == null)
				{
					hr = new Timer() { Interval = 100 };
					hr.Tick += NavigateCondition;
				}
				if (!hr.Enabled)
				{
					hr.Enabled = true;
				}
			}
		}

		// fires the update once the caret has been still long enough
		private void NavigateCondition(object sender, EventArgs e)
		{
			// Tick and the changing handler both lock the control, so hs and the timer's enabled
			// state are read and written together.
			lock (this)
			{
				TimeSpan ts = DateTime.Now - hs;
				// Fires only after a pause longer than the interval: edits at 0, 50 and 80 ms give
				// 20 ms at the first tick near 100 ms, so it waits, then about 120 ms at the next
				// tick, which stops the timer and runs the update once.
				if (ts.TotalMilliseconds > hr.Interval)
				{
					hr.Enabled = false;
					DaltaraUti.HandleImeEnter(this);
				}
			}
		}

		// invoked when caret leaves the line
		private void NavigateTemplate(object sender, EventArgs e)
		{
			Control control = DaltaraUti.FindControlOrNull(sender);
			if (control == null)
				return;

			lock (this)
			{
				// Leaving runs the update only for the control recorded in ht, the one last edited
				// or moved to.
				if (this.ht == control)
					DaltaraUti.HandleImeEnter(this);
			}
		}

		// handles caret line change (source: tab, arrow up, arrow down)
		private void UpdateAssistant(object sender, EventArgs e)
		{
			Control control = DaltaraUti.FindControlOrNull(sender);
			if (control == null || gs)
				return;

			lock (this)
			{
				// treat as caret leave
				this.ht = control;
				try
				{
					DaltaraUti.HandleImeEnter(this);
				}
				finally
				{
					// ht is cleared in finally, even if the update throws, so a later leave event
					// from the same control does not run the update a second time.
					ht = null;
				}
			}
		}

	}
}
