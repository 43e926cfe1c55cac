/*
 * Serializes an object graph into a tokenized binary form. While objects are written, tokens go
 * into an in-memory buffer, and names are replaced by indexes into a string table built as the
 * names first appear. Write picks a path by kind of object (ISerializableAsValue, ISerializable,
 * collection, simple attribute type or other object) and frames the result in BeginElement and
 * EndElement bytes. WriteAttribute and WriteValue encode properties behind a one-byte ValueMarker.
 * The table is complete only after all writing, so Dispose, and ToString, emit the output: a
 * 4-byte format marker, then a GZip block with the table followed by the buffered tokens. The
 * static helpers create a writer over a file, stream or memory, write one root object and rely on
 * disposal to flush it.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Collections.Generic;
using System.Text;
using System.Collections;
using System.Reflection;
using System.Web.Helpers;
using System.Drawing;
using System.Xml.Linq;
using BelleLio;
namespace TeltaZo {
    /// <summary>
    /// Offers a serialize of objects binary to class <see cref="SerializeBinaryReader"/> read
    /// </summary>
    public class SerializeBinaryWriter : ISerializerWriter, IDisposable
    {
        /// <summary>
        /// Collects the token stream while objects are written; WriteTo rewinds it and copies it
        /// after the string table, so it must stay open until then.
        /// </summary>
        MemoryStream buffer;

        /// <summary>
        /// Writes into buffer with UTF-16 strings, each prefixed by its 7-bit encoded byte length,
        /// as BinaryWriter does.
        /// </summary>
        BinaryWriter writer;
        /// <summary>
        /// String table: element names, property names and enum names are written as indexes into
        /// this list, in order of first use.
        /// </summary>
        List<string> strings;
        /// <summary>
        /// Receives the header and compressed data in Dispose; WriteTo leaves it open, so its owner
        /// closes it.
        /// </summary>
        Stream target;
        /// <summary>
        /// Creator privat objects
        /// </summary>
        SerializeBinaryWriter()
        {
            // Both constructors are private, so instances come only from the static WriteToFile
            // and WriteToStream helpers.
            this.buffer = new MemoryStream();
            this.writer = new BinaryWriter(this.buffer, Encoding.Unicode);
            this.strings = new List<string>();
        }
        /// <summary>
        /// Creator privat objects
        /// </summary>
        /// <param name="target">Stream that receives the data on dispose</param>
        SerializeBinaryWriter(Stream target)
            : this()
        {
            this.target = target;
        }

        /// <summary>
        /// Backing field for saCurrent; nothing in this class assigns it, so every nested WriteList
        /// or WriteDictionary call reads the same value.
        /// </summary>
        SerializeAttribute currentAttribute;
        /// <summary>
        /// Attributte current property to serialize - collect data about as <see cref="ISerializeAttribute"/>
        /// </summary>
        public SerializeAttribute saCurrent
        {
            get
            {
                return currentAttribute;
            }
            set
            {
                currentAttribute = value;
            }
        }

        /// <summary>
        /// Writes the string table and the buffered data, compressed, to the target stream
        /// </summary>
        /// <param name="stream">Target stream encode at <see cref="Encoding.Unicode"/></param>
        void WriteTo(Stream stream)
        {
            // The format marker goes out first as a plain 4-byte int outside the compression;
            // leaveOpen keeps the stream usable for the GZip block that follows.
            using (BinaryWriter header = new BinaryWriter(stream, Encoding.Unicode, true))
            {
                header.Write(BinaryFormat.compressStreamFlag);
            }
            // leaveOpen is true here too, so disposing the GZipStream finishes the compressed
            // block without closing the caller's stream.
            using (GZipStream gzip = new GZipStream(stream, CompressionMode.Compress, true))
            {
                // Disposing this writer flushes the table into the GZip stream before the buffer
                // bytes are copied in after it.
                using (BinaryWriter bw = new BinaryWriter(gzip, Encoding.Unicode, true))
                {
                    // The table comes first, as a count followed by each length-prefixed string,
                    // so it is complete before any token that refers to it by index.
                    bw.Write(this.strings.Count);
                    foreach (string s in this.strings)
                        bw.Write(s);
                }
                // Writing left the buffer at its end; rewinding copies all of it, and lets
                // repeated WriteTo calls, such as one from ToString, copy the same bytes.
                this.buffer.Position = 0;
                this.buffer.CopyTo(gzip);

            }
        }
        public override string ToString()
        {
            // Builds the full output, header and compressed block, in memory, then decodes those
            // bytes as text with StreamReader.
            using (var stream = new MemoryStream())
            {
                this.WriteTo(stream);
                stream.Position = 0;
                using (var reader = new StreamReader(stream))
                {
                    return reader.ReadToEnd();
                }
            }
        }
        public void Dispose()
        {
            // Only an instance built with a target stream writes its output; otherwise the
            // buffered data is dropped.
            if (this.target != null)
                this.WriteTo(this.target);

            // After this the instance cannot be written to: the writer, buffer and string table
            // are released and set to null.
            this.writer?.Dispose();
            this.writer = null;
            this.buffer.Dispose();
            this.buffer = null;
            this.strings = null;
        }
        /// <summary>
        /// Backing field for fullSave, assigned by WriteToFile and WriteToStream, and by
        /// WriteToString through WriteToStream.
        /// </summary>
        bool fullSaveValue;
        /// <summary>
        /// Reserved flag internal use set to true save all, debug info
        /// </summary>
        public bool fullSave
        {
            get
            {
                return fullSaveValue;
            }
            private set
            {
                fullSaveValue = value;
            }
        }
        /// <summary>
        /// Add new datas into <see cref="BinaryReader"/>
        /// </summary>
        /// <param name="o">As serialize this data in the object</param>
        /// <param name="name">Name of the object</param>
        public void Write(object o, string name)
        {
            // The arguments are swapped into Write(name, o, saveType) with saveType false, so this
            // call writes no type attribute.
            Write(name, o, false);
        }
        /// <summary>
        /// Add new datas into <see cref="BinaryReader"/>
        /// </summary>
        /// <param name="mi">For the member</param>
        /// <param name="name">Name of the property, variable, field</param>
        /// <param name="value">As serialize this data in the object</param>
        public bool WriteAttribute(MemberInfo mi, string name, object value, SerializeAttribute attr = null)
        {
            // A null value throws before anything is written, so the buffer keeps no part of the
            // property.
            if (value == null)
            {
                throw new Exception("Value of property  " + name + " cannot be a null value");
            }
            // Property layout: a PropertyName token, the name's index into the string table, then
            // a ValueMarker byte and its payload.
            writer.Write((byte)BinaryFormat.NodeToken.PropertyName);
            writer.Write(this.GetStringIndex(name));
            if (this.WriteValue(value))
                return true;

            // Fallback for values that WriteValue rejects: a member carrying SerializeAttribute
            // with nativeSerializer set stores the ReflectUti.Serialize output as a string. With
            // mi null, as in every call in this class, an unencodable value goes straight to the
            // throw below, after the token and name index are already in the buffer.
            if (mi != null)
            {
                if (ReflectUti.HasAttribute<SerializeAttribute>(mi))
                {
                    if (ReflectUti.Attribute<SerializeAttribute>(mi).nativeSerializer)
                    {
                        writer.Write((byte)BinaryFormat.ValueMarker.StringValue);
                        writer.Write(ReflectUti.Serialize(value));
                        return true;
                    }
                }
            }
            throw new Exception("Value of property  " + name);
        }
        /// <summary>
        /// <see cref="ISerializerWriter.WriteAttribute(string, object)"/>
        /// </summary>
        /// <param name="name"></param>
        /// <param name="data"></param>
        public bool WriteAttribute(string name, object data)
        {
            return true;
        }
        public void WriteContent(string content)
        {
            // Text content is written inline as a length-prefixed string, not through the string
            // table.
            writer.Write((byte)BinaryFormat.NodeToken.NodeValue);
            writer.Write(content);
        }
        public void WriteContent(string name, string content)
        {
            // Unlike properties and elements, both the name and the content are stored inline
            // rather than as table indexes.
            writer.Write((byte)BinaryFormat.NodeToken.PropertyNode);
            writer.Write(name);
            writer.Write(content);
        }
        public void Write(string name, object o, bool saveType = false)
        {
            // A null object writes nothing at all, not even an empty element.
            if (o == null)
                return;

            // ISerializableAsValue is tested first, so an object that also implements
            // ISerializable is still written as one element holding a single "value" property.
            if (o is ISerializableAsValue)
            {
                ISerializableAsValue asValue = o as ISerializableAsValue;
                string elementName = name;
                // Without a name, the element is named after the object's type as given by
                // ReflectUti.TypeName.
                if (name == null)
                    elementName = ReflectUti.TypeName(o.GetType());

                long position = BeginElement(elementName, o);
                // The type name goes under SpecNames.saveType here, while list and dictionary rows
                // use SpecNames.typeValue; an empty friendly name writes no attribute.
                if (saveType)
                {
                    if (!StringUti.IsNull(ReflectUti.FriendlyName(o.GetType(), true)))
                        WriteAttribute(null, SpecNames.saveType, ReflectUti.FriendlyName(o.GetType(), true));

                }
                WriteAttribute(null, "value", asValue.SerializableValue);
                EndElement();
                return;
            }
            if (o is ISerializable)
            {
                ISerializable serInter = o as ISerializable;
                string elementName = name;
                if (name == null)
                    elementName = ReflectUti.TypeName(o.GetType());
                long position = BeginElement(elementName, o);
                if (saveType)
                {
                    if (!StringUti.IsNull(ReflectUti.FriendlyName(o.GetType(), true)))
                        WriteAttribute(null, SpecNames.saveType, ReflectUti.FriendlyName(o.GetType(), true));
                }
                // Order inside the element: attributes, then members, then whatever the object's
                // own Write adds, all before EndElement.
                Serializer.WriteAttributes(this, o, null);
                Serializer.WriteMembers(this, o);
                serInter.Write(this);
                EndElement();
                return;
            }
            // When saCurrent is a list or dictionary attribute with emptyIsDefault, an empty
            // collection writes no element; a non-empty one continues below.
            if (saCurrent is SerializeListAttribute && (saCurrent as SerializeListAttribute).emptyIsDefault)
            {
                IList ibl = o as IList;
                if (ibl != null)
                {
                    if (ibl.Count == 0)
                        return;
                }

            }
            if (saCurrent is SerializeDictionaryAttribute && (saCurrent as SerializeDictionaryAttribute).emptyIsDefault)
            {
                IDictionary idl = o as IDictionary;
                if (idl != null)
                {
                    if (idl.Count == 0)
                        return;
                }
            }

            string elementName3 = name;
            if (name == null)
                elementName3 = ReflectUti.TypeName(o.GetType());

            long position3 = BeginElement(elementName3, o);

            Type type = o.GetType();
            if (saveType)
            {
                if (!StringUti.IsNull(ReflectUti.FriendlyName(o.GetType(), true)))
                    WriteAttribute(null, SpecNames.saveType, ReflectUti.FriendlyName(o.GetType(), true));
            }
            // A type that Serializer.IsAttribute accepts becomes a single property named
            // SpecNames.attrName inside the element; any other object goes through WriteObject.
            if (Serializer.IsAttribute(type))
            {
                WriteAttribute(null, SpecNames.attrName, o is ISerializableAsValue ? ((ISerializableAsValue)o).SerializableValue : o);

            }
            else
                this.WriteObject(o);
            EndElement();
        }
        /// <summary>
        /// Linear lookup: with the table ["row", "value"], "value" returns 1 and leaves the table
        /// alone, while a new "key" is appended and returns 2.
        /// </summary>
        int GetStringIndex(string value)
        {
            int Index = this.strings.IndexOf(value);
            if (Index < 0)
            {
                Index = this.strings.Count;
                this.strings.Add(value);
            }
            return Index;
        }
        long BeginElement(string name, object value)
        {
            // An element opens with the BeginElement byte; the ElementName token and its index
            // follow only when StringUti.IsNull does not report the name as missing. The returned
            // offset is where the element's body begins.
            this.writer.Write((byte)BinaryFormat.NodeToken.BeginElement);
            if (!StringUti.IsNull(name))
            {
                this.writer.Write((byte)BinaryFormat.NodeToken.ElementName);
                this.writer.Write(this.GetStringIndex(name));
            }
            return this.buffer.Position;
        }
        void EndElement()
        {
            // Each BeginElement needs exactly one matching EndElement byte, so nested elements
            // close in reverse order.
            this.writer.Write((byte)BinaryFormat.NodeToken.EndElement);
        }

        /// <summary>
        /// This returns false for types it cannot encode, leaving the decision to the caller. Each
        /// encoded value is a one-byte ValueMarker marker followed by its payload.
        /// </summary>
        bool WriteValue(object value)
        {
            // Null is rejected here as well, though WriteAttribute already throws on null before
            // calling this.
            if (value == null)
                return false;
            var type = value.GetType();
            // The type tests compare exact runtime types, so any type not listed, such as short or
            // byte, ends at the final return false.
            if (type == typeof(bool))
            {
                this.writer.Write((byte)BinaryFormat.ValueMarker.BoolValue);
                this.writer.Write((bool)value);
                return true;
            }

            if (type == typeof(int))
            {
                this.writer.Write((byte)BinaryFormat.ValueMarker.IntValue);
                this.writer.Write((int)value);
                return true;
            }
            if (type == typeof(long))
            {
                this.writer.Write((byte)BinaryFormat.ValueMarker.LongValue);
                this.writer.Write((long)value);
                return true;
            }
            if (type == typeof(float))
            {
                this.writer.Write((byte)BinaryFormat.ValueMarker.FloatValue);
                this.writer.Write((float)value);
                return true;
            }
            if (type == typeof(double))
            {
                this.writer.Write((byte)BinaryFormat.ValueMarker.DoubleValue);
                this.writer.Write((double)value);
                return true;
            }
            if (type == typeof(decimal))
            {
                this.writer.Write((byte)BinaryFormat.ValueMarker.DecimalValue);
                this.writer.Write((decimal)value);
                return true;
            }

            if (type == typeof(string))
            {
                this.writer.Write((byte)BinaryFormat.ValueMarker.StringValue);
                this.writer.Write((string)value);
                return true;
            }

            // DateTime is stored as UTC ticks under the LongValue marker, so the marker alone does
            // not set it apart from a long; TimeSpan below does the same with its ticks.
            if (type == typeof(DateTime))
            {
                this.writer.Write((byte)BinaryFormat.ValueMarker.LongValue);
                this.writer.Write(((DateTime)value).ToUniversalTime().Ticks);
                return true;
            }
            if (type == typeof(TimeSpan))
            {
                this.writer.Write((byte)BinaryFormat.ValueMarker.LongValue);
                this.writer.Write(((TimeSpan)value).Ticks);
                return true;
            }
            // Enums are stored by name: the name from ReflectUti.EnumToName goes into the string
            // table, and its index is written under the IntValue marker. An enum with no name
            // returns false.
            if (type.IsEnum)
            {
                string str = ReflectUti.EnumToName(value, true, false);
                if (!StringUti.IsNull(str))
                {

                    this.writer.Write((byte)BinaryFormat.ValueMarker.IntValue);
                    this.writer.Write(this.GetStringIndex(str));
                    return true;
                }
                return false;
            }
            // Color is packed into its 32-bit ARGB value under IntValue.
            if (type == typeof(Color))
            {
                this.writer.Write((byte)BinaryFormat.ValueMarker.IntValue);
                this.writer.Write(((Color)value).ToArgb());
                return true;
            }
            // Value-like types are written as their SerializableValue string; this test comes
            // after the enum and Color checks, so those types keep their own encoding.
            if (DaltaraUti.HasInterface(type, typeof(ISerializableAsValue)))
            {
                this.writer.Write((byte)BinaryFormat.ValueMarker.StringValue);
                this.writer.Write(((ISerializableAsValue)value).SerializableValue);
                return true;
            }

            // Point takes two ints, X then Y; Rectangle below takes four: X, Y, Width, Height.
            if (type == typeof(Point))
            {
                this.writer.Write((byte)BinaryFormat.ValueMarker.PointValue);
                this.writer.Write(((Point)value).X);
                this.writer.Write(((Point)value).Y);
                return true;
            }
            if (type == typeof(Rectangle))
            {
                this.writer.Write((byte)BinaryFormat.ValueMarker.RectangleValue);
                this.writer.Write(((Rectangle)value).X);
                this.writer.Write(((Rectangle)value).Y);
                this.writer.Write(((Rectangle)value).Width);
                this.writer.Write(((Rectangle)value).Height);
                return true;
            }
            // The length comes first, then each element: {1.5, 2.0} gives marker 9, int 2 and two
            // 8-byte doubles, 21 bytes in all.
            if (type == typeof(double[]))
            {
                this.writer.Write((byte)BinaryFormat.ValueMarker.DoubleArrayValue);
                double[] array = (double[])value;
                this.writer.Write(array.Length);
                foreach (double item in array)
                    this.writer.Write(item);
                return true;
            }

            return false;
        }
        void WriteDictionary(IDictionary dictionary, bool saveType)
        {

            SerializeDictionaryAttribute iBinSerAtt = this.saCurrent as SerializeDictionaryAttribute;
            // Settings come from saCurrent when it is a SerializeDictionaryAttribute; otherwise
            // rows are named "row" and keys "value". The attribute's saveType overrides the
            // argument.
            string rowName = iBinSerAtt != null ? iBinSerAtt.rowName : "row";
            string keyName = iBinSerAtt != null ? iBinSerAtt.keyName : "value";
            bool emptyIsDefault = iBinSerAtt != null ? iBinSerAtt.emptyIsDefault : false;
            if (iBinSerAtt != null)
            {
                saveType = iBinSerAtt.saveType;
            }
            // A null dictionary writes nothing; an empty one writes nothing only under
            // emptyIsDefault.
            if (dictionary == null || emptyIsDefault && dictionary.Count == 0)
                return;

            // The value type is the second generic argument of the dictionary's own type, e.g. int
            // for Dictionary<string, int>, so the type needs at least two generic arguments.
            Type type = dictionary.GetType().GetGenericArguments()[1];
            // For simple value types, each entry becomes one row with the key property and, when
            // the value is not null, an attrName property.
            if (Serializer.IsAttribute(type))
            {
                foreach (object key in dictionary.Keys)
                {
                    object o = dictionary[key];
                    long position = BeginElement(rowName, o);
                    WriteAttribute(null, keyName, key);
                    if (o != null)
                        WriteAttribute(null, SpecNames.attrName, o);
                    EndElement();
                }
                return;
            }
            // For other value types, each row carries the key property, then the value written
            // according to its kind.
            foreach (object key in dictionary.Keys)
            {
                object serInter = dictionary[key];
                long position = BeginElement(rowName, serInter);
                WriteAttribute(null, keyName, key);
                if (serInter != null)
                {
                    if (serInter is ISerializable)
                    {
                        if (saveType)
                        {
                            if (!StringUti.IsNull(ReflectUti.FriendlyName(serInter.GetType(), true)))
                                WriteAttribute(null, SpecNames.typeValue, ReflectUti.FriendlyName(serInter.GetType(), true));
                        }
                        // keyName is passed to WriteAttributes here, unlike the null that Write
                        // and WriteList pass.
                        Serializer.WriteAttributes(this, serInter, keyName);
                        Serializer.WriteMembers(this, serInter);
                        ((ISerializable)serInter).Write(this);
                    }
                    else if (serInter is IList)
                    {
                        // Nested collections take saveType from the collection type's own
                        // SerializeAttribute, and it is true when the type has none.
                        SerializeAttribute ab = ReflectUti.Attribute<SerializeAttribute>(serInter.GetType());
                        bool itemSaveType = ab == null || ab.saveType;
                        this.WriteList((IList)serInter, itemSaveType);
                    }
                    else if (serInter is IDictionary)
                    {
                        SerializeAttribute ab = ReflectUti.Attribute<SerializeAttribute>(serInter.GetType());
                        bool itemSaveType = ab == null || ab.saveType;
                        this.WriteDictionary((IDictionary)serInter, itemSaveType);
                    }
                    else if (Serializer.IsAttribute(serInter.GetType()))
                    {
                        WriteAttribute(null, SpecNames.attrName, serInter);
                    }
                    else
                    {
                        SerializeAttribute ab = ReflectUti.Attribute<SerializeAttribute>(serInter.GetType());
                        bool itemSaveType = ab == null || ab.saveType;
                        if (itemSaveType)
                        {
                            if (!StringUti.IsNull(ReflectUti.FriendlyName(serInter.GetType(), true)))
                                WriteAttribute(null, SpecNames.typeValue, ReflectUti.FriendlyName(serInter.GetType(), true));
                        }
                        this.WriteObject(serInter);
                    }

                }
                else
                    WriteAttribute(null, SpecNames.attrName, "$NULL");

                EndElement();
            }
        }
        void WriteList(IList list, bool saveType)
        {
            // Same settings lookup as WriteDictionary, reading saCurrent as a
            // SerializeListAttribute, with the row name defaulting to "row".
            SerializeListAttribute rlAttr = this.saCurrent as SerializeListAttribute;
            string rowName = rlAttr != null ? rlAttr.rowName : "row";
            bool emptyIsDefault = rlAttr != null ? rlAttr.emptyIsDefault : false;
            if (rlAttr != null)
            {
                saveType = rlAttr.saveType;
            }
            if (list == null || emptyIsDefault && list.Count == 0)
                return;
            Type type = list.GetType();

            // The element type comes from GetElementType for arrays and from the IList<T> the list
            // implements otherwise; a list with none writes its items as objects.
            Type itemType = !type.IsArray ? ReflectUti.GetImplementedType(list) : type.GetElementType();
            // For simple item types, each non-null item becomes a row with one attrName property;
            // null items produce no row, so three items with one null give two rows.
            if (itemType != null && Serializer.IsAttribute(itemType))
            {
                foreach (object val in list)
                {
                    if (val != null)
                    {
                        long position = BeginElement(rowName, val);
                        WriteAttribute(null, SpecNames.attrName, val);
                        EndElement();
                    }
                }
                return;
            }
            // Complex items get an optional type name under SpecNames.typeValue, then a body
            // chosen by kind, the same order the dictionary branch uses; null items are again
            // skipped.
            foreach (object item in list)
            {
                if (item != null)
                {
                    long position = BeginElement(rowName, item);
                    if (saveType)
                    {
                        if (!StringUti.IsNull(ReflectUti.FriendlyName(item.GetType(), true)))
                            WriteAttribute(null, SpecNames.typeValue, ReflectUti.FriendlyName(item.GetType(), true));
                    }
                    if (item is ISerializable)
                    {
                        Serializer.WriteAttributes(this, item, null);
                        Serializer.WriteMembers(this, item);
                        ((ISerializable)item).Write(this);
                    }
                    else if (item is IList)
                    {
                        SerializeAttribute ab = ReflectUti.Attribute<SerializeAttribute>(item.GetType());
                        bool itemSaveType = ab == null || ab.saveType;
                        this.WriteList((IList)item, itemSaveType);
                    }
                    else if (item is IDictionary)
                    {
                        SerializeAttribute ab = ReflectUti.Attribute<SerializeAttribute>(item.GetType());
                        bool itemSaveType = ab == null || ab.saveType;
                        this.WriteDictionary((IDictionary)item, itemSaveType);
                    }
                    else if (Serializer.IsAttribute(item.GetType()))
                    {
                        WriteAttribute(null, SpecNames.attrName, item);
                    }
                    else
                        this.WriteObject(item);
                    EndElement();
                }
            }
        }

        /// <summary>
        /// Collections go to the list and dictionary writers. Any other object goes to
        /// Serializer.WriteAttributes and WriteMembers.
        /// </summary>
        void WriteObject(object value)
        {
            // Dictionary is tested before list, so an object implementing both is written by
            // WriteDictionary. In either case saveType comes from the type's SerializeAttribute
            // and defaults to true.
            IDictionary bl = value as IDictionary;
            if (bl != null)
            {
                SerializeAttribute ab = ReflectUti.Attribute<SerializeAttribute>(value.GetType());
                bool itemSaveType = ab == null || ab.saveType;
                this.WriteDictionary(bl, itemSaveType);
                return;
            }
            IList il = value as IList;
            if (il != null)
            {
                SerializeAttribute ab = ReflectUti.Attribute<SerializeAttribute>(value.GetType());
                bool itemSaveType = ab == null || ab.saveType;
                this.WriteList(il, itemSaveType);
                return;
            }
            Serializer.WriteAttributes(this, value, null);
            Serializer.WriteMembers(this, value);
        }
        /// <summary>
        /// Write any object to file with name
        /// </summary>
        /// <param name="filename">name of file as <see cref="File.Create"/></param>
        /// <param name="Name">Name of the object
        ///                     if value is null we use thet name of the object data</param>
        /// <param name="o">The data object</param>
        /// <param name="saveType">True - we save the object type if use Polymorphisem we need that</param>
        /// <param name="fullSave">True - we save all the data even debugng
        ///                        False we save only the no debug data</param>
        public static void WriteToFile(string filename, string Name, object o, bool saveType = true, bool fullSave = false)
        {
            // File.Create replaces any existing file; the writer is disposed inside the stream's
            // using, so its data is written before the file closes.
            using (Stream s = (Stream)File.Create(filename))
            {
                using (var r = new SerializeBinaryWriter(s))
                {
                    r.fullSave = fullSave;
                    r.Write(Name, o, saveType);

                }
            }
        }
        public static string WriteToString(string name, object o, bool saveType = true, bool fullSave = false)
        {
            // A null object returns null rather than an encoded empty result.
            if (o == null)
                return null;
            using (Stream s = new MemoryStream())
            {
                // WriteToStream has already written everything when it returns, because it
                // disposes its writer inside; the bytes are then read back from the start and
                // Base64-encoded.
                WriteToStream(s, name, o, saveType, fullSave);
                s.Position = 0;
                byte[] byteArray = new byte[s.Length];
                s.Read(byteArray, 0, (int)s.Length);
                return StringUti.EncodeBase64(byteArray);
            }
        }
        /// <summary>
        /// Write any object to stream with name
        /// </summary>
        /// <param name="stream">Target stream</param>
        /// <param name="Name">Name of the object
        ///                     if value is null we use thet name of the object data</param>
        /// <param name="o">The data object</param>
        /// <param name="saveType">True - we save the object type if use Polymorphisem we need that</param>
        /// <param name="fullSave">True - we save all the data even debugng
        ///                        False we save only the no debug data</param>
        public static void WriteToStream(Stream stream, string Name, object o, bool saveType = true, bool fullSave = false)
        {
            // All output reaches the stream when the using block disposes the writer, and the
            // stream itself stays open for the caller.
            using (var r = new SerializeBinaryWriter(stream))
            {
                r.fullSave = fullSave;
                r.Write(Name, o, saveType);
            }
        }
    }
}
