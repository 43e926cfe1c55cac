/*
 * Keeps one process-wide registry of form field definitions, keyed by full field name. Callers
 * fill it with ready-made definition objects through Add, or with parsed text through LoadXml.
 * LoadXml parses the text and passes each root-level "Fields" element to loadNode. loadNode turns
 * each known child element into the matching definition class and treats any other element as a
 * named group, recursing with the group name added to a prefix. Every public change, and the
 * Definitions getter, runs inside lockObject, a disposable that enters a monitor on syncRoot and
 * exits it on Dispose. A later entry with an existing name replaces the earlier one.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Threading;
using System.Xml;

namespace TeltaZo
{
    
    public static partial class Fields
    {
        /// <summary>
        /// Monitor target shared by every Locker that lockObject creates, so all callers serialize
        /// on this one object.
        /// </summary>
        private static object syncRoot = new object();

        /// <summary>
        /// Registry keyed by full field name, including any group prefix, such as "Page_Box_w". It
        /// uses the default string comparer, so keys are ordinal and case-sensitive, and "Width"
        /// and "width" are separate entries.
        /// </summary>
        private static Dictionary<string, Fields.IDefinition> defs = new Dictionary<string, Fields.IDefinition>();
        
        /// <summary>
        /// Empties the registry under the lock. Neither Add nor LoadXml clears first, so this is
        /// the only way to drop earlier definitions.
        /// </summary>
        public static void Clear()
        {
            using (lockObject)
            {
                defs.Clear();
            }
        }

        /// <summary>
        /// Merges the given definitions under the lock, skipping any whose name is null or empty.
        /// Duplicate names overwrite, so the last one in the sequence wins. A null sequence or a
        /// null element throws, and entries added before the throw stay in the registry; the using
        /// block still releases the lock.
        /// </summary>
        public static void Add(IEnumerable<IDefinition> fields)
        {
            using (lockObject)
            {
                foreach(IDefinition field in fields)
                    if (!string.IsNullOrEmpty(field.name))
                        defs[field.name] = field;
            }
        }

        /// <summary>
        /// Merges definitions parsed from an XML string into the registry without clearing it.
        /// Malformed XML throws before anything is added. A bad attribute value, such as
        /// maxLength="abc", throws partway through, and definitions already stored by then remain.
        /// The lock is released in both cases.
        /// </summary>
        public static void LoadXml(string xml)
        {
            using (lockObject)
            {
                XmlDocument  doc= new XmlDocument();
                // With no resolver, external references such as DTDs or external entities are not
                // fetched while the text is parsed.
                doc.XmlResolver = null;
                doc.LoadXml(xml);

                // Only top-level nodes named exactly "Fields" are read; the XML declaration and
                // comments do not match. Each match starts with an empty prefix and appendName
                // false, so "Fields" itself never becomes part of a field name.
                foreach (XmlNode node in doc.ChildNodes)
                    if (node.Name == "Fields")
                        loadNode(node, string.Empty, false);
            }
        }

        /// <summary>
        /// Recursive worker, which must run while the caller holds the lock because it writes defs
        /// directly. currentName is the prefix built from enclosing group elements. Worked example:
        /// in &lt;Fields&gt;&lt;Page&gt;&lt;Box&gt;&lt;numeric
        /// name="w"/&gt;&lt;/Box&gt;&lt;/Page&gt;&lt;/Fields&gt;, Page is entered with prefix
        /// "Page_", Box with "Page_Box_", and the numeric is stored as "Page_Box_w".
        /// </summary>
        private static void loadNode(XmlNode node, string currentName, bool appendName)
        {
            // Each group adds its element name plus an underscore. The prefix is passed by value,
            // so sibling groups do not see each other's names.
            if (appendName)
                currentName = currentName + node.Name + "_";

            foreach (XmlNode subnode in node.ChildNodes)
            {
                // Element names are compared case-sensitively. For example, "String" is not a
                // field type here and falls through to the default branch as a group.
                switch (subnode.Name)
                {
                    case "string":
                        {
                            // Builds a free-text field. Only the attribute names listed below are
                            // read, and any other attribute is ignored. Only name gets the group
                            // prefix; the other values are stored as written.
                            Fields.String sklString = new Fields.String();
                            foreach (XmlAttribute attr in subnode.Attributes)
                            {
                                switch (attr.Name)
                                {
                                    case "name":
                                        sklString.name = currentName + attr.Value;
                                        break;
                                    case "label":
                                        sklString.label = attr.Value;
                                        break;
                                    case "tooltip":
                                        sklString.tooltip = attr.Value;
                                        break;
                                    case "placeHolder":
                                        sklString.placeHolder = attr.Value;
                                        break;
                                    case "maxLength":
                                        // int.Parse uses the current culture and throws
                                        // FormatException or OverflowException on bad input, which
                                        // aborts the rest of the load. When the attribute is
                                        // absent, the constructor's -1 stays.
                                        sklString.maxLength = int.Parse(attr.Value);
                                        break;
                                    case "required":
                                        // bool.Parse accepts "true" or "false" in any letter case.
                                        // Other text, such as "1" or "yes", throws
                                        // FormatException.
                                        sklString.required = bool.Parse(attr.Value.ToLower());
                                        break;
                                    case "readOnly":
                                        sklString.readOnly = bool.Parse(attr.Value.ToLower());
                                        break;
                                }
                            }

                            // Child "item" elements become suggestion strings in document order.
                            // Other child elements are skipped, not treated as groups, and
                            // duplicates are kept.
                            foreach (XmlNode itemNode in subnode.ChildNodes)
                            {
                                if (itemNode.Name != "item")
                                    continue;

                                string text = string.Empty;
                                foreach (XmlAttribute attr in itemNode.Attributes)
                                    if (attr.Name == "text")
                                        text = attr.Value;

                                // An item with no text attribute, or an empty one, is dropped
                                // rather than added as an empty string.
                                if (!string.IsNullOrEmpty(text))
                                    sklString.vItems.Add(text);
                            }

                            // An element without a name attribute is parsed and then discarded. A
                            // name that already exists, even one held by a different field type,
                            // is replaced.
                            if (!string.IsNullOrEmpty(sklString.name))
                                defs[sklString.name] = sklString;
                        }
                        break;

                    case "color":
                        {
                            // Builds a color field from the six common attributes only; it has no
                            // items or limits.
                            Fields.ColorType sklColor = new Fields.ColorType();
                            foreach (XmlAttribute attr in subnode.Attributes)
                            {
                                switch (attr.Name)
                                {
                                    case "name":
                                        sklColor.name = currentName + attr.Value;
                                        break;
                                    case "label":
                                        sklColor.label = attr.Value;
                                        break;
                                    case "tooltip":
                                        sklColor.tooltip = attr.Value;
                                        break;
                                    case "placeHolder":
                                        sklColor.placeHolder = attr.Value;
                                        break;
                                    case "required":
                                        sklColor.required = bool.Parse(attr.Value.ToLower());
                                        break;
                                    case "readOnly":
                                        sklColor.readOnly = bool.Parse(attr.Value.ToLower());
                                        break;
                                }
                            }

                            if (!string.IsNullOrEmpty(sklColor.name))
                                defs[sklColor.name] = sklColor;
                        }
                        break;

                    case "numeric":
                        {
                            // Builds a numeric field. When min, max, scale or decimals are absent,
                            // they keep the converted Defs.Null value that the Numeric constructor
                            // and initializer set.
                            Fields.Numeric sklNumber = new Fields.Numeric();
                            foreach (XmlAttribute attr in subnode.Attributes)
                            {
                                switch (attr.Name)
                                {
                                    case "name":
                                        sklNumber.name = currentName + attr.Value;
                                        break;
                                    case "label":
                                        sklNumber.label = attr.Value;
                                        break;
                                    case "tooltip":
                                        sklNumber.tooltip = attr.Value;
                                        break;
                                    case "placeHolder":
                                        sklNumber.placeHolder = attr.Value;
                                        break;
                                    case "min":
                                        // min, max and scale parse with the invariant culture, so
                                        // "1.5" means one and a half under every thread culture,
                                        // and "1,5" throws.
                                        sklNumber.min = double.Parse(attr.Value, CultureInfo.InvariantCulture);
                                        break;
                                    case "max":
                                        sklNumber.max = double.Parse(attr.Value, CultureInfo.InvariantCulture);
                                        break;
                                    case "scale":
                                        sklNumber.scale = double.Parse(attr.Value, CultureInfo.InvariantCulture);
                                        break;
                                    case "unit":
                                        sklNumber.unit = attr.Value;
                                        break;
                                    case "decimals":
                                        // decimals goes through int.Parse without a culture
                                        // argument, so the thread's current culture applies here.
                                        sklNumber.decimals = int.Parse(attr.Value);
                                        break;
                                    case "required":
                                        sklNumber.required = bool.Parse(attr.Value.ToLower());
                                        break;
                                    case "readOnly":
                                        sklNumber.readOnly = bool.Parse(attr.Value.ToLower());
                                        break;
                                    case "fieldNameDefault":
                                        // fieldNameDefault is stored verbatim and, unlike name,
                                        // gets no group prefix.
                                        sklNumber.fieldNameDefault = attr.Value;
                                        break;
                                }
                            }

                            if (!string.IsNullOrEmpty(sklNumber.name))
                                defs[sklNumber.name] = sklNumber;
                        }
                        break;

                    case "select":
                        {
                            // Builds a select field whose options pair display text with a value.
                            Fields.Select sklSelect = new Fields.Select();
                            foreach (XmlAttribute attr in subnode.Attributes)
                            {
                                switch (attr.Name)
                                {
                                    case "name":
                                        sklSelect.name = currentName + attr.Value;
                                        break;
                                    case "label":
                                        sklSelect.label = attr.Value;
                                        break;
                                    case "tooltip":
                                        sklSelect.tooltip = attr.Value;
                                        break;
                                    case "placeHolder":
                                        sklSelect.placeHolder = attr.Value;
                                        break;
                                    case "required":
                                        sklSelect.required = bool.Parse(attr.Value.ToLower());
                                        break;
                                    case "readOnly":
                                        sklSelect.readOnly = bool.Parse(attr.Value.ToLower());
                                        break;
                                }
                            }

                            foreach (XmlNode itemNode in subnode.ChildNodes)
                            {
                                if (itemNode.Name != "item")
                                    continue;

                                string text = string.Empty;
                                // value starts as null, not empty, so the ?? below can tell an
                                // absent value attribute apart from value="".
                                string value = null;
                                foreach (XmlAttribute attr in itemNode.Attributes)
                                {
                                    if (attr.Name == "text")
                                        text = attr.Value;
                                    else if (attr.Name == "value")
                                        value = attr.Value;
                                }

                                // A missing value falls back to the text. For example, <item
                                // text="Red"/> becomes ("Red", "Red") and <item text="Red"
                                // value="1"/> becomes ("Red", "1"). The value is always stored as
                                // a string inside the object slot.
                                if (!string.IsNullOrEmpty(text))
                                    sklSelect.vItems.Add(new ValueTuple<string, object>(text, value ?? text));
                            }

                            if (!string.IsNullOrEmpty(sklSelect.name))
                                defs[sklSelect.name] = sklSelect;
                        }
                        break;

                    case "radio":
                        {
                            // Builds a radio field whose options carry text, value and an optional
                            // tooltip.
                            Fields.Radio sklRadio = new Fields.Radio();
                            foreach (XmlAttribute attr in subnode.Attributes)
                            {
                                switch (attr.Name)
                                {
                                    case "name":
                                        sklRadio.name = currentName + attr.Value;
                                        break;
                                    case "label":
                                        sklRadio.label = attr.Value;
                                        break;
                                    case "tooltip":
                                        sklRadio.tooltip = attr.Value;
                                        break;
                                    case "placeHolder":
                                        sklRadio.placeHolder = attr.Value;
                                        break;
                                    case "required":
                                        sklRadio.required = bool.Parse(attr.Value.ToLower());
                                        break;
                                    case "readOnly":
                                        sklRadio.readOnly = bool.Parse(attr.Value.ToLower());
                                        break;
                                }
                            }

                            foreach (XmlNode itemNode in subnode.ChildNodes)
                            {
                                if (itemNode.Name != "item")
                                    continue;

                                string text = string.Empty;
                                string value = null;
                                string tooltip = null;
                                foreach (XmlAttribute attr in itemNode.Attributes)
                                {
                                    // Either "text" or "label" supplies the option text. If both
                                    // are present, the one that appears later among the element's
                                    // attributes wins.
                                    if (attr.Name == "text" || attr.Name == "label")
                                        text = attr.Value;
                                    else if (attr.Name == "value")
                                        value = attr.Value;
                                    else if (attr.Name == "tooltip")
                                        tooltip = attr.Value;
                                }

                                // The third tuple element is the option tooltip, which stays null
                                // when the item has no tooltip attribute. The value falls back to
                                // the text, as for select.
                                if (!string.IsNullOrEmpty(text))
                                    sklRadio.vItems.Add(new ValueTuple<string, object, string>(text, value ?? text, tooltip));
                            }

                            if (!string.IsNullOrEmpty(sklRadio.name))
                                defs[sklRadio.name] = sklRadio;
                        }
                        break;

                    case "date":
                        {
                            // Builds a date field from the six common attributes only.
                            Fields.Date sklDate = new Fields.Date();
                            foreach (XmlAttribute attr in subnode.Attributes)
                            {
                                switch (attr.Name)
                                {
                                    case "name":
                                        sklDate.name = currentName + attr.Value;
                                        break;
                                    case "label":
                                        sklDate.label = attr.Value;
                                        break;
                                    case "tooltip":
                                        sklDate.tooltip = attr.Value;
                                        break;
                                    case "placeHolder":
                                        sklDate.placeHolder = attr.Value;
                                        break;
                                    case "required":
                                        sklDate.required = bool.Parse(attr.Value.ToLower());
                                        break;
                                    case "readOnly":
                                        sklDate.readOnly = bool.Parse(attr.Value.ToLower());
                                        break;
                                }
                            }

                            if (!string.IsNullOrEmpty(sklDate.name))
                                defs[sklDate.name] = sklDate;
                        }
                        break;

                    case "check":
                        {
                            // Builds a checkbox field. useLabelOnControl keeps the constructor's
                            // default of true unless the attribute says otherwise.
                            Fields.Check sklCheck = new Fields.Check();
                            foreach (XmlAttribute attr in subnode.Attributes)
                            {
                                switch (attr.Name)
                                {
                                    case "name":
                                        sklCheck.name = currentName + attr.Value;
                                        break;
                                    case "label":
                                        sklCheck.label = attr.Value;
                                        break;
                                    case "tooltip":
                                        sklCheck.tooltip = attr.Value;
                                        break;
                                    case "placeHolder":
                                        sklCheck.placeHolder = attr.Value;
                                        break;
                                    case "required":
                                        sklCheck.required = bool.Parse(attr.Value.ToLower());
                                        break;
                                    case "readOnly":
                                        sklCheck.readOnly = bool.Parse(attr.Value.ToLower());
                                        break;
                                    case "useLabelOnControl":
                                        sklCheck.useLabelOnControl = bool.Parse(attr.Value.ToLower());
                                        break;
                                }
                            }

                            if (!string.IsNullOrEmpty(sklCheck.name))
                                defs[sklCheck.name] = sklCheck;
                        }
                        break;

                    // Any other node is treated as a group and recursed into with its name added
                    // to the prefix. Text and comment nodes also land here, but they have no
                    // children, so they add nothing.
                    default:
                        loadNode(subnode, currentName, true);
                        break;
                }
            }
        }
        
        /// <summary>
        /// Returns the registry dictionary itself, not a copy, and the lock covers only the fetch
        /// of the reference. The monitor is reentrant, so code already holding lockObject on the
        /// same thread can read this without blocking.
        /// </summary>
        internal static Dictionary<string, Fields.IDefinition> Definitions
        {
            get
            {
                using (lockObject)
                    return defs;
            }
        }

        /// <summary>
        /// Each read creates a Locker that blocks until syncRoot is free and holds it until
        /// Dispose, so the result must be disposed, normally with a using block. Outside code can
        /// hold it across several calls; because the monitor is reentrant, Add, LoadXml or Clear
        /// can be called inside it on the same thread.
        /// </summary>
        public static IDisposable lockObject
        {
            get
            {
                return new Locker(syncRoot);
            }
        }

        /// <summary>
        /// Disposable wrapper that turns Monitor.Enter and Monitor.Exit into a using block. It must
        /// be disposed on the thread that created it, since Monitor.Exit from another thread throws
        /// SynchronizationLockException.
        /// </summary>
        private sealed class Locker : IDisposable
        {
            private object target;

            public Locker(object target)
            {
                this.target = target;
                // The constructor enters the monitor, so merely creating the object takes the
                // lock.
                Monitor.Enter(target);
            }

            public void Dispose()
            {
                // Clearing target after the exit turns a second Dispose into a no-op, so the
                // monitor is never exited twice for one enter.
                if (this.target != null)
                {
                    Monitor.Exit(this.target);
                    this.target = null;
                }
            }
        }

        /// <summary>
        /// Definition of a free-text field with an optional maximum length and an optional list of
        /// suggested values.
        /// </summary>
        public class String : Fields.IString, Fields.IDefinition
        {
            private string m_name;
            private string m_label;
            private string m_tooltip;
            private string m_placeHolder;
            private bool m_readOnly;
            private bool m_required;
            private int m_maxLength;

            /// <summary>
            /// Public list that loadNode fills directly; readers use items, which hands out only an
            /// enumeration.
            /// </summary>
            public System.Collections.Generic.List<string> vItems = new System.Collections.Generic.List<string>();
            
            public String()
            {
                // -1 is what a field without a maxLength attribute keeps. The XML can still set
                // any integer, including 0 or a negative number.
                this.maxLength = -1;
            }

            #region interface members

            public string name
            {
                get
                {
                    return this.m_name;
                }
                set
                {
                    this.m_name = value;
                }
            }

            public string label
            {
                get
                {
                    return this.m_label;
                }
                set
                {
                    this.m_label = value;
                }
            }

            public string tooltip
            {
                get
                {
                    return this.m_tooltip;
                }
                set
                {
                    this.m_tooltip = value;
                }
            }

            public string placeHolder
            {
                get
                {
                    return this.m_placeHolder;
                }
                set
                {
                    this.m_placeHolder = value;
                }
            }

            public bool readOnly
            {
                get
                {
                    return this.m_readOnly;
                }
                set
                {
                    this.m_readOnly = value;
                }
            }

            public bool required
            {
                get
                {
                    return this.m_required;
                }
                set
                {
                    this.m_required = value;
                }
            }
            public int maxLength
            {
                get
                {
                    return this.m_maxLength;
                }
                set
                {
                    this.m_maxLength = value;
                }
            }

            /// <summary>
            /// Lazy iterator over vItems. Each enumeration sees the list as it is at that moment,
            /// and changing vItems while one is running throws InvalidOperationException.
            /// </summary>
            public IEnumerable<string> items
            {
                get
                {
                    foreach (string item in this.vItems)
                        yield return item;
                }
            }

            #endregion

            /// <summary>
            /// Appends the type to the name. A null name gives " String", because concatenating
            /// null yields an empty string.
            /// </summary>
            public override string ToString()
            {
                return name + " String";
            }
        }
            
        /// <summary>
        /// Definition of a numeric field with bounds, a scale, a unit, a decimal count and the name
        /// stored in fieldNameDefault.
        /// </summary>
        public class Numeric : Fields.INumeric, Fields.IDefinition
        {
            private string m_name;
            private string m_label;
            private string m_tooltip;
            private bool m_readOnly;
            private double m_min;
            private double m_max;
            /// <summary>
            /// scale, like min, max and decimals set in the constructor, starts from Defs.Null
            /// converted to the property's type. Code reading these values can compare against that
            /// same conversion to detect an attribute that was never set.
            /// </summary>
            private double m_scale = Convert.ToDouble(Defs.Null);
            private string m_unit;
            private int m_decimals;
            private string m_placeHolder;
            private bool m_required;
            private string m_fieldNameDefault;

            public Numeric()
            {
                // Each conversion runs once per instance, and loadNode overwrites the result only
                // when the matching attribute is present.
                this.decimals = Convert.ToInt32(Defs.Null);
                this.min = Convert.ToDouble(Defs.Null);
                this.max = Convert.ToDouble(Defs.Null);
            }

            #region interface members

            public string name
            {
                get
                {
                    return this.m_name;
                }
                set
                {
                    this.m_name = value;
                }
            }

            public string label
            {
                get
                {
                    return this.m_label;
                }
                set
                {
                    this.m_label = value;
                }
            }

            public string tooltip
            {
                get
                {
                    return this.m_tooltip;
                }
                set
                {
                    this.m_tooltip = value;
                }
            }

            public bool readOnly
            {
                get
                {
                    return this.m_readOnly;
                }
                set
                {
                    this.m_readOnly = value;
                }
            }

            public double min
            {
                get
                {
                    return this.m_min;
                }
                set
                {
                    this.m_min = value;
                }
            }

            public double max
            {
                get
                {
                    return this.m_max;
                }
                set
                {
                    this.m_max = value;
                }
            }

            public double scale
            {
                get
                {
                    return this.m_scale;
                }
                set
                {
                    this.m_scale = value;
                }
            }

            public string unit
            {
                get
                {
                    return this.m_unit;
                }
                set
                {
                    this.m_unit = value;
                }
            }

            public int decimals
            {
                get
                {
                    return this.m_decimals;
                }
                set
                {
                    this.m_decimals = value;
                }
            }

            public string placeHolder
            {
                get
                {
                    return this.m_placeHolder;
                }
                set
                {
                    this.m_placeHolder = value;
                }
            }

            public bool required
            {
                get
                {
                    return this.m_required;
                }
                set
                {
                    this.m_required = value;
                }
            }

            public string fieldNameDefault
            {
                get
                {
                    return this.m_fieldNameDefault;
                }
                set
                {
                    this.m_fieldNameDefault = value;
                }
            }

            #endregion

            /// <summary>
            /// Returns the name followed by " Numeric", with the same null-name behaviour as
            /// String.ToString.
            /// </summary>
            public override string ToString()
            {
                return name + " Numeric";
            }
        }
            
        /// <summary>
        /// Definition of a drop-down field whose options are (display text, value) pairs in
        /// document order.
        /// </summary>
        public class Select : Fields.ISelect, Fields.IDefinition
        {
            private string m_name;
            private string m_label;
            private string m_tooltip;
            private string m_placeHolder;
            private bool m_required;
            private bool m_readOnly;

            /// <summary>
            /// Public option list filled by loadNode. The object slot holds the value string, or
            /// the text when no value was given.
            /// </summary>
            public System.Collections.Generic.List<System.ValueTuple<string, object> > vItems = new System.Collections.Generic.List<System.ValueTuple<string, object> >();

            public Select()
            {
            }
            #region interface members
            
            public string name
            {
                get
                {
                    return this.m_name;
                }
                set
                {
                    this.m_name = value;
                }
            }

            public string label
            {
                get
                {
                    return this.m_label;
                }
                set
                {
                    this.m_label = value;
                }
            }

            public string tooltip
            {
                get
                {
                    return this.m_tooltip;
                }
                set
                {
                    this.m_tooltip = value;
                }
            }

            public string placeHolder
            {
                get
                {
                    return this.m_placeHolder;
                }
                set
                {
                    this.m_placeHolder = value;
                }
            }

            public bool required
            {
                get
                {
                    return this.m_required;
                }
                set
                {
                    this.m_required = value;
                }
            }

            public bool readOnly
            {
                get
                {
                    return this.m_readOnly;
                }
                set
                {
                    this.m_readOnly = value;
                }
            }

            /// <summary>
            /// Exposes the options lazily without giving out the list itself. Tuples are value
            /// types, so each yielded option is a separate value.
            /// </summary>
            public IEnumerable<System.ValueTuple<string, object> > items
            {
                get
                {
                    foreach (System.ValueTuple<string, object> item in this.vItems)
                        yield return item;
                }
            }

            #endregion

            public override string ToString()
            {
                return name + " Select";
            }
                
        }
            
        /// <summary>
        /// Definition of a radio-button group whose options are (text, value, tooltip) triples. The
        /// tooltip may be null.
        /// </summary>
        public class Radio : Fields.IRadio, Fields.IDefinition
        {
            private string m_name;
            private string m_label;
            private string m_tooltip;
            private string m_placeHolder;
            private bool m_required;
            private bool m_readOnly;

            /// <summary>
            /// Public option list filled by loadNode in document order; items below enumerates it
            /// lazily.
            /// </summary>
            public System.Collections.Generic.List<System.ValueTuple<string, object, string> > vItems = new System.Collections.Generic.List<System.ValueTuple<string, object, string> >();

            public Radio()
            {
            }
            #region interface members

            public string name
            {
                get
                {
                    return this.m_name;
                }
                set
                {
                    this.m_name = value;
                }
            }

            public string label
            {
                get
                {
                    return this.m_label;
                }
                set
                {
                    this.m_label = value;
                }
            }

            public string tooltip
            {
                get
                {
                    return this.m_tooltip;
                }
                set
                {
                    this.m_tooltip = value;
                }
            }

            public string placeHolder
            {
                get
                {
                    return this.m_placeHolder;
                }
                set
                {
                    this.m_placeHolder = value;
                }
            }

            public bool required
            {
                get
                {
                    return this.m_required;
                }
                set
                {
                    this.m_required = value;
                }
            }

            public bool readOnly
            {
                get
                {
                    return this.m_readOnly;
                }
                set
                {
                    this.m_readOnly = value;
                }
            }

            public IEnumerable<System.ValueTuple<string,object, string> > items
            {
                get
                {
                    foreach (System.ValueTuple<string, object, string> item in this.vItems)
                        yield return item;
                }
            }

            #endregion

            public override string ToString()
            {
                return name + " Radio";
            }
                
        }
        
        /// <summary>
        /// Definition of a date field; it carries only the common IDefinition properties.
        /// </summary>
        public class Date : Fields.IDate, Fields.IDefinition
        {
            private string m_name;
            private string m_label;
            private string m_tooltip;
            private string m_placeHolder;
            private bool m_required;
            private bool m_readOnly;
            
            public Date()
            {
            }
            #region interface members

            public string name
            {
                get
                {
                    return this.m_name;
                }
                set
                {
                    this.m_name = value;
                }
            }

            public string label
            {
                get
                {
                    return this.m_label;
                }
                set
                {
                    this.m_label = value;
                }
            }

            public string tooltip
            {
                get
                {
                    return this.m_tooltip;
                }
                set
                {
                    this.m_tooltip = value;
                }
            }

            public string placeHolder
            {
                get
                {
                    return this.m_placeHolder;
                }
                set
                {
                    this.m_placeHolder = value;
                }
            }

            public bool required
            {
                get
                {
                    return this.m_required;
                }
                set
                {
                    this.m_required = value;
                }
            }

            public bool readOnly
            {
                get
                {
                    return this.m_readOnly;
                }
                set
                {
                    this.m_readOnly = value;
                }
            }

            #endregion

            public override string ToString()
            {
                return name + " Date";
            }
                
        }
        
        /// <summary>
        /// Definition of a checkbox field with one extra flag, useLabelOnControl.
        /// </summary>
        public class Check : Fields.ICheck, Fields.IDefinition
        {
            private string m_name;
            private string m_label;
            private string m_tooltip;
            private string m_placeHolder;
            private bool m_required;
            private bool m_readOnly;
            private bool m_useLabelOnControl;
            
            public Check()
            {
                // Defaults to true, so a check element without a useLabelOnControl attribute gets
                // true, not the bool default of false.
                this.m_useLabelOnControl = true;
            }

            #region interface members

            public string name
            {
                get
                {
                    return this.m_name;
                }
                set
                {
                    this.m_name = value;
                }
            }

            public string label
            {
                get
                {
                    return this.m_label;
                }
                set
                {
                    this.m_label = value;
                }
            }

            public string tooltip
            {
                get
                {
                    return this.m_tooltip;
                }
                set
                {
                    this.m_tooltip = value;
                }
            }

            public string placeHolder
            {
                get
                {
                    return this.m_placeHolder;
                }
                set
                {
                    this.m_placeHolder = value;
                }
            }

            public bool required
            {
                get
                {
                    return this.m_required;
                }
                set
                {
                    this.m_required = value;
                }
            }

            public bool readOnly
            {
                get
                {
                    return this.m_readOnly;
                }
                set
                {
                    this.m_readOnly = value;
                }
            }

            public bool useLabelOnControl
            {
                get
                {
                    return this.m_useLabelOnControl;
                }
                set
                {
                    this.m_useLabelOnControl = value;
                }
            }

            #endregion

            public override string ToString()
            {
                return name + " Check";
            }
                
        }

        /// <summary>
        /// Definition of a color field; like Date, it carries only the common properties. Its
        /// ToString prints "Color", not the class name.
        /// </summary>
        public class ColorType : Fields.IColor, Fields.IDefinition
        {
            private string m_name;
            private string m_label;
            private string m_tooltip;
            private string m_placeHolder;
            private bool m_required;
            private bool m_readOnly;
            
            public ColorType()
            {
            }
            #region interface members

            public string name
            {
                get
                {
                    return this.m_name;
                }
                set
                {
                    this.m_name = value;
                }
            }

            public string label
            {
                get
                {
                    return this.m_label;
                }
                set
                {
                    this.m_label = value;
                }
            }

            public string tooltip
            {
                get
                {
                    return this.m_tooltip;
                }
                set
                {
                    this.m_tooltip = value;
                }
            }

            public string placeHolder
            {
                get
                {
                    return this.m_placeHolder;
                }
                set
                {
                    this.m_placeHolder = value;
                }
            }

            public bool required
            {
                get
                {
                    return this.m_required;
                }
                set
                {
                    this.m_required = value;
                }
            }

            public bool readOnly
            {
                get
                {
                    return this.m_readOnly;
                }
                set
                {
                    this.m_readOnly = value;
                }
            }
            #endregion
            
            public override string ToString()
            {
                return name + " Color";
            }
        }

        /// <summary>
        /// Contract shared by every field definition. name is the registry key, so a definition
        /// with a null or empty name is never stored by Add or loadNode.
        /// </summary>
        public interface IDefinition
        {
            string name { get; }

            string label { get; }

            string tooltip { get; }

            string placeHolder { get; }

            bool required { get; }

            bool readOnly { get; }
        }

        /// <summary>
        /// Read-only view of a numeric field. Values are exposed exactly as parsed, with no check
        /// that min is below max.
        /// </summary>
        public interface INumeric : Fields.IDefinition
        {
            double min { get; }

            double max { get; }

            double scale { get; }

            string unit { get; }

            int decimals { get; }

            string fieldNameDefault { get; }
        }

        public interface ISelect : Fields.IDefinition
        {
            /// <summary>
            /// Options as (display text, value) pairs, in the order they were added.
            /// </summary>
            IEnumerable<System.ValueTuple<string, object> > items { get; }
        }

        public interface IString : Fields.IDefinition
        {
            int maxLength { get; }

            /// <summary>
            /// maxLength is -1 when no limit was given; items lists the suggested values.
            /// </summary>
            IEnumerable<string> items { get; }
        }

        public interface IRadio : Fields.IDefinition
        {
            /// <summary>
            /// Options as (text, value, tooltip) triples; the tooltip may be null.
            /// </summary>
            IEnumerable<System.ValueTuple<string, object, string> > items { get; }
        }

        public interface ICheck : Fields.IDefinition
        {
            /// <summary>
            /// Read-only flag for a checkbox; definitions built by loadNode default it to true.
            /// </summary>
            bool useLabelOnControl { get; }
        }

        /// <summary>
        /// Attribute that carries one field name, given in its constructor and kept in a public
        /// field. With no AttributeUsage, it can be placed on any target, at most once per target,
        /// and is inherited.
        /// </summary>
        public class FieldDefinitionAttribute : Attribute
        {
            public string name;

            public FieldDefinitionAttribute(string name)
            {
                this.name = name;
            }

        }
    }
}
