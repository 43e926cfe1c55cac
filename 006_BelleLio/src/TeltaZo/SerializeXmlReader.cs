/*
 * Rebuilds objects from an XmlDocument by moving one cursor node, current, down into child
 * elements and back. Public static helpers load XML from a file or string and call Read on a fresh
 * reader. Serializer.ReadAttributes and ReadMembers and objects' own ISerializable.Read call back
 * into the reader, and all of them see the cursor where the caller left it. Each method that
 * descends saves current, points it at the target node, builds or fills the object between the
 * OnBeforeRead and OnAfterRead hooks, and restores current before returning normally. Scalars come
 * from attributes through ReadAttribute or from element text, while lists and dictionaries are
 * read from repeated row elements.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Reflection;
using System.Xml;

namespace TeltaZo
{
    /// <summary>
    /// Instances are made only by the static ReadFrom helpers because the constructor is private,
    /// and each one wraps a single document.
    /// </summary>
    public class SerializeXmlReader : ISerializerReader
    {
        /// <summary>
        /// Held until Dispose; all reading goes through current instead.
        /// </summary>
        XmlDocument document;
        /// <summary>
        /// Cursor node that every relative lookup (SelectSingleNode, Attributes, InnerText,
        /// ChildNodes) runs against; methods that move it put it back on normal return, so a caller
        /// sees it unchanged after a nested read.
        /// </summary>
        internal XmlNode current;

        /// <summary>
        /// Starts the cursor at the document node itself, so the first Read resolves Name against
        /// the root: with &lt;config&gt;...&lt;/config&gt;, Read("config", o) selects the root
        /// element.
        /// </summary>
        SerializeXmlReader(XmlDocument document)
        {
            this.document = document;
            current = document;
        }

        SerializeAttribute currentAttribute;

        /// <summary>
        /// ReadDictionary and ReadList take whatever value this holds when they run to pick row and
        /// key element names, falling back to their defaults when it is null or a different
        /// attribute type.
        /// </summary>
        public SerializeAttribute saCurrent { get { return currentAttribute; } set { currentAttribute = value; } }

        /// <summary>
        /// After this, reads that touch current directly throw NullReferenceException, while
        /// ReadAttribute and HasAttribute return null or false.
        /// </summary>
        public void Dispose()
        {
            document = null;
            current = null;
        }

        /// <summary>
        /// Produces the starting value that a read fills: zero-like defaults for string, int, long,
        /// double, decimal and bool (string gives an empty string, not null), otherwise an instance
        /// from the parameterless constructor. Returns null for a null type, an abstract type or a
        /// type without such a constructor.
        /// </summary>
        private object CreateInstance(Type type)
        {
            if (type == null)
            {
                return null;
            }
            if (type == typeof(string))
                return "";
            if (type == typeof(int))
                return 0;
            if (type == typeof(long))
                return (long)0;
            if (type == typeof(double))
                return (double)0;
            if (type == typeof(decimal))
                return (decimal)0;
            if (type == typeof(bool))
                return false;

            // NonPublic lets types with private or protected parameterless constructors be
            // rebuilt; Type.EmptyTypes restricts the match to the zero-argument overload.
            ConstructorInfo ci = type.GetConstructor(
                BindingFlags.NonPublic | BindingFlags.Public |
                BindingFlags.CreateInstance | BindingFlags.Instance,
                null, Type.EmptyTypes, null);

            // Abstract types are rejected even when a constructor is found, since invoking it
            // would throw.
            if (ci == null || type.IsAbstract)
            {
                return null;
            }

            object o = ci.Invoke(null);
            return o;
        }

        /// <summary>
        /// Takes the concrete type name from the class attribute, or from t when class is absent;
        /// class wins when both are present. A null node or a node with neither attribute gives
        /// null, which GetNodeType turns into a null type so the caller's declared type is kept.
        /// </summary>
        static string GetClassName(XmlNode holder)
        {
            if (holder == null)
                return null;
            if (holder.Attributes["class"] != null)
                return holder.Attributes["class"].Value;
            if (holder.Attributes["t"] != null)
                return holder.Attributes["t"].Value;
            return null;
        }
        /// <summary>
        /// A blank name yields null without calling ReflectUti.FindType.
        /// </summary>
        static Type GetNodeType(XmlNode node)
        {
            string className = GetClassName(node);
            if (!StringUti.IsNull(className))
                return ReflectUti.FindType(className);
            return null;
        }
        /// <summary>
        /// Reads the child element Name of the cursor into a new object. A class or t attribute on
        /// that element overrides the passed type, so a member declared as a base type can hold a
        /// subtype. Returns null when the element is missing, no type is known, or CreateInstance
        /// fails.
        /// </summary>
        public object Read(string Name, Type type)
        {
            object o = null;

            XmlNode saved = current;
            // Name is an XPath relative to the cursor; only the first match is used.
            current = saved.SelectSingleNode(Name);

            if (current != null)
            {
                // With <item class="Shape.Circle"> and Shape passed in, the type FindType resolves
                // for Shape.Circle is used; if it resolves nothing, Shape stays.
                type = GetNodeType(current) ?? type;
                if (type != null)
                {
                    o = this.CreateInstance(type);
                    if (o != null)
                    {
                        // OnBeforeRead runs on the freshly constructed object before any data is
                        // applied.
                        var ie1 = o as ISerializeBeforeRead;
                        if (o is ISerializeBeforeRead)
                            ie1.OnBeforeRead();

                        ISerializable serializable = o as ISerializable;
                        if (serializable != null)
                        {
                            // Order matters: Serializer fills attributes and members first, then
                            // the object's own Read runs with the cursor still on its element and
                            // sees what Serializer set.
                            Serializer.ReadAttributes(this, o);
                            Serializer.ReadMembers(this, o);
                            serializable.Read(this);
                        }
                        else
                            if (type == typeof(string))
                        {
                            // Text types replace the default instance with the element's inner
                            // text; for int and double, 0 is passed to StringUti as the fallback
                            // for text it cannot convert.
                            o = current.InnerText;
                        }
                        else
                            if (type == typeof(int))
                        {
                            o = StringUti.ToInt(current.InnerText, 0);
                        }
                        else
                            if (type == typeof(double))
                        {
                            o = StringUti.ToDoubleUSA(current.InnerText, 0);
                        }
                        else
                        {
                            //igual a string ...
                            //trata de leer los atributos directamente en el campo.
                            this.ReadValue(o);
                        }
                        // OnAfterRead is called on the final object, which for the text branches
                        // is the replaced value.
                        var ie = o as ISerializeAfterRead;
                        if (o is ISerializeAfterRead)
                            ie.OnAfterRead();
                    }
                    // Raised once a type was resolved, even if CreateInstance returned null, so
                    // handlers can receive null.
                    Serializer.RaiseAfterLoad(this, o);
                }
            }
            current = saved;

            return o;
        }
        /// <summary>
        /// Builds an object from a child definition handed out by Children; cd must be the
        /// XmlSerializableChildDef those yield, or the cast throws. Unlike Read(Name, Type),
        /// numbers are parsed with int, long, double or float.Parse, so empty or malformed text
        /// throws instead of falling back to 0; doubles and floats use CultureUti.ciUSA.
        /// </summary>
        public object ReadChild(SerializableChildDef cd, Type type)
        {
            XmlSerializableChildDef xcd = (XmlSerializableChildDef)cd;

            XmlNode saved = current;
            current = xcd.node;

            // Children also yields comment nodes, so each per-child read returns nothing for them
            // and leaves the cursor where it was.
            if (current is XmlComment)
            {
                current = saved;
                return null;
            }

            type = GetNodeType(current) ?? type;

            object o = null;

            if (type == typeof(string))
            {
                o = current.InnerText;
            }
            else
                if (type == typeof(int))
            {
                o = int.Parse(current.InnerText);
            }
            else
                if (type == typeof(long))
            {
                o = long.Parse(current.InnerText);
            }
            else
                if (type == typeof(double))
            {
                o = double.Parse(current.InnerText, CultureUti.ciUSA);
            }
            else
                if (type == typeof(float))
            {
                o = float.Parse(current.InnerText, CultureUti.ciUSA);
            }
            else
            {
                o = this.CreateInstance(type);
                if (o == null)
                {
                    current = saved;
                    return null;
                }

                var ie1 = o as ISerializeBeforeRead;
                if (o is ISerializeBeforeRead)
                    ie1.OnBeforeRead();

                // Value-like types take the element text first. With empty text they fall back to
                // the v attribute, e.g. <c v="abc"/> sets SerializableValue to "abc". Only when
                // both are missing does the full member read run.
                ISerializableAsValue ysv = o as ISerializableAsValue;
                if (ysv != null)
                {
                    if (!StringUti.IsNull(current.InnerText))
                    {
                        ysv.SerializableValue = current.InnerText;
                    }
                    else
                    {
                        ISerializableAsValue anuisv = o as ISerializableAsValue;
                        if (anuisv != null && current.Attributes["v"] != null)
                        {
                            anuisv.SerializableValue = current.Attributes["v"].Value;
                        }
                        else
                        {
                            ISerializable serializable = o as ISerializable;
                            if (serializable != null)
                            {
                                Serializer.ReadAttributes(this, o);
                                Serializer.ReadMembers(this, o);
                                serializable.Read(this);
                            }
                            else
                            {
                                //igual a string ...
                                //trata de leer los atributos directamente en el campo.
                                this.ReadValue(o);
                            }
                        }
                    }
                }
                else
                {
                    ISerializable serializable = o as ISerializable;
                    if (serializable != null)
                    {
                        Serializer.ReadAttributes(this, o);
                        Serializer.ReadMembers(this, o);
                        serializable.Read(this);
                    }
                    else
                    {
                        //igual a string ...
                        //trata de leer los atributos directamente en el campo.
                        this.ReadValue(o);
                    }
                }

                var ie = o as ISerializeAfterRead;
                if (o is ISerializeAfterRead)
                    ie.OnAfterRead();
            }

            current = saved;

            return o;
        }
        /// <summary>
        /// Fills an existing object from a child definition instead of creating one; a null object
        /// is ignored. Strings and numeric types throw NotSupportedException because a boxed value
        /// cannot be updated in place, so those need the Type overload.
        /// </summary>
        public void ReadChild(SerializableChildDef cd, object o)
        {
            if (o == null)
                return;

            XmlSerializableChildDef xcd = (XmlSerializableChildDef)cd;

            XmlNode saved = current;
            current = xcd.node;

            if (current is XmlComment)
            {
                current = saved;
                return;
            }

            Type type = o.GetType();

            if (type == typeof(string))
            {
                throw new NotSupportedException();
            }
            else
                if (type == typeof(int))
            {
                throw new NotSupportedException();
            }
            else
                if (type == typeof(long))
            {
                throw new NotSupportedException();
            }
            else
                if (type == typeof(double))
            {
                throw new NotSupportedException();
            }
            else
                if (type == typeof(float))
            {
                throw new NotSupportedException();
            }
            else
            {
                var ie1 = o as ISerializeBeforeRead;
                if (o is ISerializeBeforeRead)
                    ie1.OnBeforeRead();

                // Unlike the Type overload, empty text does not fall back to the v attribute here;
                // a value object with empty text goes straight to the member read.
                ISerializableAsValue ysv = o as ISerializableAsValue;
                if (ysv != null)
                {
                    if (!StringUti.IsNull(current.InnerText))
                    {
                        ysv.SerializableValue = current.InnerText;
                    }
                    else
                    {
                        ISerializable serializable = o as ISerializable;
                        if (serializable != null)
                        {
                            Serializer.ReadAttributes(this, o);
                            Serializer.ReadMembers(this, o);
                            serializable.Read(this);
                        }
                        else
                        {
                            //igual a string ...
                            //trata de leer los atributos directamente en el campo.
                            this.ReadValue(o);
                        }
                    }
                }
                else
                {
                    ISerializable serializable = o as ISerializable;
                    if (serializable != null)
                    {
                        Serializer.ReadAttributes(this, o);
                        Serializer.ReadMembers(this, o);
                        serializable.Read(this);
                    }
                    else
                    {
                        //igual a string ...
                        //trata de leer los atributos directamente en el campo.
                        this.ReadValue(o);
                    }
                }

                var ie = o as ISerializeAfterRead;
                if (o is ISerializeAfterRead)
                    ie.OnAfterRead();
            }

            current = saved;
        }
        /// <summary>
        /// Returns the child's inner text, or null for a comment node; the cursor moves only to
        /// reach the node and is restored before returning.
        /// </summary>
        public string ReadContent(SerializableChildDef cd)
        {
            XmlSerializableChildDef xcd = (XmlSerializableChildDef)cd;

            XmlNode saved = current;
            current = xcd.node;

            if (current is XmlComment)
            {
                current = saved;
                return null;
            }

            string s = current.InnerText;
            current = saved;
            return s;
        }
        /// <summary>
        /// Collects objects from the cursor's children whose element names contain a dot, treating
        /// the name itself as the type name: &lt;App.Settings/&gt; becomes an instance of what
        /// FindType resolves for App.Settings. Children with undotted names, or with names FindType
        /// cannot resolve, are skipped, and the list keeps document order.
        /// </summary>
        public List<object> Read()
        {
            List<object> list = new List<object>();
            XmlNode saved = current;
            foreach (XmlNode node in current.ChildNodes)
            {
                if (node.Name.IndexOf('.') >= 0)
                {
                    Type type = ReflectUti.FindType(node.Name);
                    if (type != null)
                    {
                        object o = this.CreateInstance(type);

                        var ie1 = o as ISerializeBeforeRead;
                        if (o is ISerializeBeforeRead)
                            ie1.OnBeforeRead();

                        // The cursor must sit on the child before the member reads, because
                        // Serializer and ReadValue work on current; it is reset only once, after
                        // the loop.
                        current = node;
                        ISerializable serializable = o as ISerializable;
                        if (serializable != null)
                        {
                            Serializer.ReadAttributes(this, o);
                            Serializer.ReadMembers(this, o);
                            serializable.Read(this);
                        }
                        else
                        {
                            this.ReadValue(o);
                        }

                        var ie = o as ISerializeAfterRead;
                        if (o is ISerializeAfterRead)
                            ie.OnAfterRead();

                        list.Add(o);
                    }
                }
            }

            current = saved;
            return list;
        }
        /// <summary>
        /// Obsolete alias that forwards to Children.
        /// </summary>
        [Obsolete("Usa Children")]
        public IEnumerable<SerializableChildDef> Childs
        {
            get
            {
                return Children;
            }
        }
        /// <summary>
        /// Lazy: current is read when enumeration starts, not when the property is fetched, so
        /// enumerate while the cursor is on the intended element. Every child node is yielded,
        /// including text and comment nodes.
        /// </summary>
        public IEnumerable<SerializableChildDef> Children
        {
            get
            {
                foreach (XmlNode node in current.ChildNodes)
                {
                    XmlSerializableChildDef cd = new XmlSerializableChildDef();
                    cd.Reader = this;
                    cd.node = node;
                    cd.Name = node.Name;
                    yield return cd;
                }
            }
        }
        /// <summary>
        /// Reads an element whose type comes only from its class or t attribute; without one, or
        /// when FindType fails, returns null with the cursor restored. The instance is created
        /// here, Read(Name, o) then reselects and fills it, and RaiseAfterLoad follows.
        /// </summary>
        public object Read(string Name)
        {
            XmlNode saved = current;
            current = current.SelectSingleNode(Name);
            if (current == null)
            {
                current = saved;
                return null;
            }
            string className = GetClassName(current);
            if (StringUti.IsNull(className))
            {
                current = saved;
                return null;
            }
            Type type = ReflectUti.FindType(className);
            if (type == null)
            {
                current = saved;
                return null;
            }
            object o = this.CreateInstance(type);

            // The cursor goes back to the parent first because Read(Name, o) resolves Name
            // relative to it.
            current = saved;

            this.Read(Name, o);
            Serializer.RaiseAfterLoad(this, o);

            current = saved;
            return o;
        }

        /// <summary>
        /// Fills a caller-supplied object from the child element Name; a missing element leaves the
        /// object untouched. ReadFromFile and ReadFromString use this to populate an existing root
        /// object.
        /// </summary>
        public void Read(string Name, object o)
        {
            XmlNode saved = current;
            current = current.SelectSingleNode(Name);
            if (current == null)
            {
                current = saved;
                return;
            }

            var ie1 = o as ISerializeBeforeRead;
            if (o is ISerializeBeforeRead)
                ie1.OnBeforeRead();

            ISerializable serializable = o as ISerializable;
            if (serializable != null)
            {
                Serializer.ReadAttributes(this, o);
                Serializer.ReadMembers(this, o);
                serializable.Read(this);
            }
            else
            {
                //solo un valor
                this.ReadValue(o);
            }

            var ie = o as ISerializeAfterRead;
            if (o is ISerializeAfterRead)
                ie.OnAfterRead();

            current = saved;
        }
        /// <summary>
        /// Reads row elements under the cursor into a dictionary whose runtime type is generic with
        /// key and value as its first two type arguments, e.g. Dictionary&lt;string,int&gt;; a
        /// non-generic IDictionary fails at GetGenericArguments. Row and key names come from a
        /// SerializeDictionaryAttribute in saCurrent, else "g" and "k". Existing entries are kept,
        /// and a repeated key overwrites the earlier value.
        /// </summary>
        void ReadDictionary(IDictionary dictionary)
        {
            if (dictionary == null)
            {
                return;
            }

            SerializeDictionaryAttribute a = saCurrent as SerializeDictionaryAttribute;
            string rowName = a != null ? a.rowName : "g";
            string keyName = a != null ? a.keyName : "k";
            XmlNode saved = current;

            Type keyType = dictionary.GetType().GetGenericArguments()[0];
            Type valueType = dictionary.GetType().GetGenericArguments()[1];

            foreach (XmlNode node in current.ChildNodes)
            {
                if (node.Name == rowName)
                {
                    current = node;

                    // The key comes from the key attribute, with v as the fallback when it reads
                    // as null. For int, long, double or float keys a missing attribute is not
                    // null, so the fallback does not apply. For <g k="a" v="5"/> in a
                    // Dictionary<string,int>, the key is "a" and the value 5.
                    object key = this.ReadAttribute(null, keyName, keyType);
                    if (key == null)
                        key = this.ReadAttribute(null, "v", keyType);

                    object ro = key;

                    // For int, long, double and float values a missing v still yields a non-null
                    // value, so the element branch below is not taken for them in that case.
                    object value = this.ReadAttribute(null, "v", valueType);
                    string t = this.ReadAttribute(null, "v", typeof(string)) as string;

                    // A v of "r" that does not convert to the value type stores the key with a
                    // null value and builds nothing.
                    bool reference = value == null && t == "r";
                    if (value == null && !reference)
                    {
                        // A t attribute on the row selects a subtype of the value type; an absent
                        // or unresolved name falls back to valueType, and rows whose type cannot
                        // be constructed are skipped.
                        string className = this.ReadAttribute(null, "t", typeof(string)) as string;
                        Type type = !StringUti.IsNull(className) ? ReflectUti.FindType(className) : null;
                        value = this.CreateInstance(type ?? valueType);
                        if (value == null)
                        {
                            continue;
                        }

                        var ie1 = value as ISerializeBeforeRead;
                        if (value is ISerializeBeforeRead)
                            ie1.OnBeforeRead();

                        ISerializable serializable = value as ISerializable;
                        if (serializable != null)
                        {
                            Serializer.ReadAttributes(this, value);
                            Serializer.ReadMembers(this, value);
                            serializable.Read(this);
                        }
                        else
                        {
                            if (value is string)
                                value = current.InnerText;
                            else
                                if (value is int)
                                value = StringUti.ToInt(current.InnerText, 0);
                            else
                                if (value is long)
                                value = StringUti.ToLong(current.InnerText, 0);
                            else
                                if (value is double)
                                value = StringUti.ToDoubleUSA(current.InnerText, 0);
                            else
                                if (value is decimal)
                                value = (decimal)StringUti.ToDoubleUSA(current.InnerText, 0);
                            else
                                if (value is Boolean)
                                value = current.InnerText.Equals("true", StringComparison.InvariantCultureIgnoreCase);
                            else
                                this.ReadValue(value);
                        }

                        var ie = value as ISerializeAfterRead;
                        if (value is ISerializeAfterRead)
                            ie.OnAfterRead();
                    }

                    //asigna valor
                    dictionary[ro] = value;
                }
            }
            current = saved;
        }
        /// <summary>
        /// Clears the list, then appends one item per row element (SerializeListAttribute.rowName
        /// from saCurrent, else "g"); other child names are ignored. The element type comes from
        /// ReflectUti.GetImplementedType.
        /// </summary>
        void ReadList(IList list)
        {
            string rowName;
            SerializeListAttribute a = saCurrent as SerializeListAttribute;
            rowName = a != null ? a.rowName : "g";

            XmlNode saved = current;
            list.Clear();
            Type type = ReflectUti.GetImplementedType(list);
            // When Serializer.IsAttribute accepts the element type, each row is a single value in
            // its v attribute, e.g. <g v="3"/> adds 3 when that type is int. A row missing v still
            // adds an entry, either null or Defs.Null cast to the type.
            if (type != null && Serializer.IsAttribute(type))
            {
                foreach (XmlNode node in current.ChildNodes)
                {
                    if (node.Name == rowName)
                    {
                        current = node;
                        int ndx = list.Add(ReadAttribute(null, "v", type));
                    }
                }
            }
            else
            {
                foreach (XmlNode node in current.ChildNodes)
                {
                    if (node.Name == rowName)
                    {
                        current = node;

                        string className = GetClassName(current);
                        // Rows with no class or t name are skipped only when the list gives no
                        // element type; otherwise that type is used. A named row may hold a
                        // subtype, and it is skipped when its name does not resolve.
                        if (StringUti.IsNull(className) && type == null)
                        {
                            continue;
                        }
                        Type type2 = StringUti.IsNull(className) ? type : ReflectUti.FindType(className);
                        if (type2 != null)
                        {
                            // A row that names a simple type is read from its v attribute, as in
                            // the branch above.
                            if (Serializer.IsAttribute(type2))
                            {
                                int ndx = list.Add(ReadAttribute(null, "v", type2));
                            }
                            else
                            {
                                object o = this.CreateInstance(type2);
                                if (o != null)
                                {
                                    var ie1 = o as ISerializeBeforeRead;
                                    if (o is ISerializeBeforeRead)
                                        ie1.OnBeforeRead();

                                    ISerializable serializable = o as ISerializable;
                                    if (serializable != null)
                                    {
                                        Serializer.ReadAttributes(this, o);
                                        Serializer.ReadMembers(this, o);
                                        serializable.Read(this);
                                    }
                                    else
                                    {
                                        //igual a string ...
                                        //trata de leer los atributos directamente en el campo.
                                        this.ReadValue(o);
                                    }

                                    var ie = o as ISerializeAfterRead;
                                    if (o is ISerializeAfterRead)
                                        ie.OnAfterRead();

                                    int ndx = list.Add(o);
                                }
                            }
                        }
                    }
                }
            }

            current = saved;
        }
        /// <summary>
        /// Fills an object that is not ISerializable. Dictionaries and lists are read from row
        /// elements and return straight away; other objects get Serializer's attribute and member
        /// reads, followed by RaiseAfterLoad.
        /// </summary>
        void ReadValue(Object value)
        {
            IDictionary dic = value as IDictionary;
            if (dic != null)
            {
                this.ReadDictionary(dic);
                return;
            }
            IList list = value as IList;
            if (list != null)
            {
                this.ReadList(list);
                return;
            }

            if (value is string)
            {
                value = current.InnerText;
            }
            else
                if (value is int)
            {
                value = StringUti.ToInt(current.InnerText, 0);
            }
            else
                if (value is double)
            {
                value = StringUti.ToDoubleUSA(current.InnerText, 0);
            }
            else
            {
                // A value-like object takes the element text. With empty text and a v attribute it
                // takes v and returns early, skipping the member reads and RaiseAfterLoad. With
                // non-empty text the member reads still run afterwards.
                ISerializableAsValue ysv = value as ISerializableAsValue;
                if (ysv != null)
                {
                    if (!StringUti.IsNull(current.InnerText))
                    {
                        ysv.SerializableValue = current.InnerText;
                    }
                    else
                    {
                        ISerializableAsValue anuisv = value as ISerializableAsValue;
                        if (anuisv != null && current.Attributes["v"] != null)
                        {
                            anuisv.SerializableValue = current.Attributes["v"].Value;
                            return;
                        }
                    }
                }
            }

            Serializer.ReadAttributes(this, value);
            Serializer.ReadMembers(this, value);
            Serializer.RaiseAfterLoad(this, value);
        }
        /// <summary>
        /// True only when the cursor exists and carries the attribute with a value that IsNull does
        /// not reject; it does not check that the value converts.
        /// </summary>
        public bool HasAttribute(string name, Type type)
        {
            if (current == null)
                return false;
            XmlAttribute attr = current.Attributes[name];
            if (attr == null || attr.IsNull())
                return false;
            return true;
        }
        /// <summary>
        /// Raw string value of the attribute on the cursor, or null when the cursor or the
        /// attribute is missing; no conversion is done.
        /// </summary>
        public object ReadAttribute(string name)
        {
            if (current == null)
                return null;
            XmlAttribute a = current.Attributes[name];
            return a == null ? null : a.Value;
        }
        /// <summary>
        /// Converts one attribute of the cursor to type, taking the type from member mi when type
        /// is null. Any exception during conversion is swallowed and yields null. When the
        /// attribute is absent, int, long, double and float get Defs.Null cast to that type, and
        /// every other type gets null.
        /// </summary>
        public object ReadAttribute(MemberInfo mi, string name, Type type)
        {
            if (current == null)
                return null;

            if (type == null)
            {
                if (mi != null)
                    type = ReflectUti.FieldType(mi);
            }

            try
            {
                XmlAttribute attr = current.Attributes[name];
                if (attr != null)
                {
                    if (attr.Name == name)
                    {
                        if (type == typeof(bool))
                        {
                            // Empty text is false; otherwise the value is lower-cased before
                            // XmlConvert, so "True" reads as true, and text XmlConvert rejects
                            // throws and ends as null through the catch.
                            return !StringUti.IsNull(attr.Value) && XmlConvert.ToBoolean(attr.Value.ToLower());
                        }
                        else
                            if (type == typeof(int))
                        {
                            int n;
                            // TryParse leaves n at 0 on failure, so "abc" or an empty value reads
                            // as 0 rather than null.
                            bool b = int.TryParse(attr.Value, out n);
                            return n;
                        }
                        else
                            if (type == typeof(long))
                        {
                            // Empty long, double, decimal and float values read as zero; malformed
                            // ones throw and end as null.
                            if (StringUti.IsNull(attr.Value))
                                return 0L;
                            return XmlConvert.ToInt64(attr.Value);
                        }
                        else
                            if (type == typeof(double))
                        {
                            if (StringUti.IsNull(attr.Value))
                                return 0.0D;
                            return double.Parse(attr.Value, CultureUti.ciUSA);
                        }
                        else
                            if (type == typeof(decimal))
                        {
                            if (StringUti.IsNull(attr.Value))
                                return 0.0M;
                            return decimal.Parse(attr.Value, CultureUti.ciUSA);
                        }
                        else
                            if (type == typeof(float))
                        {
                            if (StringUti.IsNull(attr.Value))
                                return 0.0F;
                            return float.Parse(attr.Value, CultureUti.ciUSA);
                        }
                        else
                            if (type == typeof(string))
                        {
                            return attr.Value;
                        }
                        else
                            if (type == typeof(DateTime))
                        {
                            // RoundtripKind keeps the kind written in the text: a trailing Z gives
                            // a UTC DateTime, an offset is converted to local time, and no suffix
                            // gives Unspecified.
                            return XmlConvert.ToDateTime(attr.Value, XmlDateTimeSerializationMode.RoundtripKind);
                        }
                        else
                            if (type == typeof(TimeSpan))
                        {
                            return XmlConvert.ToTimeSpan(attr.Value);
                        }
                        else
                            if (type == typeof(Color))
                        {
                            return ColorUti.FromHtml(attr.Value);
                        }
                        else
                            if (DaltaraUti.HasInterface(type, typeof(ISerializableAsValue)))
                        {
                            ISerializableAsValue sv = (ISerializableAsValue)this.CreateInstance(type);
                            var ie1 = sv as ISerializeBeforeRead;
                            if (sv is ISerializeBeforeRead)
                                ie1.OnBeforeRead();

                            sv.SerializableValue = attr.Value;

                            var ie = sv as ISerializeAfterRead;
                            if (sv is ISerializeAfterRead)
                                ie.OnAfterRead();

                            return sv;
                        }

                        if (mi != null)
                        {
                            // A member whose SerializeAttribute sets nativeSerializer has its
                            // attribute text passed to ReflectUti.Deserialize; the result is
                            // returned only when it is assignable to type, otherwise null.
                            if (ReflectUti.HasAttribute<SerializeAttribute>(mi))
                            {
                                if (ReflectUti.Attribute<SerializeAttribute>(mi).nativeSerializer)
                                {
                                    object deserialized = ReflectUti.Deserialize(attr.Value);
                                    return ((deserialized != null) && type.IsAssignableFrom(deserialized.GetType())) ? deserialized : null;
                                }
                            }
                        }

                        //el resto de logica de serialización de tipos del framework.
                        if (type == typeof(Point))
                        {
                            // Points are stored as x;y, so "3;4" gives X 3 and Y 4; any other
                            // number of parts, or a part that is not an integer, gives null.
                            string[] ps = attr.Value.Split(';');
                            if (ps.Length != 2)
                                return null;

                            try
                            {
                                Point p = default(Point);
                                p.X = int.Parse(ps[0]);
                                p.Y = int.Parse(ps[1]);
                                return p;
                            }
                            catch
                            {
                                return null;
                            }
                        }
                        else
                            if (type == typeof(Rectangle))
                        {
                            // Rectangles are stored as left;top;right;bottom, and width and height
                            // are derived from them: "10;20;110;70" gives X 10, Y 20, Width 100
                            // and Height 50.
                            string[] ps = attr.Value.Split(';');
                            if (ps.Length != 4)
                                return null;

                            try
                            {
                                Rectangle r = default(Rectangle);
                                r.X = int.Parse(ps[0]);
                                r.Y = int.Parse(ps[1]);
                                r.Width = int.Parse(ps[2]) - r.X;
                                r.Height = int.Parse(ps[3]) - r.Y;
                                return r;
                            }
                            catch
                            {
                                return null;
                            }
                        }
                        else
                            if (type.IsEnum)
                        {
                            // Enum names go through ReflectUti.EnumFromName; any type not handled
                            // above falls to ReflectUti.ChangeType.
                            return ReflectUti.EnumFromName(type, attr.Value, false, false);
                        }

                        return ReflectUti.ChangeType(attr.Value, type);
                    }
                }
            }
            catch
            {
                //un error típico es no haber asignado valor a un atributo requerido si no se puede resolver el tipo por el constructor
                return null;
            }

            // Reached only when the attribute is absent.
            if (type == typeof(int))
                return (int)Defs.Null;
            if (type == typeof(long))
                return (long)Defs.Null;
            if (type == typeof(double))
                return (double)Defs.Null;
            if (type == typeof(float))
                return (float)Defs.Null;

            return null;
        }
        /// <summary>
        /// Lazily lists the attribute names on the cursor as it is when enumeration begins.
        /// </summary>
        public IEnumerable<string> AttributeNames
        {
            get
            {
                foreach (XmlAttribute attr in current.Attributes)
                    yield return attr.Name;
            }
        }
        /// <summary>
        /// InnerText of the cursor, which concatenates the text of all its descendants.
        /// </summary>
        public string ReadContent()
        {
            return current.InnerText;
        }
        /// <summary>
        /// Loads with comments dropped and the DTD parsed and validated. The null resolvers mean
        /// external DTDs and entities are not fetched, and since no validation handler is attached,
        /// validation errors are raised as exceptions. Then populates o from the root-level element
        /// Name.
        /// </summary>
        public static void ReadFromFile(string Filename, string Name, object o)
        {
            // Cargando el documento XML
            XmlDocument doc = new XmlDocument();
            doc.XmlResolver = null;
            XmlReaderSettings settings = new XmlReaderSettings();

            settings.IgnoreComments = true;
            settings.DtdProcessing = DtdProcessing.Parse;
            settings.ValidationType = ValidationType.DTD;
            settings.XmlResolver = null;

            using (XmlReader reader = XmlReader.Create(Filename, settings))
            {
                doc.Load(reader);
            }

            using (SerializeXmlReader xreader = new SerializeXmlReader(doc))
            {
                xreader.Read(Name, o);
            }
        }
        /// <summary>
        /// Same as the file overload, but parses with default settings, so comments stay and no DTD
        /// validation runs; an empty string makes LoadXml throw.
        /// </summary>
        public static void ReadFromString(string sXml, string Name, object o)
        {
            // Cargando el documento XML
            XmlDocument doc = new XmlDocument();
            doc.XmlResolver = null;
            doc.LoadXml(sXml);

            using (SerializeXmlReader xreader = new SerializeXmlReader(doc))
            {
                xreader.Read(Name, o);
            }
        }
        /// <summary>
        /// Creates a T from the root-level element Name, or returns null when the element is
        /// missing. The direct cast throws InvalidCastException if the element's class attribute
        /// names a type not assignable to T. Loads without reader settings, so comments stay in the
        /// tree.
        /// </summary>
        public static T ReadFromFile<T>(string Filename, string Name) where T : class
        {
            // Cargando el documento XML
            XmlDocument doc = new XmlDocument();
            doc.XmlResolver = null;
            doc.Load(Filename);

            using (SerializeXmlReader xreader = new SerializeXmlReader(doc))
            {
                return (T)xreader.Read(Name, typeof(T));
            }
        }
        /// <summary>
        /// Returns null for a blank string; uses as, so a result of another type also becomes null
        /// instead of throwing.
        /// </summary>
        public static T ReadFromString<T>(string sXml, string Name) where T : class
        {
            if (StringUti.IsNull(sXml))
                return null;
            return ReadFromString(sXml, Name, typeof(T)) as T;
        }
        /// <summary>
        /// Blank strings return null before parsing, unlike the object-filling and untyped
        /// overloads.
        /// </summary>
        public static object ReadFromString(string sXml, string Name, Type type)
        {
            if (StringUti.IsNull(sXml))
                return null;

            // Cargando el documento XML
            XmlDocument doc = new XmlDocument();
            doc.XmlResolver = null;
            doc.LoadXml(sXml);

            using (SerializeXmlReader xreader = new SerializeXmlReader(doc))
            {
                return xreader.Read(Name, type);
            }
        }
        /// <summary>
        /// Untyped: the element must name its type in class or t, otherwise the result is null.
        /// </summary>
        public static object ReadFromString(string sXml, string Name)
        {
            // Cargando el documento XML
            XmlDocument doc = new XmlDocument();
            doc.XmlResolver = null;
            doc.LoadXml(sXml);

            using (SerializeXmlReader xreader = new SerializeXmlReader(doc))
            {
                return xreader.Read(Name);
            }
        }
    }
}
