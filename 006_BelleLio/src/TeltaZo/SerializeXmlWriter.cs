/*
 * Writes objects to XML through an XmlWriter, picking a form for each object: a single Value
 * attribute for ISerializableAsValue, reflected attributes and members followed by the object's
 * own Write for ISerializable, one row element per item for lists, and Serializer reflection for
 * everything else. The writer passes itself to Serializer.WriteAttributes and WriteMembers, so all
 * nested output lands in the same XmlWriter. saCurrent carries the SerializeAttribute in force,
 * and Write and WriteList read its list and dictionary settings, so it must be set before those
 * calls. WriteToFile and WriteToString build a tab-indented writer, wrap it and dispose the
 * wrapper, which ends the document.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Text;
using System.Xml;

namespace TeltaZo
{
    public partial class SerializeXmlWriter : ISerializerWriter, IDisposable
    {
        XmlWriter writer;
        /// <summary>
        /// Set directly by WriteToFile and WriteToString before writing, because the public
        /// fullSave property has no setter.
        /// </summary>
        internal bool _fullSave;
        SerializeAttribute _saCurrent;

        /// <summary>
        /// Does not call WriteStartDocument, so the caller must start the document, as WriteToFile
        /// does.
        /// </summary>
        SerializeXmlWriter(XmlWriter writer)
        {
            this.writer = writer;
        }

        /// <summary>
        /// The string is handed to XmlWriter.Create as an output path or URI. The settings match
        /// the static helpers: UTF-16, tab indentation and every attribute on its own line.
        /// </summary>
        SerializeXmlWriter(string writer)
        {
            XmlWriterSettings s = new XmlWriterSettings();
            s.Indent = true;
            s.IndentChars = "\t";
            s.Encoding = Encoding.Unicode;
            s.NewLineOnAttributes = true;

            this.writer = XmlWriter.Create(writer, s);
            this.writer.WriteStartDocument();
        }

        /// <summary>
        /// Ends the document, which closes any elements still open, then closes the writer and
        /// clears it. A second call would throw on the null field, so it must run only once.
        /// </summary>
        public void Dispose()
        {
            writer.WriteEndDocument();
            writer.Close();
            writer = null;
        }

        public SerializeAttribute saCurrent
        {
            get { return _saCurrent; }
            set { _saCurrent = value; }
        }

        public bool fullSave { get { return _fullSave; } }

        /// <summary>
        /// The element is named after the type's full name, and o must be non-null because GetType
        /// runs before the null check in the overload it calls.
        /// </summary>
        public void Write(object o)
        {
            Write(o.GetType().FullName, o, true);
        }

        /// <summary>
        /// Null writes nothing, not even the element. ISerializableAsValue is tested first, so an
        /// object that also implements ISerializable is written only as a value.
        /// </summary>
        public void Write(string Name, object o, bool saveType = true)
        {
            if (o == null)
                return;
            // Read before this element opens, and used below to choose text content or WriteObject
            // for attribute-like types. WriteToFile calls WriteStartDocument first, so its root
            // sees Prolog and writes the value as text. WriteToString does not, so its root sees
            // Start and goes through WriteObject.
            WriteState stateCurrent = writer.WriteState;

            if (o is ISerializableAsValue) // il figlio serializza come unico "valore"
            {
                ISerializableAsValue isv = o as ISerializableAsValue;
                writer.WriteStartElement(Name == null ? ReflectUti.TypeName(o.GetType()) : Name);
                string valore = isv.SerializableValue;
                // A null SerializableValue leaves an empty element with neither friendly nor
                // Value. WriteAttribute also writes no Value when the string counts as null under
                // StringUti.IsNull.
                if (valore != null)
                {
                    if (saveType)
                        if(!StringUti.IsNull(ReflectUti.FriendlyName(o.GetType())))
                            WriteAttribute(null, "friendly", ReflectUti.FriendlyName(o.GetType()), null);


                    WriteAttribute(null, "Value", valore, null);
                }

                writer.WriteEndElement();
            }
            else if (o is ISerializable) // il figlio serializza come tipo apparente
            {
                ISerializable ptr = o as ISerializable;
                writer.WriteStartElement(Name == null ? ReflectUti.TypeName(o.GetType()) : Name);
                if (saveType)
                    if (!StringUti.IsNull(ReflectUti.FriendlyName(o.GetType())))
                        WriteAttribute(null, "friendly", ReflectUti.FriendlyName(o.GetType()), null);

                // The attributes are written first, then the members, before the object writes its
                // own.
                Serializer.WriteAttributes(this, o, null);
                // XmlWriter accepts attributes only before an element's first child content, so
                // attributes written after WriteMembers or ptr.Write added children would throw.
                Serializer.WriteMembers(this, o);
                ptr.Write(this);
                writer.WriteEndElement();
            }
            else if (saCurrent is SerializeListAttribute
                    && (saCurrent as SerializeListAttribute).emptyIsDefault
                    && o is IList
                    && (o as IList).Count == 0)
                return;
            else if (saCurrent is SerializeDictionaryAttribute
                    && (saCurrent as SerializeDictionaryAttribute).emptyIsDefault
                    && o is IDictionary
                    && (o as IDictionary).Count == 0)
                return;
            else
            {
                // Reached by every non-null object outside the two interface branches, except an
                // empty list or dictionary when saCurrent is the matching list or dictionary
                // attribute with emptyIsDefault set. A SerializeListAttribute paired with an
                // IDictionary does not skip.
                writer.WriteStartElement(Name == null ? ReflectUti.TypeName(o.GetType()) : Name);
                Type t = o.GetType();
                if(saveType)
                    if (!StringUti.IsNull(ReflectUti.FriendlyName(o.GetType())))
                        WriteAttribute(null, "friendly", ReflectUti.FriendlyName(o.GetType()), null);

                if (t.IsAttribute() && stateCurrent != WriteState.Start)
                    writer.WriteValue((o as ISerializableAsValue)?.SerializableValue ?? o);
                else
                    WriteObject(o, null);
                writer.WriteEndElement();
            }
        }
        /// <summary>
        /// Returns the array element type, or the type's own first generic argument (TKey for a
        /// Dictionary), or the T of an IList&lt;T&gt; it implements. For example, a non-generic
        /// class deriving from List&lt;int&gt; yields int from the interface scan. Otherwise it
        /// returns null.
        /// </summary>
        private static Type ListElementType(Type type)
        {
            if (type.IsArray)
                return type.GetElementType();
            if (type.GetGenericArguments().Length > 0)
                return type.GetGenericArguments()[0];
            foreach (Type i in type.GetInterfaces())
                if (i.IsGenericType && i.GetGenericTypeDefinition() == typeof(IList<>))
                    return i.GetGenericArguments()[0];
            return null;
        }

        void WriteList(IList array, bool saveType)
        {
            SerializeListAttribute sla = saCurrent as SerializeListAttribute;
            // With no list attribute in saCurrent, rows are named "Row", empty lists are still
            // written, and the caller's saveType stands.
            string rowName = sla != null ? sla.rowName : "Row";
            bool emptyIsDefault = sla != null ? sla.emptyIsDefault : false;
            if(sla != null)
                saveType = sla.saveType;
            if (array == null || (emptyIsDefault && array.Count == 0))
                return;

            Type type = array.GetType();
            Type elementType = ListElementType(type);
            // An element type for which IsAttribute() holds writes each item as an empty row
            // carrying a Value attribute. Null items produce no row, so row positions do not match
            // list indices.
            if (elementType != null && elementType.IsAttribute())
            {
                foreach (var o in array)
                {
                    if (o == null)
                        continue;
                    // mi = null => l'info viene dal rootNode
                    writer.WriteStartElement(rowName);
                    // When WriteAttribute rejects a sentinel null value, the row stays as an empty
                    // element.
                    WriteAttribute(null, "Value", o, null);
                    writer.WriteEndElement();
                }
            }
            else
            {
                // The rows below are written from this copy, not from the source list.
                List<object> l = new List<object>();
                foreach (var o in array)
                    l.Add(o);
                foreach (var o in l)
                {
                    if (o == null)
                        continue;
                    // mi = null => l'info viene dal rootNode
                    writer.WriteStartElement(rowName);
                    if (saveType)
                        if (!StringUti.IsNull(ReflectUti.FriendlyName(o.GetType())))
                            WriteAttribute(null, "friendly", ReflectUti.FriendlyName(o.GetType()), null);

                    // Row items are checked in order: ISerializable, then IList, IDictionary,
                    // attribute-like, and finally WriteObject.
                    if (o is ISerializable)
                    {
                        Serializer.WriteAttributes(this, o, null);
                        Serializer.WriteMembers(this, o);
                        (o as ISerializable).Write(this);
                    }
                    else if (o is IList)
                    {
                        var sa = ReflectUti.Attribute<SerializeAttribute>(o.GetType());
                        // saCurrent is not changed for the nested list. The same
                        // SerializeListAttribute, if any, again supplies rowName and overrides the
                        // saveType passed here.
                        WriteList(o as IList, sa == null || sa.saveType);
                    }
                    else if (o is IDictionary)
                    {
                        var sa = ReflectUti.Attribute<SerializeAttribute>(o.GetType());
                        WriteDictionary(o as IDictionary, sa == null || sa.saveType);
                    }
                    else if(o.GetType().IsAttribute())
                    {
                        WriteAttribute(null, "Value", o, null);
                    }
                    else
                        WriteObject(o);
                    writer.WriteEndElement();
                }
            }
        }

        /// <summary>
        /// IDictionary is tested before IList, so a type implementing both is written as a
        /// dictionary. For a collection, saveType comes from a SerializeAttribute on its type and
        /// defaults to true when there is none. context reaches only Serializer.WriteAttributes.
        /// </summary>
        void WriteObject(object o, string context = null)
        {
            if (o is IDictionary)
            {
                var sa = ReflectUti.Attribute<SerializeAttribute>(o.GetType());
                WriteDictionary(o as IDictionary, sa == null || sa.saveType);
            }

            else if (o is IList)
            {
                var sa = ReflectUti.Attribute<SerializeAttribute>(o.GetType());
                WriteList(o as IList, sa == null || sa.saveType);
            }
            else
            {
                Serializer.WriteAttributes(this, o, context);
                Serializer.WriteMembers(this, o);
            }
        }

        /// <summary>
        /// Returns false and writes nothing when the value equals the sentinel null for its type,
        /// and true once the attribute is written. A null name or value throws before any check.
        /// </summary>
        public bool WriteAttribute(MemberInfo mi, string name, object value, SerializeAttribute attr)
        {
            if (name == null || value == null)
                throw new Exception("Attributo '" + name  + "' nullo");
            string valueStr = null;
            if (value is bool)
            {
                bool tmp = (bool)value;
                valueStr = tmp ? "True" : "False";
            }
            else if (value is int)
            {
                int tmp = (int)value;
                if (Defs.IsNull(tmp))
                    return false;
                valueStr = tmp.ToString();
            }
            else if (value is long)
            {
                long tmp = (long)value;
                if (Defs.IsNull(tmp))
                    return false;
                valueStr = tmp.ToString();
            }
            else if (value is double)
            {
                // Doubles are rounded to attr.decimals when the attribute gives a count, then
                // formatted by CultureUti.ToStringUSA.
                double tmp = (double)value;
                if (Defs.IsNull(tmp))
                    return false;
                if(attr != null)
                    if (attr.decimals.HasValue)
                        tmp = MathUti.Round(tmp, attr.decimals.Value);
                valueStr = CultureUti.ToStringUSA(tmp);
            }
            else if (value is decimal)
            {
                decimal tmp = (decimal)value;
                if (Defs.IsNull(tmp))
                    return false;
                if (attr != null)
                    if (attr.decimals.HasValue)
                        tmp = MathUti.Round(tmp, attr.decimals.Value);
                // If rounding makes the value equal Defs.Null, valueStr stays null and the
                // exception at the end is thrown. The float branch behaves the same way.
                if(tmp != (decimal)Defs.Null)
                    valueStr = CultureUti.ToStringUSA(tmp);
            }
            else if (value is float)
            {
                float tmp = (float)value;
                if (Defs.IsNull(tmp))
                    return false;
                if (attr != null)
                    if (attr.decimals.HasValue)
                        tmp = MathUti.Round(tmp, attr.decimals.Value);
                if(tmp != (float)Defs.Null)
                    valueStr = CultureUti.ToStringUSA(tmp);
            }
            else if (value is string)
            {
                string tmp = (string)value;
                if (StringUti.IsNull(tmp))
                    return false;
                valueStr = tmp;
            }
            else if (value is DateTime)
            {
                DateTime tmp = (DateTime)value;
                if (DateTimeUti.IsNull(tmp))
                    return false;
                // Unspecified and Local kinds both use Local mode, so the text carries the local
                // offset. Only Utc kind is written in Utc mode.
                valueStr = XmlConvert.ToString(tmp, tmp.Kind == DateTimeKind.Utc ? XmlDateTimeSerializationMode.Utc : XmlDateTimeSerializationMode.Local);
            }

            else if (value is TimeSpan)
            {
                TimeSpan tmp = (TimeSpan)value;
                if (TimeSpanUti.IsNull(tmp))
                    return false;
                // Written as an XML duration. For example, one hour thirty minutes becomes
                // "PT1H30M".
                valueStr = XmlConvert.ToString(tmp);
            }
            else if (value is Color)
            {
                Color tmp = (Color)value;
                if (ColorUti.IsNull(tmp))
                    return false;
                valueStr = ColorUti.ToHtml(tmp);
            }
            else if (value is System.Drawing.Point)
            {
                System.Drawing.Point tmp = (System.Drawing.Point)value;
                // Points are never treated as null and always write "X,Y", so (3, 4) becomes
                // "3,4".
                valueStr = tmp.X.ToString() + "," + tmp.Y;
            }
            else if (value is System.Drawing.Rectangle)
            {
                System.Drawing.Rectangle tmp = (System.Drawing.Rectangle)value;
                // Writes the right and bottom edges, not width and height. X=10, Y=20, Width=30,
                // Height=40 becomes "10,20,40,60".
                valueStr = tmp.X.ToString() + "," + tmp.Y + "," + (tmp.X + tmp.Width).ToString() +
                    "," + (tmp.Y + tmp.Height).ToString();
            }
            else if (value is Enum)
            {
                string tmp = ReflectUti.ToName((Enum)value);
                if (StringUti.IsNull(tmp))
                    return false;
                valueStr = tmp;
            }
            else if (value is ISerializableAsValue)
            {
                string tmp = (value as ISerializableAsValue).SerializableValue;
                if (StringUti.IsNull(tmp))
                    return false;
                valueStr = tmp;
            }
            else
            {
                // The nativeSerializer flag is read from the member's own SerializeAttribute, not
                // from attr. With mi null, the reflection serializer is always used.
                if (mi != null && ReflectUti.HasAttribute<SerializeAttribute>(mi)
                    && ReflectUti.Attribute<SerializeAttribute>(mi).nativeSerializer)
                    valueStr = ReflectUti.Serialize(value);
                else
                    valueStr = Serializer.ReflectionSerialize(value.GetType(), value);
            }
            // Types that neither branch can turn into a string end up here and throw instead of
            // being dropped.
            if (valueStr == null)
                throw new Exception("Attributo '" + name + "' non serializzabile");
            this.writer.WriteStartAttribute(name);
            this.writer.WriteValue(valueStr);
            this.writer.WriteEndAttribute();
            return true;
        }

        /// <summary>
        /// Writes only string data, and any other type or null returns false. Unlike the general
        /// overload, it does no sentinel check, so every string reaching it is written.
        /// </summary>
        public bool WriteAttribute(string name, object data)
        {
            string strData = data as string;
            if (strData == null || strData == null)
                return false;
            this.writer.WriteStartAttribute(name);
            this.writer.WriteValue(strData);
            this.writer.WriteEndAttribute();
            return true;
        }

        /// <summary>
        /// The content goes out as a CDATA section in the current element, without escaping.
        /// </summary>
        public void WriteContent(string content)
        {
            writer.WriteCData(content);
        }

        /// <summary>
        /// Wraps the CDATA section in its own element called name.
        /// </summary>
        public void WriteContent(string name, string content)
        {
            writer.WriteStartElement(name);
            WriteContent(content);
            writer.WriteEndElement();
        }

        // serializzazione completa dell'oggetto
        public static void WriteToFile(string filename, string name, object o, bool saveType = true, bool fullSave = false)
        {
            XmlWriterSettings s = new XmlWriterSettings();
            s.Indent = true;
            s.IndentChars = "\t";
            s.Encoding = Encoding.Unicode;
            s.NewLineOnAttributes = true;

            // The file is created with the same settings as the path constructor.
            using (XmlWriter writer = XmlWriter.Create(filename, s))
            {
                // Started here because the wrapper constructor taking an XmlWriter does not start
                // the document.
                writer.WriteStartDocument();
                // Disposing the wrapper ends the document and closes the writer before the outer
                // using disposes it again.
                using (SerializeXmlWriter serializeWriter = new SerializeXmlWriter(writer))
                {
                    serializeWriter._fullSave = fullSave;
                    serializeWriter.Write(name, o, saveType);
                }

            }
        }

        /// <summary>
        /// Returns null for a null object without creating a writer. No WriteStartDocument is
        /// called, so a root that IsAttribute() accepts is written through WriteObject.
        /// </summary>
        public static String WriteToString(string Name, object o, bool saveType = true, bool fullSave = false)
        {

            if (o == null)
                return null;
            using (StringWriter stringWriter = new StringWriter())
            {

                XmlWriterSettings s = new XmlWriterSettings();
                s.Indent = true;
                s.IndentChars = "\t";
                s.Encoding = Encoding.Unicode;
                s.NewLineOnAttributes = true;

                using (XmlWriter writer = XmlWriter.Create(stringWriter, s))
                {
                    using (SerializeXmlWriter serializeWriter = new SerializeXmlWriter(writer))
                    {
                        serializeWriter._fullSave = fullSave;
                        serializeWriter.Write(Name, o, saveType);
                    }
                }
                // Read only after the XmlWriter and the wrapper are disposed, so their buffered
                // output has been flushed into stringWriter.
                return stringWriter.ToString();
            }
        }
    }
}
