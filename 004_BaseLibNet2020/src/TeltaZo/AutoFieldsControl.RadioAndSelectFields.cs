/*
 * Builds one editor row per member: a radio-style CheckEdit in the first overload and a combo box
 * in the second. Both overloads share the same steps, with the select overload also filling its
 * list and loading the current value. A member is skipped when gt is non-empty and lacks its name,
 * when valuesEnabled lists it, or when gq lacks it while a target is given. An override definition
 * found in gq replaces the passed one. The label picks a group PathToken in groups, creating one
 * on first use, and a ResourceStack holding target, member, definition, name and sizes is tagged
 * onto the editor. It is then added to gn and inserted into the group's nu list, ordered by
 * definition index.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Reflection;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DaltaraLib.Win.Common;

namespace TeltaZo
{
	public partial class AutoFieldsControl : DevExpress.XtraEditors.PanelControl, ISupportInitialize
	{
		private bool NavigateCondition(Stack<AutoFieldsControl.ClassDefinitionAttribute> classStack, Dictionary<string, AutoFieldsControl.PathToken> groups, AutoFieldsControl.RadioDefinitionAttribute definition, string name, bool headerLine, int separatorSize, MemberInfo member, object target)
		{
			if (this.gt.Count > 0)
			{
				if (!this.gt.Contains(name))
				{
					return false;
				}
			}
			if (this.valuesEnabled.Contains(name))
			{
				return false;
			}
			if (!this.gq.ContainsKey(name) && target != null)
			{
				return false;
			}
			// The gq entry wins only when it is itself a RadioDefinitionAttribute; any other entry
			// leaves the passed definition in place.
			AutoFieldsControl.RadioDefinitionAttribute radioDefinitionAttribute = this.gq[name] as AutoFieldsControl.RadioDefinitionAttribute;
			if (radioDefinitionAttribute != null)
			{
				definition = radioDefinitionAttribute;
			}
			// The ?? falls back to the shared optionsHeader attribute when the peek yields null,
			// so later reads of groupLabel and size have an object to use.
			AutoFieldsControl.ClassDefinitionAttribute classDefinitionAttribute = DaltaraUti.PeekSecure<AutoFieldsControl.ClassDefinitionAttribute>(classStack) ?? AutoFieldsControl.optionsHeader;
			if (!definition.visible)
			{
				return false;
			}
			// The member's own groupLabel takes precedence over the class one; with neither, every
			// such member lands in the group keyed by the empty string.
			string text = definition.groupLabel ?? classDefinitionAttribute.groupLabel ?? string.Empty;
			AutoFieldsControl.PathToken pathToken;
			if (groups.ContainsKey(text))
			{
				pathToken = groups[text];
			}
			else
			{
				// The first member seen for a label fixes the group's settings: an empty label
				// always gets 1, otherwise that member's groupIndex, and later members of the
				// group cannot change it.
				pathToken = new AutoFieldsControl.PathToken
				{
					nt = classDefinitionAttribute,
					optionsHeader = (DaltaraUti.IsEmpty(text) ? 1 : definition.groupIndex),
					ns = DaltaraUti.Translate(text, false, true, this.he),
					valuesEnabled = classDefinitionAttribute.size
				};
				groups.Add(text, pathToken);
			}
			// headerLine and separatorSize are by-value parameters, so a definition can only
			// switch the header on, and separatorSize is only replaced by a positive value.
			if (definition.headerLine)
			{
				headerLine = true;
			}
			if (definition.separatorSize > 0)
			{
				separatorSize = definition.separatorSize;
			}
			AutoFieldsControl.ResourceStack resourceStack = new AutoFieldsControl.ResourceStack(this)
			{
				ob = target,
				oc = member,
				oi = definition,
				oa = name
			};
			CheckEdit checkEdit = new CheckEdit();
			checkEdit.Text = string.Empty;
			checkEdit.Tag = resourceStack;
			checkEdit.ToolTip = DaltaraUti.Translate(definition.tooltip, false, true, this.he);
			CheckEdit checkEdit2 = checkEdit;
			checkEdit2.Properties.CheckStyle = CheckStyles.Radio;
			// CheckEdits sharing a RadioGroupIndex act as one radio group, so checking one clears
			// the others with the same index.
			checkEdit2.Properties.RadioGroupIndex = definition.groupIndex;
			if (definition.nativeLabel)
			{
				if (!DaltaraUti.IsEmpty(definition.label))
				{
					checkEdit2.Properties.AllowHtmlDraw = DefaultBoolean.True;
					checkEdit2.AllowHtmlTextInToolTip = DefaultBoolean.True;
					checkEdit2.Text = DaltaraUti.Translate(definition.label, false, true, this.he);
					// With textOnTheRight false the glyph goes to the far side, leaving the text
					// before it.
					checkEdit2.Properties.GlyphAlignment = (!definition.textOnTheRight) ? HorzAlignment.Far : HorzAlignment.Near;
					// alignment 0 maps to Near, 1 to Center, and any other value to Far.
					checkEdit2.Properties.Appearance.TextOptions.HAlignment = ((int)definition.alignment == 0) ? HorzAlignment.Near : (((int)definition.alignment == 1) ? HorzAlignment.Center : HorzAlignment.Far);
				}
			}
			checkEdit2.AllowHtmlTextInToolTip = DefaultBoolean.True;
			checkEdit2.Enabled = definition.enabled;
			checkEdit2.EditValueChanged += this.UpdateAssistant;
			checkEdit2.Leave += this.NavigateTemplate;
			checkEdit2.KeyDown += this.NavigateCondition;
			resourceStack.of = checkEdit2;
			resourceStack.od = definition.index;
			// A native label is drawn inside the CheckEdit itself, so a fixed 100 replaces
			// labelSize for this row.
			resourceStack.valuesEnabled = (definition.nativeLabel ? 100 : definition.labelSize);
			resourceStack.nodeInitialized = definition.editSize;
			resourceStack.og = headerLine;
			resourceStack.namesInitialized = separatorSize;
			resourceStack.logPosition = definition.leftOffsetSize;
			// Only rows without a native label get a separate label control, built from the
			// definition and kept in oe.
			if (!definition.nativeLabel)
			{
				resourceStack.oe = this.NavigateCondition((AutoFieldsControl.DataDefinitionAttribute)definition);
			}
			// Finds the slot after every entry whose od is at most this index, so equal indices
			// keep arrival order; with ods 1, 3, 3, 5 and index 3, num stops at 3 and the row goes
			// before 5.
			int num = 0;
			while (num < pathToken.nu.Count)
			{
				int od = pathToken.nu[num].od;
				if (definition.index < od)
				{
					break;
				}
				num++;
			}
			resourceStack.NavigateCondition(this.gp, false);
			this.gn.Add(resourceStack);
			pathToken.nu.Insert(num, resourceStack);
			return true;
		}

		private bool NavigateCondition(Stack<AutoFieldsControl.ClassDefinitionAttribute> classStack, Dictionary<string, AutoFieldsControl.PathToken> groups, AutoFieldsControl.SelectDefinitionAttribute definition, string name, bool headerLine, int separatorSize, MemberInfo member, object target)
		{
			if (this.gt.Count > 0)
			{
				if (!this.gt.Contains(name))
				{
					return false;
				}
			}
			if (this.valuesEnabled.Contains(name))
			{
				return false;
			}
			if (!this.gq.ContainsKey(name) && target != null)
			{
				return false;
			}
			// Unlike the radio overload, the override inherits selectName when it has none, and
			// editEnable can be switched on by the passed definition but never off.
			AutoFieldsControl.SelectDefinitionAttribute selectDefinitionAttribute = this.gq[name] as AutoFieldsControl.SelectDefinitionAttribute;
			if (selectDefinitionAttribute != null)
			{
				if (string.IsNullOrEmpty(selectDefinitionAttribute.selectName))
				{
					selectDefinitionAttribute.selectName = definition.selectName;
				}
				if (definition.editEnable)
				{
					selectDefinitionAttribute.editEnable = definition.editEnable;
				}
				definition = selectDefinitionAttribute;
			}
			AutoFieldsControl.ClassDefinitionAttribute classDefinitionAttribute = DaltaraUti.PeekSecure<AutoFieldsControl.ClassDefinitionAttribute>(classStack) ?? AutoFieldsControl.optionsHeader;
			if (!definition.visible)
			{
				return false;
			}
			string text = definition.groupLabel ?? classDefinitionAttribute.groupLabel ?? string.Empty;
			AutoFieldsControl.PathToken pathToken;
			if (groups.ContainsKey(text))
			{
				pathToken = groups[text];
			}
			else
			{
				pathToken = new AutoFieldsControl.PathToken
				{
					nt = classDefinitionAttribute,
					optionsHeader = (DaltaraUti.IsEmpty(text) ? 1 : definition.groupIndex),
					ns = DaltaraUti.Translate(text, false, true, this.he),
					valuesEnabled = classDefinitionAttribute.size
				};
				groups.Add(text, pathToken);
			}
			if (definition.headerLine)
			{
				headerLine = true;
			}
			if (definition.separatorSize > 0)
			{
				separatorSize = definition.separatorSize;
			}
			AutoFieldsControl.ResourceStack resourceStack = new AutoFieldsControl.ResourceStack(this)
			{
				ob = target,
				oc = member,
				oi = definition,
				oa = name,
				od = definition.index,
				valuesEnabled = definition.labelSize,
				nodeInitialized = definition.editSize,
				og = headerLine,
				namesInitialized = separatorSize,
				logPosition = definition.leftOffsetSize
			};
			resourceStack.oe = this.NavigateCondition((AutoFieldsControl.DataDefinitionAttribute)definition);
			ComboBoxEdit comboBoxEdit;
			// A non-editable select uses an ImageComboBoxEdit that opens on a single click and has
			// its text box disabled, so only listed items can be chosen.
			if (!definition.editEnable)
			{
				ImageComboBoxEdit imageComboBoxEdit = new ImageComboBoxEdit();
				imageComboBoxEdit.ToolTip = DaltaraUti.Translate(definition.tooltip, false, true, this.he);
				imageComboBoxEdit.AllowHtmlTextInToolTip = DefaultBoolean.True;
				imageComboBoxEdit.Enabled = definition.enabled;
				ImageComboBoxEdit imageComboBoxEdit2 = imageComboBoxEdit;
				imageComboBoxEdit2.Properties.ReadOnly = definition.readOnly;
				imageComboBoxEdit2.Enabled = definition.enabled;
				imageComboBoxEdit2.Properties.AllowNullInput = (!DaltaraUti.IsEmpty(definition.emptyString)) ? DefaultBoolean.True : DefaultBoolean.False;
				imageComboBoxEdit2.Properties.NullText = DaltaraUti.Translate(definition.emptyString, false, true, this.he);
				if (!definition.editEnable)
				{
					imageComboBoxEdit2.Properties.ShowDropDown = ShowDropDown.SingleClick;
					imageComboBoxEdit2.Properties.TextEditStyle = TextEditStyles.DisableTextEditor;
				}
				imageComboBoxEdit2.KeyDown += this.NavigateTemplate;
				imageComboBoxEdit2.EditValueChanged += this.UpdateAssistant;
				imageComboBoxEdit2.Tag = resourceStack;
				resourceStack.of = imageComboBoxEdit2;
				comboBoxEdit = imageComboBoxEdit2;
			}
			else
			{
				ComboBoxEdit comboBoxEdit2 = new ComboBoxEdit();
				comboBoxEdit2.ToolTip = DaltaraUti.Translate(definition.tooltip, false, true, this.he);
				comboBoxEdit2.AllowHtmlTextInToolTip = DefaultBoolean.True;
				comboBoxEdit2.Enabled = definition.enabled;
				ComboBoxEdit comboBoxEdit3 = comboBoxEdit2;
				comboBoxEdit3.Properties.ReadOnly = definition.readOnly;
				comboBoxEdit3.Enabled = definition.enabled;
				comboBoxEdit3.Properties.AllowNullInput = (!DaltaraUti.IsEmpty(definition.emptyString)) ? DefaultBoolean.True : DefaultBoolean.False;
				comboBoxEdit3.Properties.NullText = DaltaraUti.Translate(definition.emptyString, false, true, this.he);
				comboBoxEdit3.KeyDown += this.NavigateTemplate;
				comboBoxEdit3.EditValueChanged += this.UpdateAssistant;
				comboBoxEdit3.Tag = resourceStack;
				resourceStack.of = comboBoxEdit3;
				comboBoxEdit = comboBoxEdit3;
			}
			// The instance handler hm is used when set, otherwise the static hn; with neither, or
			// with no member, the list is left empty and no value is loaded.
			AutoFieldsControl.OnPopulateSelectEvent onPopulateSelectEvent = this.hm ?? AutoFieldsControl.hn;
			if (onPopulateSelectEvent != null)
			{
				if (member != null)
				{
					if (!DaltaraUti.IsEmpty(definition.selectName))
					{
						AutoFieldsControl.OnPopulateSelectArgs onPopulateSelectArgs = new AutoFieldsControl.OnPopulateSelectArgs
						{
							name = definition.selectName,
							select = comboBoxEdit.Properties
						};
						AutoFieldsControl.OnPopulateSelectArgs e = onPopulateSelectArgs;
						// The handler receives the editor's Properties and may add items for the
						// named list.
						onPopulateSelectEvent(this, e);
					}
					// Enum values are used only as a fallback when the handler added nothing; each
					// item shows the value's ToString and stores the enum value.
					if (comboBoxEdit.Properties.Items.Count == 0)
					{
						if (DaltaraUti.GetMemberType(member).IsEnum)
						{
							comboBoxEdit.Properties.Items.Clear();
							foreach (Enum value in Enum.GetValues(DaltaraUti.GetMemberType(member)))
							{
								ImageComboBoxItem item = new ImageComboBoxItem
								{
									Description = value.ToString(),
									Value = value
								};
								ImageComboBoxItem imageComboBoxItem = item;
								comboBoxEdit.Properties.Items.Add(imageComboBoxItem);
							}
						}
					}
					if (DaltaraUti.GetValue(member, target) != null)
					{
						// gs is held true while EditValue is assigned and restored in finally even
						// if the assignment throws, so an outer true value is not lost.
						bool flag = this.gs;
						this.gs = true;
						try
						{
							if (DaltaraUti.GetMemberType(member).IsEnum)
							{
								// Enums go through EnumToObject; any other value is stored as its
								// string, so list items for such members must match that text.
								comboBoxEdit.EditValue = DaltaraUti.EnumToObject((Enum)DaltaraUti.GetValue(member, target), false);
							}
							else
							{
								comboBoxEdit.EditValue = DaltaraUti.GetValue(member, target).ToString();
							}
						}
						finally
						{
							this.gs = flag;
						}
					}
					resourceStack.NavigateCondition(this.gp, false);
					// The empty entry is inserted at position 0 with DBNull as its value, after
					// the current value has already been loaded.
					if (!DaltaraUti.IsEmpty(definition.emptyString))
					{
						ImageComboBoxItem item2 = new ImageComboBoxItem
						{
							Description = DaltaraUti.Translate(definition.emptyString, false, true, this.he),
							Value = System.DBNull.Value
						};
						comboBoxEdit.Properties.Items.Insert(0, item2);
					}
				}
			}
			// Same ordered insertion as the radio overload: the row goes after every entry whose
			// od is at most this index.
			int num = 0;
			while (num < pathToken.nu.Count)
			{
				int od = pathToken.nu[num].od;
				if (definition.index < od)
				{
					break;
				}
				num++;
			}
			if (comboBoxEdit != null)
			{
				// A fixed-list select with no items cannot be used, so both the editor and its
				// label in oe are disabled; with no populate handler this always happens to a
				// non-editable select.
				if (comboBoxEdit.Properties.Items.Count == 0 && !definition.editEnable)
				{
					comboBoxEdit.Enabled = false;
					if (resourceStack.oe != null)
					{
						resourceStack.oe.Enabled = false;
					}
				}
			}
			// gn gets every built row, while nu holds only this group's rows, kept in index order.
			this.gn.Add(resourceStack);
			pathToken.nu.Insert(num, resourceStack);
			return true;
		}
	}
}
