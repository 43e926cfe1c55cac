/*
 * Declares, inside AutoFieldsControl, a family of attributes that mark a class, property or field
 * with a FieldType (radio, caption, label, dummy, separator, custom) plus sizing, visibility,
 * grouping and ordering values, and hands those values to the DataDefinitionAttribute base. Each
 * attribute has a full constructor with optional arguments and a short overload that takes a name,
 * chains to the full constructor with fixed defaults and then sets name. PathToken and MenuManager
 * bundle a hash and a path with lists of ResourceStack entries, and compare themselves by hash.
 * ResourceStack ties one member of an owner object to the DevExpress editor that shows it, and
 * copies the editor's value back into that member, converting by the member's type and dividing
 * out a display scale.
 */
namespace TeltaZo
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Drawing.Design;
    using System.Reflection;
    using System.Windows.Forms;
    using DevExpress.XtraEditors;
    using DevExpress.XtraEditors.Repository;
    using DevExpress.XtraGrid;
    using DevExpress.XtraGrid.Columns;
    using DevExpress.XtraGrid.Views.Grid;
    using DevExpress.XtraGrid.Views.Grid.ViewInfo;
    using DevExpress.XtraLayout;
    using DevExpress.XtraTab;
    using DevExpress.XtraTab.Buttons;
    using DevExpress.XtraTab.ViewInfo;
    using DevExpress.XtraTreeList;

    public partial class AutoFieldsControl : PanelControl, ISupportInitialize
    {
        /// <summary>
        /// Attributo per checkbox.
        /// Puo essere pensato come una combinazione di:
        /// ClassDefinitionAttribute con layout array 1xN o Nx1
        /// CheckEdit come widget
        /// </summary>
        public partial class CheckDefinitionAttribute : DataDefinitionAttribute
        {
            /// <summary>
            /// Named overload: chains to the thirteen-argument constructor of this partial class
            /// with sizes of 1, visible and enabled true, group index 1 and an order of
            /// int.MaxValue.
            /// </summary>
            public CheckDefinitionAttribute(string name)
                : this(1, 1, null, null, true, 0, false, 0, true, null, 1, 2147483647, false)
            {
                // Assigned after the chained constructor has finished, so this value replaces
                // whatever that constructor left in name.
                this.name = name;
            }
        }

        /// <summary>
        /// Attributo per radio.
        /// Puo essere pensato come una combinazione di:
        /// ClassDefinitionAttribute con nome senza le parentesi quadre
        /// RadioGroup come widget
        /// </summary>
        [AttributeUsage(AttributeTargets.Class | AttributeTargets.Property | AttributeTargets.Field, Inherited = true)]
        public class RadioDefinitionAttribute : DataDefinitionAttribute
        {
            /// <summary>
            /// Not a constructor parameter; it stays at StringAlignment.Near, the enum default,
            /// unless it is set as a named argument where the attribute is applied. The same holds
            /// for group, textOnTheRight and nativeLabel below.
            /// </summary>
            public StringAlignment alignment; // posizione del testo
            public int group;
            public bool textOnTheRight;
            public bool nativeLabel;

            // overload per enum senza nome
            public RadioDefinitionAttribute(
                int labelSize = 1,
                int editSize = 1,
                string label = null,
                string tooltip = null,
                bool visible = true,
                int index = 0,
                bool beginRow = false,
                int separatorSize = 0,
                bool enabled = true,
                string groupLabel = null,
                int groupIndex = 1,
                int order = 2147483647)
                : base(
                    FieldType.radio,
                    labelSize,
                    editSize,
                    76543210, // inutilizzato
                    label,
                    tooltip,
                    visible,
                    index,
                    beginRow,
                    separatorSize,
                    enabled,
                    groupLabel,
                    groupIndex,
                    false,
                    order,
                    true, // halfSpan true per visualizzarli in colonna con RadioGroup
                    true)
            {
            }

            // overload per enum con nome
            public RadioDefinitionAttribute(string name)
                : this(1, 1, null, null, true, 0, false, 0, true, null, 1, 2147483647)
            {
                // Named overload: chains to the unnamed constructor with its defaults, which sends
                // FieldType.radio, noPrefixName false and true for both trailing base flags, then
                // sets name on top. Every option except the name is fixed to those defaults here.
                this.name = name;
            }
        }

        /// <summary>
        /// Attributo per il Caption, ovvero una striscia di 'Label' spanned dal nome "**".
        /// </summary>
        [AttributeUsage(AttributeTargets.Class | AttributeTargets.Property | AttributeTargets.Field, Inherited = true)]
        public class CaptionDefinitionAttribute : DataDefinitionAttribute
        {
            /// <summary>
            /// The four display fields in this group are not constructor parameters; they keep
            /// their type defaults (Near, false, false, 0.0) unless set as named arguments on the
            /// attribute.
            /// </summary>
            public StringAlignment alignment; // posizione del testo
            public bool mini;
            public bool bold;
            public double fontScale;

            /// <summary>
            /// Full caption constructor: forwards FieldType.caption and the layout arguments shared
            /// with the other attributes, and passes false for the two trailing base flags that
            /// RadioDefinitionAttribute sets to true.
            /// </summary>
            public CaptionDefinitionAttribute(
                int labelSize = 1,
                int editSize = 1,
                int columnSize = 1,
                string label = null,
                string tooltip = null,
                bool visible = true,
                int index = 0,
                bool beginRow = false,
                int separatorSize = 0,
                bool enabled = true,
                string groupLabel = null,
                int groupIndex = 1,
                int maxLength = 0,
                bool noPrefixName = false,
                int order = 2147483647)
                : base(
                    FieldType.caption,
                    labelSize,
                    editSize,
                    columnSize,
                    label,
                    tooltip,
                    visible,
                    index,
                    beginRow,
                    separatorSize,
                    enabled,
                    groupLabel,
                    groupIndex,
                    noPrefixName,
                    order,
                    false,
                    false)
            {
            }

            // overload caption con nome
            public CaptionDefinitionAttribute(string name, bool noPrefixName = false)
                : this(1, 1, 1, null, null, true, 0, false, 0, true, null, 1, 0, noPrefixName, 2147483647)
            {
                // Only name and noPrefixName come from the caller in this overload; every other
                // value is the full constructor's default, repeated positionally in the chained
                // call.
                this.name = name;
            }

            /// <summary>
            /// Returns false unconditionally, so any code that checks requiresField treats a
            /// caption as something that needs no backing field or property to read.
            /// </summary>
            public override bool requiresField
            {
                get
                {
                    return false; // Caption attribute doesn't requires a field
                }
            }
        }

        /// <summary>
        /// Attributo per la Label, ovvero una semplice Label.
        /// </summary>
        [AttributeUsage(AttributeTargets.Class | AttributeTargets.Property | AttributeTargets.Field, Inherited = true)]
        public class LabelDefinitionAttribute : DataDefinitionAttribute
        {
            /// <summary>
            /// alignment and dummyName are plain fields left at their type defaults, Near and null,
            /// unless set as named arguments where the attribute is applied.
            /// </summary>
            public StringAlignment alignment; // posizione del testo
            public string dummyName;

            /// <summary>
            /// Same parameter list and forwarding as CaptionDefinitionAttribute; the only
            /// difference in what reaches the base is FieldType.label.
            /// </summary>
            public LabelDefinitionAttribute(
                int labelSize = 1,
                int editSize = 1,
                int columnSize = 1,
                string label = null,
                string tooltip = null,
                bool visible = true,
                int index = 0,
                bool beginRow = false,
                int separatorSize = 0,
                bool enabled = true,
                string groupLabel = null,
                int groupIndex = 1,
                int maxLength = 0,
                bool noPrefixName = false,
                int order = 2147483647)
                : base(
                    FieldType.label,
                    labelSize,
                    editSize,
                    columnSize,
                    label,
                    tooltip,
                    visible,
                    index,
                    beginRow,
                    separatorSize,
                    enabled,
                    groupLabel,
                    groupIndex,
                    noPrefixName,
                    order,
                    false,
                    false)
            {
            }

            // overload label con nome
            public LabelDefinitionAttribute(string name, bool noPrefixName = false)
                : this(1, 1, 1, null, null, true, 0, false, 0, true, null, 1, 0, noPrefixName, 2147483647)
            {
                // As with captions, only name and noPrefixName are caller-supplied; the rest are
                // the full constructor's defaults.
                this.name = name;
            }

            /// <summary>
            /// Like captions, a label reports that it needs no backing member.
            /// </summary>
            public override bool requiresField
            {
                get
                {
                    return false; // Label attribute doesn't requires a field
                }
            }
        }

        /// <summary>
        /// Attributo per la Dummy, ovvero una semplice Label con nome statico.
        /// </summary>
        [AttributeUsage(AttributeTargets.Class | AttributeTargets.Property | AttributeTargets.Field, Inherited = true)]
        public class DummyDefinitionAttribute : DataDefinitionAttribute
        {
            /// <summary>
            /// Unlike the other attributes, labelSize, editSize and columnSize default to 0, and
            /// the named overload passes 0 for them too, so a dummy declared without sizes hands
            /// zero sizes to the base.
            /// </summary>
            public DummyDefinitionAttribute(
                int labelSize = 0,
                int editSize = 0,
                int columnSize = 0,
                string label = null,
                string tooltip = null,
                bool visible = true,
                int index = 0,
                bool beginRow = false,
                int separatorSize = 0,
                bool enabled = true,
                string groupLabel = null,
                int groupIndex = 1,
                int maxLength = 0,
                bool noPrefixName = false,
                int order = 2147483647)
                : base(
                    FieldType.dummy,
                    labelSize,
                    editSize,
                    columnSize,
                    label,
                    tooltip,
                    visible,
                    index,
                    beginRow,
                    separatorSize,
                    enabled,
                    groupLabel,
                    groupIndex,
                    noPrefixName,
                    order,
                    false,
                    false)
            {
            }

            // overload dummy con nome
            public DummyDefinitionAttribute(string name, bool noPrefixName = false)
                : this(0, 0, 0, null, null, true, 0, false, 0, true, null, 1, 0, noPrefixName, 2147483647)
            {
                // This class does not override requiresField, so a dummy keeps whatever the base
                // class answers there.
                this.name = name;
            }
        }

        /// <summary>
        /// Attributo per la separator, ovvero una semplice striscia verticale per spezzare layout.
        /// </summary>
        [AttributeUsage(AttributeTargets.Class | AttributeTargets.Property | AttributeTargets.Field, Inherited = true)]
        public class SeparatorDefinitionAttribute : DataDefinitionAttribute
        {
            /// <summary>
            /// Same forwarding as caption and label, with FieldType.separator; unlike those two it
            /// does not override requiresField.
            /// </summary>
            public SeparatorDefinitionAttribute(
                int labelSize = 1,
                int editSize = 1,
                int columnSize = 1,
                string label = null,
                string tooltip = null,
                bool visible = true,
                int index = 0,
                bool beginRow = false,
                int separatorSize = 0,
                bool enabled = true,
                string groupLabel = null,
                int groupIndex = 1,
                int maxLength = 0,
                bool noPrefixName = false,
                int order = 2147483647)
                : base(
                    FieldType.separator,
                    labelSize,
                    editSize,
                    columnSize,
                    label,
                    tooltip,
                    visible,
                    index,
                    beginRow,
                    separatorSize,
                    enabled,
                    groupLabel,
                    groupIndex,
                    noPrefixName,
                    order,
                    false,
                    false)
            {
            }

            // overload separator con nome
            public SeparatorDefinitionAttribute(string name, bool noPrefixName = false)
                : this(1, 1, 1, null, null, true, 0, false, 0, true, null, 1, 0, noPrefixName, 2147483647)
            {
                // Named separator overload: sizes fall back to 1, not to the 0 used by
                // DummyDefinitionAttribute.
                this.name = name;
            }
        }

        /// <summary>
        /// Attributo per una generica custom (tipo e' specificato in attributo).
        /// Tipi accettati:
        /// string con repository default
        /// double, bounds (min e max aperto supportato) e decimals
        /// enum implicato grazie alla field (solo dove ha senso Converter e non e' CB).
        /// Supporta isCombo.
        /// </summary>
        [AttributeUsage(AttributeTargets.Class | AttributeTargets.Property | AttributeTargets.Field, Inherited = true)]
        public class CustomDefinitionAttribute : DataDefinitionAttribute
        {
            /// <summary>
            /// Not a constructor parameter; it stays false unless set as a named argument where the
            /// attribute is applied.
            /// </summary>
            public bool isCombo;

            /// <summary>
            /// Full custom constructor: sends FieldType.custom and the layout arguments shared with
            /// the other attributes to the base, with false for both trailing base flags.
            /// </summary>
            public CustomDefinitionAttribute(
                int labelSize = 1,
                int editSize = 1,
                int columnSize = 1,
                double min = double.NaN,
                double max = double.NaN,
                int decimals = 2147483647,
                string label = null,
                string tooltip = null,
                bool visible = true,
                int index = 0,
                bool beginRow = false,
                int separatorSize = 0,
                bool enabled = true,
                string groupLabel = null,
                object unitType = null,
                int groupIndex = 1,
                bool noPrefixName = false,
                int order = 2147483647)
                : base(
                    FieldType.custom,
                    labelSize,
                    editSize,
                    columnSize,
                    label,
                    tooltip,
                    visible,
                    index,
                    beginRow,
                    separatorSize,
                    enabled,
                    groupLabel,
                    groupIndex,
                    noPrefixName,
                    order,
                    false,
                    false)
            {
            }

            // overload custom con nome
            public CustomDefinitionAttribute(string name, bool noPrefixName = false)
                : this(
                    1,
                    1,
                    1,
                    double.NaN,
                    double.NaN,
                    2147483647,
                    null,
                    null,
                    true,
                    0,
                    false,
                    0,
                    true,
                    null,
                    null,
                    1,
                    noPrefixName,
                    2147483647)
            {
                // The chained call repeats every default of the full constructor positionally, so
                // a change to a default there has to be mirrored in this argument list for both
                // overloads to stay alike.
                this.name = name;
            }
        }

        /// <summary>
        /// Attributo per una lista di elementi di tipo itemType.
        /// </summary>
        [AttributeUsage(AttributeTargets.Class | AttributeTargets.Property | AttributeTargets.Field, Inherited = true)]
        public class ListDefinitionAttribute : DataDefinitionAttribute
        {
            /// <summary>
            /// canAdd and canDelete are plain fields that stay false unless set as named arguments
            /// where the attribute is applied.
            /// </summary>
            public bool canAdd;
            public bool canDelete;
            /// <summary>
            /// The one value this attribute stores itself rather than passing to the base.
            /// </summary>
            public Type itemType;

            /// <summary>
            /// Passes FieldType.custom, not a list-specific type, so the base sees a list as a
            /// custom entry; itemType is what tells the two apart.
            /// </summary>
            public ListDefinitionAttribute(
                Type itemType = null,
                int labelSize = 1,
                int editSize = 1,
                int columnSize = 1,
                double min = double.NaN,
                double max = double.NaN,
                int decimals = 2147483647,
                string label = null,
                string tooltip = null,
                bool visible = true,
                int index = 0,
                bool beginRow = false,
                int separatorSize = 0,
                bool enabled = true,
                string groupLabel = null,
                object unitType = null,
                int groupIndex = 1,
                bool noPrefixName = false,
                int order = 2147483647)
                : base(
                    FieldType.custom,
                    labelSize,
                    editSize,
                    columnSize,
                    label,
                    tooltip,
                    visible,
                    index,
                    beginRow,
                    separatorSize,
                    enabled,
                    groupLabel,
                    groupIndex,
                    noPrefixName,
                    order,
                    false,
                    false)
            {
                // Stored after the base constructor has run; the default null is stored as is.
                this.itemType = itemType;
            }

            // overload list con nome
            public ListDefinitionAttribute(Type itemType, string name, bool noPrefixName = false)
                : this(
                    itemType,
                    1,
                    1,
                    1,
                    double.NaN,
                    double.NaN,
                    2147483647,
                    null,
                    null,
                    true,
                    0,
                    false,
                    0,
                    true,
                    null,
                    null,
                    1,
                    noPrefixName,
                    2147483647)
            {
                // In this overload itemType comes first and has no default, whereas the full
                // constructor lets it default to null.
                this.name = name;
            }
        }

        /// <summary>
        /// Groups a path with its hash, a nesting level, a list of ResourceStack entries and a
        /// ClassDefinitionAttribute reference, ordered by hash through CompareTo.
        /// </summary>
        internal class PathToken : IComparable<PathToken>
        {
            internal int hash;
            internal string path;
            internal int nestedLevel;
            /// <summary>
            /// Created with the object, so entries can be added without a null check.
            /// </summary>
            internal List<ResourceStack> stacks = new List<ResourceStack>();
            internal ClassDefinitionAttribute lastCda;

            /// <summary>
            /// True when MiscHelper.isNanOrNull accepts the path or the path matches the regular
            /// expression read from the application settings under "matchIdTagRegex"; the setting
            /// is looked up again on every read of this property.
            /// </summary>
            internal bool isMatch
            {
                get
                {
                    return
                        MiscHelper.isNanOrNull(path)
                        || PackageHelper.IsMatch(path, AppSettings.settings.strings["matchIdTagRegex"]);
                }
            }

            /// <summary>
            /// Returns 0 for a null other as well as for equal hashes, so null counts as equal
            /// rather than ordered first. Otherwise the result comes from Outline.NwayHashing,
            /// which receives this token's hash by reference and can therefore change it during the
            /// comparison.
            /// </summary>
            public int CompareTo(PathToken other)
            {
                if (other == null || hash == other.hash)
                {
                    return 0;
                }

                return Outline.NwayHashing(ref hash, other.hash);
            }
        }

        // Class to support cascade resources within nested pages
        internal class MenuManager : IComparable<MenuManager>
        {
            internal int hash;
            /// <summary>
            /// Initialised at construction and keyed by string, so each key maps to at most one
            /// PathToken.
            /// </summary>
            internal Dictionary<string, PathToken> pathTokenDict = new Dictionary<string, PathToken>();
            internal XtraTabPage xtraTabPage;
            /// <summary>
            /// A stack, so Peek and Pop return the most recently pushed ClassDefinitionAttribute
            /// first.
            /// </summary>
            internal Stack<ClassDefinitionAttribute> cdas = new Stack<ClassDefinitionAttribute>();
            internal List<ResourceStack> stacks = new List<ResourceStack>();
            internal string path;
            internal string dummyPath;

            /// <summary>
            /// Same rule as PathToken.CompareTo: 0 for null or equal hashes, otherwise
            /// Outline.NwayHashing with this object's hash passed by reference.
            /// </summary>
            public int CompareTo(MenuManager other)
            {
                if (other == null || hash == other.hash)
                {
                    return 0;
                }

                return Outline.NwayHashing(ref hash, other.hash);
            }
        }

        // Utility per collegare un membro dell'oggetto al suo editor
        internal partial class ResourceStack
        {
            internal string name;
            internal object ownerObject;
            /// <summary>
            /// The field or property whose type picks the conversion branch in setEditFromValue and
            /// that is written on ownerObject.
            /// </summary>
            internal MemberInfo memberInfo;
            internal int listIndex;
            internal Control dropDownOwner;
            /// <summary>
            /// The editor whose EditValue, SelectedItem, Checked or Color is read by
            /// setEditFromValue; it must be set before that call.
            /// </summary>
            internal BaseEdit editControl;
            internal int sortIndex;
            internal bool isToken;
            internal int nameHashFull;
            internal int layoutGroupIndex;
            internal int layoutSortIndex;
            /// <summary>
            /// When set, this key is looked up in the scales dictionary given to setEditFromValue
            /// to find the factor between the stored and the shown value.
            /// </summary>
            internal object scaleKey;
            private AutoFieldsControl ownerControl;
            internal DataDefinitionAttribute attribute;
            /// <summary>
            /// Starts at -1 until another value is assigned.
            /// </summary>
            internal int captionToken = -1;

            /// <summary>
            /// Only the owning control is set here; memberInfo, ownerObject and editControl must be
            /// filled in before setEditFromValue is called.
            /// </summary>
            internal ResourceStack(AutoFieldsControl ownerControl)
            {
                this.ownerControl = ownerControl;
            }

            /// <summary>
            /// Copies the editor's current value into memberInfo on ownerObject, choosing the
            /// conversion by the member's type; a member of any type not listed below is left
            /// untouched without error.
            /// </summary>
            internal void setEditFromValue(Dictionary<object, double> scalesByLetter)
            {
                // Members that ReflectionHelper.IsAssignableTo matches against doNotGlimpseField
                // are skipped before any value is read.
                if (ReflectionHelper.IsAssignableTo(memberInfo, ReflectionHelper.doNotGlimpseField))
                {
                    return;
                }

                // Stays 1, meaning no division, when either scaleKey or scalesByLetter is null.
                double? magnitude = 1;
                if (scaleKey != null && scalesByLetter != null)
                {
                    // The factor comes from Outline.guardValue given 1.0, the key and the
                    // dictionary, converted to double.
                    magnitude = Convert.ToDouble(Outline.guardValue(1.0, scaleKey, scalesByLetter, false));
                }

                Type target = AffineHelper.typeFromMemberInfo(memberInfo);
                if (target == typeof(int))
                {
                    // Integers are not scaled; MiscHelper.toInt turns EditValue into an int, with
                    // 0 as its fallback argument.
                    AddinManager.SetValueByMemberInfo(memberInfo, ownerObject, MiscHelper.toInt(editControl.EditValue, 0));
                }
                else if (target == typeof(double))
                {
                    double value = MiscHelper.toDouble(editControl.EditValue, 0);
                    // Division is skipped when the factor is exactly 1. Example: the editor shows
                    // 2500 and the factor is 1000, so 2.5 is stored.
                    if (magnitude != 1)
                    {
                        value /= magnitude.Value;
                    }

                    AddinManager.SetValueByMemberInfo(memberInfo, ownerObject, value);
                }
                else if (target == typeof(decimal))
                {
                    // Convert.ToDecimal returns 0 for a null EditValue and throws FormatException
                    // for text that is not a number.
                    decimal value = Convert.ToDecimal(editControl.EditValue);
                    if (magnitude != 1)
                    {
                        // A NaN or infinite factor makes this cast to decimal throw
                        // OverflowException.
                        value /= (decimal)magnitude.Value;
                    }

                    AddinManager.SetValueByMemberInfo(memberInfo, ownerObject, value);
                }
                else if (target == typeof(UnitWrapper))
                {
                    // Same scaling as for double, but the result goes into the existing wrapper's
                    // Value and the member itself is not reassigned, so the wrapper must already
                    // exist or the cast and property set throw NullReferenceException.
                    double value = MiscHelper.toDouble(editControl.EditValue, 0);
                    if (magnitude != 1)
                    {
                        value /= magnitude.Value;
                    }

                    ((UnitWrapper)AddinManager.GetValueByMemberInfo(memberInfo, ownerObject)).Value = value;
                }
                else if (target.IsEnum)
                {
                    // Text is parsed into the target enum by MiscHelper.parseEnum; an Enum value
                    // is used as is; any other EditValue, or a parse that yields null, leaves the
                    // member unchanged.
                    object enumValue = null;
                    string text = editControl.EditValue as string;
                    if (text != null)
                    {
                        enumValue = MiscHelper.parseEnum(target, text, true, false);
                    }
                    else
                    {
                        Enum editEnum = editControl.EditValue as Enum;
                        if (editEnum != null)
                        {
                            enumValue = editEnum;
                        }
                    }

                    if (enumValue != null)
                    {
                        AddinManager.SetValueByMemberInfo(memberInfo, ownerObject, enumValue);
                    }
                }
                else if (target == typeof(string))
                {
                    // Combo editors of type EditDefault are read through SelectedItem, others
                    // through EditValue; null or empty both become string.Empty, so the member is
                    // never set to null here.
                    string text = string.Empty;
                    EditDefault comboEdit = editControl as EditDefault;
                    if (comboEdit != null)
                    {
                        text = comboEdit.SelectedItem == null || string.IsNullOrEmpty(comboEdit.SelectedItem.ToString())
                            ? string.Empty
                            : comboEdit.SelectedItem.ToString();
                    }
                    else
                    {
                        text = editControl.EditValue == null || string.IsNullOrEmpty(editControl.EditValue.ToString())
                            ? string.Empty
                            : editControl.EditValue.ToString();
                    }

                    AddinManager.SetValueByMemberInfo(memberInfo, ownerObject, text);
                }
                else if (target == typeof(bool))
                {
                    // The editor must be a CheckEdit; any other editor makes this cast throw
                    // InvalidCastException.
                    AddinManager.SetValueByMemberInfo(memberInfo, ownerObject, ((CheckEdit)editControl).Checked);
                }
                else if (target == typeof(Color))
                {
                    // Likewise the editor must be a ColorEdit, whose Color is written unchanged.
                    AddinManager.SetValueByMemberInfo(memberInfo, ownerObject, ((ColorEdit)editControl).Color);
                }
            }
        }
    }
}
