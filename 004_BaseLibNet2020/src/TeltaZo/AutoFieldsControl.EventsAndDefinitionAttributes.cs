/*
 * Declares the public change, visibility and enabling events of AutoFieldsControl, their argument
 * classes, and a family of attributes that describe how a class, property or field is laid out and
 * edited. The events store their handlers in private delegate fields (hu, hv, hw, hx) through
 * custom add/remove accessors. RaiseChanged and RaiseEnabled read those fields directly. After a
 * change, RaiseChanged picks between ReloadData and RefreshState and then calls UpdateAssistant.
 * The attribute classes all derive from DataDefinitionAttribute. Each fixes its FieldType through
 * the base constructor and adds settings specific to that kind of field.
 */
#region Using

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using BaseLibNet2020;


using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraLayout;
using DevExpress.XtraTreeList;
using DevExpress.XtraEditors.ViewInfo;
using DevExpress.XtraVerticalGrid;
using System.ComponentModel.Design;
using DevExpress.XtraBars;
using Plot2014;

using EnumDefinition = System.Collections.Generic.Dictionary<object, string>;
using DevExpress.XtraLayout.Customization;
using Attr = BaseLibNet2020.Attr;
using DevExpress.XtraLayout.Utils;
using HWND = System.IntPtr;
using System.Data;
using DevExpress.XtraVerticalGrid.Blending;

using FieldTarget = BaseLibNet2020.Tuple<object, System.Reflection.MemberInfo>;
using DevExpress.XtraTab;
using System.Security.Cryptography;
using Microsoft.CSharp.RuntimeBinder;
using Binder = Microsoft.CSharp.RuntimeBinder.Binder;
using LinqExpression = System.Linq.Expressions.Expression;
using DevExpress.XtraNavBar;
using DevExpress.XtraGrid;
using ApcResult = System.Windows.Forms.DialogResult;

#endregion


namespace TeltaZo
{
    public partial class AutoFieldsControl : DevExpress.XtraEditors.PanelControl, System.ComponentModel.ISupportInitialize
    {
        #region Cols/Rows events.
        /// <summary>
        /// Arguments passed to OnChangeField handlers. Handlers can set reset to true, which makes
        /// RaiseChanged call ReloadData instead of RefreshState.
        /// </summary>
        public class OnChangeFieldArgs : EventArgs { 
            public string fieldName;
            public string shortFieldName
            {
                // Returns the text after the last dot, e.g. "Outer.Inner.Width" gives "Width". A
                // name with no dot is returned whole, and a null fieldName throws.
                get { return fieldName.Split('.').Last(); }
            }
            public MemberInfo fi;
            public bool reset;
        }

        /// <summary>
        /// Handlers are combined into hu, which RaiseChanged invokes. Removing a handler that was
        /// never added leaves hu unchanged.
        /// </summary>
        public event OnChangeFieldEvent OnChangeField
        {
            add { hu = (OnChangeFieldEvent)Delegate.Combine(hu, value); }
            remove { hu = (OnChangeFieldEvent)Delegate.Remove(hu, value); }
        }
        /// <summary>
        /// Handlers are kept in hv. RaiseChanged invokes them with EventArgs.Empty before any
        /// OnChangeField handler runs.
        /// </summary>
        public event EventHandler OnChange
        {
            add { hv = (EventHandler)Delegate.Combine(hv, value); }
            remove { hv = (EventHandler)Delegate.Remove(hv, value); }
        }

        /// <summary>
        /// Runs in a fixed order: OnChange handlers, then OnChangeField handlers, then a refresh
        /// step, then UpdateAssistant on every path. With no OnChangeField handlers, the refresh is
        /// always RefreshState.
        /// </summary>
        public void RaiseChanged(string name, MemberInfo fi)
        {
            // Copying to a local makes the null check and the call use the same delegate instance.
            var handler = hv;
            if (handler != null)
                handler(this, EventArgs.Empty);
            if (hu != null)
            {
                // A single args object is shared by every handler in the invocation list, so the
                // reset value that counts is the one left by the last handler to write it.
                var a = new OnChangeFieldArgs { fieldName = name, fi = fi };
                hu(this, a);
                // For example, if a handler reacting to a field marked resetAfterChange sets
                // reset, ReloadData runs; otherwise RefreshState runs.
                if (a.reset)
                    ReloadData();
                else
                    RefreshState();
            }
            else
                RefreshState();
            UpdateAssistant();
        }

        /// <summary>
        /// Acts on two collections: an item in gv keyed by fieldname, if present, and then the
        /// first entry in gn whose oa equals fieldname. An unknown name changes nothing.
        /// </summary>
        public void Enable(string fieldname, bool enable)
        {
            if (gv.ContainsKey(fieldname))
            {
                var item = gv[fieldname];
                // Enabled is written only when it differs from the requested value, so calling
                // this repeatedly with the same value performs no property sets.
                if (item.nz != null && item.nz.Enabled != enable)
                    item.nz.Enabled = enable;
            }
            foreach (var field in gn)
            {
                if (field.oa == fieldname)
                {
                    // The first match ends the scan even when of is null. If of already has the
                    // requested state, oe is left untouched as well.
                    if (field.of == null || field.of.Enabled == enable)
                        return;
                    field.of.Enabled = enable;
                    if (field.oe != null)
                        field.oe.Enabled = enable;
                    return;
                }
            }
        }

        /// <summary>
        /// Gives focus to the first entry in gn whose oa matches. No match, or a match whose of is
        /// null, does nothing.
        /// </summary>
        public void Focus(string fieldname)
        {
            foreach (var field in gn)
            {
                if (field.oa == fieldname)
                {
                    if (field.of != null)
                        field.of.Focus();
                    return;
                }
            }
        }

        /// <summary>
        /// enabled and readOnly are in/out values. With no OnEnabled handlers they keep what the
        /// caller passed; otherwise they take whatever values the handlers leave on the shared args
        /// object.
        /// </summary>
        private void RaiseEnabled(object o, MemberInfo fi, string name, ref bool enabled, ref bool readOnly)
        {
            if (hx == null)
                return;
            var a = new OnEnabledArgs { o = o, fi = fi, name = name, enabled = enabled, readOnly = readOnly };
            hx(this, a);
            enabled = a.enabled;
            readOnly = a.readOnly;
        }

        /// <summary>
        /// Settings handed out during initialization. The accept, reject and accepted-class sets
        /// start empty rather than null, so handlers can add to them directly.
        /// </summary>
        public class OnInitArgs : EventArgs
        {
            public object obj;
            public string prefix;
            public bool ignoreMainClass;
            public Dictionary<object, double> vScale;
            /// <summary>
            /// Remap di campi con nuove defizioni
            /// </summary>
            public Dictionary<string, DataDefinitionAttribute> vFields;
            /// <summary>
            /// Parallel to vFields, this maps names to class-level definitions instead of field
            /// definitions.
            /// </summary>
            public Dictionary<string, ClassDefinitionAttribute> vClasses;
            /// <summary>
            /// Origine delle proprietà per l'inizializzazione
            /// </summary>
            public List<string> vAttributeKeys;
            public HashSet<string> vAccept = new HashSet<string>();
            public HashSet<string> vReject = new HashSet<string>();
            public HashSet<string> vAcceptClasses = new HashSet<string>();
        }
        public class OnButtonClickArgs : EventArgs {
            public string name;
        }
        
        public class OnPopulateSelectArgs : EventArgs {
            public string name;
            public RepositoryItemComboBox select;
        }
        
        /// <summary>
        /// Handlers are combined into hw.
        /// </summary>
        public event OnVisibleEvent OnVisible
        {
            add { hw = (OnVisibleEvent)Delegate.Combine(hw, value); }
            remove { hw = (OnVisibleEvent)Delegate.Remove(hw, value); }
        }

        /// <summary>
        /// Handlers are combined into hx, which RaiseEnabled invokes.
        /// </summary>
        public event OnEnabledEvent OnEnabled
        {
            add { hx = (OnEnabledEvent)Delegate.Combine(hx, value); }
            remove { hx = (OnEnabledEvent)Delegate.Remove(hx, value); }
        }
        /// <summary>
        /// Carries a field name and a value object between the control and its handlers.
        /// </summary>
        public class OnDefaultValueArgs : EventArgs
        {
            public string name;
            public object value;
        }


        #endregion

        #region DataDefinitions
        /// <summary>
        /// Base description of one edit field. It may be applied to classes, properties or fields,
        /// and subclasses inherit it.
        /// </summary>
        [AttributeUsage(AttributeTargets.Class | AttributeTargets.Property | AttributeTargets.Field, Inherited = true)]
        public class DataDefinitionAttribute : Attribute
        {
            /// <summary>
            /// Defaults give every size a value of 1 and set order to int.MaxValue, so any
            /// explicitly given order is smaller. With no arguments, type is FieldType.Auto.
            /// </summary>
            public DataDefinitionAttribute(FieldType type = FieldType.Auto,
                                           int labelSize = 1, int editSize = 1, int columnSize = 1,
                                           string label = null, string tooltip = null, bool visible = true,
                                           int index = 0, bool beginRow = false, int separatorSize = 0, bool enabled = true,
                                           string groupLabel = null, int groupIndex = 1, bool noPrefixName = false, 
                                           int order = int.MaxValue, bool hideOnMultiple = false, bool resetAfterChange = false)
            {
                this.type = type;
                this.label = label;
                this.tooltip = tooltip;
                this.visible = visible;
                this.index = index;
                this._beginRow = beginRow;
                this.separatorSize = separatorSize;
                this.enabled = enabled;
                this.groupLabel = groupLabel;
                this.groupIndex = groupIndex;
                this.labelSize = labelSize;
                this.editSize = editSize;
                this.columnSize = columnSize;
                this.noPrefixName = noPrefixName;
                this.order = order;
                this.hideOnMultiple = hideOnMultiple;
                this.resetAfterChange = resetAfterChange;
            }

            /// <summary>
            /// Chains to the parameterless form, so every setting keeps its default and only name
            /// is set.
            /// </summary>
            public DataDefinitionAttribute(string name)
                : this()
            {
                this.name = name;
            }

            public string name;
            public string label;
            public string tooltip;
            public FieldType type;

            public double scale = -1;
            /// <summary>
            /// Label, edit and column sizes are given in the same units. The specialised attributes
            /// pass them straight through, except where they fix columnSize at 1.
            /// </summary>
            public int labelSize = 1;
            public int editSize = 1;
            public int columnSize = 1;

            public bool visible = true;

            public int index;
            private bool _beginRow;
            public int separatorSize = 0;
            public bool enabled = true;
            public virtual bool requiresField
            {
                get { return false; }
            }
            public bool readOnly = false;

            
            public StringAlignment labelAlignment = System.Drawing.StringAlignment.Near;

            public string groupLabel;
            public string tabName;
            public string tabLabel;
            public int groupIndex;
            public int leftOffsetSize = 0;
            public bool noPrefixName = false;
            public int tabIndex = 0; 
            public bool isDummy = false;
            public bool hasButton = false;
            public int order = int.MaxValue;
            public bool hideOnMultiple;
            public bool resetAfterChange = false;

            /// <summary>
            /// True when set explicitly or when separatorSize is above zero. For example,
            /// separatorSize = 2 with beginRow = false still reads true, and setting it to false
            /// cannot clear it while a separator size remains.
            /// </summary>
            public virtual bool beginRow { get { return _beginRow || separatorSize > 0; } set { _beginRow = value; } }
        }
        /// <summary>
        /// Describes a nested class rather than a single value. It uses FieldType.Custom with
        /// label, edit and column sizes of 0.
        /// </summary>
        [AttributeUsage(AttributeTargets.Class | AttributeTargets.Property | AttributeTargets.Field, Inherited = true)]
        public class ClassDefinitionAttribute : DataDefinitionAttribute, ICloneable<ClassDefinitionAttribute>
        {
            public int size;
            /// <summary>
            /// This private field is separate from the base class's _beginRow of the same name, and
            /// the override of beginRow reads only this one.
            /// </summary>
            private bool _beginRow;
            public bool separator;

            /// <summary>
            /// The base call does not pass order, so order first takes the base default of
            /// int.MaxValue and is overwritten afterwards. groupIndex is fixed at 1 and
            /// noPrefixName at false.
            /// </summary>
            public ClassDefinitionAttribute(string name = null, string groupLabel = null, int size = 0, bool visible = true, int index = 0, bool beginRow = false, bool separator = false, bool enabled = true, bool useAsNamePrefix = true, int order = int.MaxValue)
                : base(FieldType.Custom, 0, 0, 0, null, null, visible, index, beginRow, 0, enabled, groupLabel, 1, false)
            {
                this.name = name;
                this.visible = visible;
                this.size = size;
                this.index = index;
                this._beginRow = beginRow;
                this.separator = separator;
                this.enabled = enabled;
                this.groupLabel = groupLabel;
                this.useAsNamePrefix = useAsNamePrefix;
                this.groupLabel = groupLabel;
                this.order = order;
            }
            /// <summary>
            /// Uses the separator flag in place of the base rule on separatorSize. For example,
            /// separator = true yields true even though separatorSize stays 0.
            /// </summary>
            public override bool beginRow { get { return _beginRow || separator; } set { _beginRow = value; } }
            public bool useAsNamePrefix;
            /// <summary>
            /// Starts from a default instance so that the reflective copy overwrites every field
            /// afterwards.
            /// </summary>
            public ClassDefinitionAttribute Clone()
            {
                var r = new ClassDefinitionAttribute();
                // The copy takes instance members, public and private, including those inherited
                // from the base attribute as well as this class's own _beginRow.
                BaseLibNet2020.Attr.Copy(this, r, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance);
                return r;
            }
        }
        /// <summary>
        /// Text field. hideOnMultiple and resetAfterChange keep their base defaults of false
        /// because this constructor does not pass them on.
        /// </summary>
        [AttributeUsage(AttributeTargets.Class | AttributeTargets.Property | AttributeTargets.Field, Inherited = true)]
        public class StringDefinitionAttribute : DataDefinitionAttribute
        {
            public StringDefinitionAttribute(int labelSize = 1, int editSize = 1, int columnSize = 1, string label = null, string tooltip = null, bool visible = true,
                                             int index = 0, bool beginRow = false, int separatorSize = 0, bool enabled = true,
                                             string groupLabel = null, int groupIndex = 1, int maxLength = 0, bool noPrefixName = false,
                                             int order = int.MaxValue
                )
                : base(FieldType.String, labelSize, editSize, columnSize, label, tooltip,
                    visible, index, beginRow, separatorSize, enabled, groupLabel, groupIndex, noPrefixName, order)
            {
                this.maxLength = maxLength;
            }
            /// <summary>
            /// Sets only the name and the prefix flag; every other setting takes the defaults of
            /// the main constructor.
            /// </summary>
            public StringDefinitionAttribute(string name, bool noPrefixName = false)
                : this(noPrefixName: noPrefixName)
            {
                this.name = name;
            }

            public int maxLength;
            public bool isMemo;
            private int? _rows;
            public int rows
            {
                // An explicit value takes priority; otherwise the default is 1 line, or 5 when
                // isMemo is set. For example, isMemo = true with rows never set gives 5, and rows
                // = 3 gives 3 whatever isMemo is.
                get { return _rows != null ? _rows.Value : !isMemo ? 1 : 5; }
                set { _rows = value; }
            }
        }
        /// <summary>
        /// Color field. It adds nothing to the base settings apart from fixing FieldType.Color.
        /// </summary>
        [AttributeUsage(AttributeTargets.Class | AttributeTargets.Property | AttributeTargets.Field, Inherited = true)]
        public class ColorDefinitionAttribute : DataDefinitionAttribute
        {
            public ColorDefinitionAttribute(int labelSize = 1, int editSize = 1, int columnSize = 1, string label = null, string tooltip = null, bool visible = true,
                                             int index = 0, bool beginRow = false, int separatorSize = 0, bool enabled = true,
                                             string groupLabel = null, int groupIndex = 1, bool noPrefixName = false,
                                             int order = int.MaxValue
                )
                : base(FieldType.Color, labelSize, editSize, columnSize, label, tooltip,
                    visible, index, beginRow, separatorSize, enabled, groupLabel, groupIndex, noPrefixName, order)
            {
            }
            public ColorDefinitionAttribute(string name, bool noPrefixName = false)
                : this(noPrefixName: noPrefixName)
            {
                this.name = name;
            }
        }
        /// <summary>
        /// Numeric field. min and max default to NaN and decimals to int.MaxValue, and unitType is
        /// stored in _unitType.
        /// </summary>
        [AttributeUsage(AttributeTargets.Class | AttributeTargets.Property | AttributeTargets.Field, Inherited = true)]
        public class NumberDefinitionAttribute : DataDefinitionAttribute, IScaleAttribute
        {
            public NumberDefinitionAttribute(int labelSize = 1, int editSize = 1, int columnSize = 1, double min = double.NaN, double max = double.NaN, int decimals = int.MaxValue, string label = null, string tooltip = null, bool visible = true,
                                             int index = 0, bool beginRow = false, int separatorSize = 0, bool enabled = true,
                                             string groupLabel = null,
                                             object unitType = null,
                                             int groupIndex = 1, bool noPrefixName = false,
                                             int order = int.MaxValue,
                                             bool hideOnMultiple = false
                )
                : base(FieldType.Numeric, labelSize, editSize, 1, label, tooltip, visible, index, beginRow, separatorSize, enabled, groupLabel, groupIndex, noPrefixName, order, hideOnMultiple)
            {
                this.min = min;
                this.max = max;
                this.decimals = decimals;
                this._unitType = unitType;
            }
            public NumberDefinitionAttribute(string name, bool noPrefixName = false) : this(noPrefixName: noPrefixName)
            {
                this.name = name;
            }

            public double min, max;
            public bool minIsOpen, maxIsOpen;
            public object _unitType;
            public int decimals = int.MaxValue;
            
            public string measureUnit;

            /// <summary>
            /// A value that IsEMPTY treats as empty is returned unchanged. Otherwise each character
            /// is prefixed with "[", so "kg" becomes "[k[g".
            /// </summary>
            public string measureUnitInline
            {
                get {
                    if (measureUnit.IsEMPTY())
                        return measureUnit;
                    var r = string.Empty;
                    for (var i = 0; i < measureUnit.Length; i++)
                    {
                        char ch = measureUnit[i];
                        r += "[" + ch;
                    }
                    return r;
                }
            }
            /// <summary>
            /// Wraps the public _unitType, so reading or writing either one affects the same
            /// storage.
            /// </summary>
            public object unitType
            {
                get { return _unitType; }
                set { _unitType = value; }
            }
            /// <summary>
            /// Defaults to ShowUnitTarget.All when the attribute does not set it.
            /// </summary>
            public ShowUnitTarget unitTarget = ShowUnitTarget.All;
            public string fieldNameDefault;
            public StringAlignment alignment;
        }
        /// <summary>
        /// Field whose editor is described by cc and attributes. Both start null and must be
        /// assigned by property syntax in the attribute usage.
        /// </summary>
        [AttributeUsage(AttributeTargets.Class | AttributeTargets.Property | AttributeTargets.Field, Inherited = true)]
        public class CustomControlDefinitionAttribute : DataDefinitionAttribute
        {
            public CustomControlDefinitionAttribute(int labelSize = 1, int editSize = 1, int columnSize = 1, string label = null, string tooltip = null, bool visible = true,
                                             int index = 0, bool beginRow = false, int separatorSize = 0, bool enabled = true,
                                             string groupLabel = null, int groupIndex = 1, bool noPrefixName = false, int order = int.MaxValue)
                : base(FieldType.Custom, labelSize, editSize, columnSize, label, tooltip,
                    visible, index, beginRow, separatorSize, enabled, groupLabel, groupIndex, noPrefixName, order)
            {
            }
            public CustomControlDefinitionAttribute(string name, bool noPrefixName = false)
                : this(noPrefixName: noPrefixName)
            {
                this.name = name;
            }

            public CustomControlDefinition cc;
            public Dictionary<string, string> attributes;
            public StringAlignment alignment = StringAlignment.Near;
        }
        /// <summary>
        /// Combo-box field. Unlike the other constructors, this one takes name as an optional
        /// parameter, so a single call can set name, selectName and emptyString together.
        /// </summary>
        [AttributeUsage(AttributeTargets.Class | AttributeTargets.Property | AttributeTargets.Field, Inherited = true)]
        public class SelectDefinitionAttribute : DataDefinitionAttribute
        {
            public SelectDefinitionAttribute(string selectName = null, int labelSize = 1, int editSize = 1, int columnSize = 1, string label = null, string tooltip = null, bool visible = true,
                                             int index = 0, bool beginRow = false, int separatorSize = 0, bool enabled = true,
                                             string groupLabel = null, int groupIndex = 1, string emptyString = null, bool noPrefixName = false,
                                             string name = null, int order = int.MaxValue, bool hideOnMultiple = false
                )
                : base(FieldType.ComboBox, labelSize, editSize, columnSize, label, tooltip,
                    visible, index, beginRow, separatorSize, enabled, groupLabel, groupIndex, noPrefixName, order, hideOnMultiple)
            {
                // The name is assigned after the base constructor runs; when the argument is
                // omitted, name stays null.
                this.name = name;
                this.selectName = selectName;
                this.emptyString = emptyString;
            }

            public string selectName;
            public string emptyString;
            public bool editEnable;
        }
        [AttributeUsage(AttributeTargets.Class | AttributeTargets.Property | AttributeTargets.Field, Inherited = true)]
        public partial class CheckDefinitionAttribute : DataDefinitionAttribute
        {
            public CheckDefinitionAttribute(int labelSize = 1, int editSize = 1, string label = null, string tooltip = null, bool visible = true,
                                            int index = 0, bool beginRow = false, int separatorSize = 0, bool enabled = true,
                                            string groupLabel = null, int groupIndex = 1, int order = int.MaxValue,
                                            bool resetAfterChange = false
                                             )
                : base(FieldType.Check, labelSize, editSize, 1, label, tooltip,
                    visible, index, beginRow, separatorSize, enabled, groupLabel, groupIndex, false, order, false, resetAfterChange)
            {
            }

            public StringAlignment alignment;
            public bool textOnTheRight;
            public bool nativeLabel;
        }
        #endregion
    }
}
