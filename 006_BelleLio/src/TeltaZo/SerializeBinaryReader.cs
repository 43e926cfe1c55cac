/*
 * Parses a gzip-compressed binary tree of named nodes and fills .NET objects from it through
 * ISerializerReader. The constructor checks a leading 32-bit marker in the raw stream,
 * decompresses everything after it, loads a string table and then parses the whole node tree into
 * memory at once, pushing the root onto a node stack. Every later call works against the node on
 * top of that stack; Children, ReadDictionary and ReadList push each child while it is read and
 * pop it afterwards, so nested Serializer callbacks see the right node. Attribute values are
 * stored as typed objects and converted to the requested type in ReadAttribute. Objects are built
 * with parameterless constructors and filled through ISerializable, ISerializableAsValue or
 * Serializer's reflection, with the before and after read hooks around each.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.IO.Compression;
using System.Reflection;
using static BelleLio.BinaryFormat;

namespace TeltaZo
{
    /// <summary>
    /// Reading works only on the tree parsed by the constructor, so disposing releases nothing and
    /// the stream stays owned by whoever opened it.
    /// </summary>
    public class SerializeBinaryReader : ISerializerReader, IDisposable
    {
        private Stream stream;

        /// <summary>
        /// Set from outside through saCurrent; ReadDictionary and ReadList read it to pick custom
        /// row and key element names, falling back to "row" and "key".
        /// </summary>
        private SerializeAttribute currentAttribute;

        /// <summary>
        /// Element names, attribute names and enum values are written as int indexes into this
        /// table, which is filled once before any node is parsed.
        /// </summary>
        private List<string> stringTable = new List<string>();

        /// <summary>
        /// The top entry is the node every read method works on; the root is pushed at construction
        /// and never popped, and each child push is paired with a pop.
        /// </summary>
        private Stack<Node> nodeStack = new Stack<Node>();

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
        /// Lazy: each child stays pushed only until the consumer asks for the next item, so the
        /// consumer must read the yielded child before advancing.
        /// </summary>
        public IEnumerable<SerializableChildDef> Children
        {
            get
            {
                // Captured once so that pushing children during the loop does not change which
                // node's children are being enumerated.
                Node node = CurrentNode;
                foreach (Node item in node.Nodes)
                {
                    nodeStack.Push(item);
                    yield return new SerializableChildDef
                    {
                        Name = item.Name,
                        Reader = this
                    };
                    nodeStack.Pop();
                }
            }
        }

        /// <summary>
        /// Keys of the current node only; the view moves with the stack, so enumerate it before
        /// pushing another node.
        /// </summary>
        public IEnumerable<string> AttributeNames => CurrentNode.Attributes.Keys;

        /// <summary>
        /// The order is fixed: the marker sits uncompressed at the start of the stream and
        /// everything after it is one gzip body.
        /// </summary>
        private SerializeBinaryReader(Stream stream)
        {
            this.stream = stream;
            // leaveOpen keeps the caller's stream usable for the GZipStream opened next; encoding
            // comes from the statically imported BinaryFormat.
            using (BinaryReader binaryReader = new BinaryReader(stream, encoding, leaveOpen: true))
            {
                // Any other leading int rejects the data before decompression is attempted.
                if (binaryReader.ReadInt32() != 1998681050)
                {
                    throw new Exception("Invalid format");
                }
            }
            using (GZipStream gzipStream = new GZipStream(stream, CompressionMode.Decompress, leaveOpen: true))
            {
                using (BinaryReader binaryReader2 = new BinaryReader(gzipStream, encoding, leaveOpen: true))
                {
                    // Count-prefixed list of length-prefixed strings; every later index into
                    // stringTable refers to this order, starting at zero.
                    int num = binaryReader2.ReadInt32();
                    for (int i = 0; i < num; i++)
                    {
                        stringTable.Add(binaryReader2.ReadString());
                    }
                    // The first token byte after the table must be zero; anything else rejects the
                    // data before the tree is parsed.
                    if (ReadToken(binaryReader2) != 0)
                    {
                        throw new Exception("Invalid format");
                    }
                    // ReadNode consumes tokens up to the root's EndElement, so the entire tree is
                    // in memory before the root is pushed.
                    Node item = ReadNode(binaryReader2);
                    nodeStack.Push(item);
                }
            }
        }

        public void Dispose()
        {
        }

        /// <summary>
        /// Only the presence of the key on the current node is checked.
        /// </summary>
        public bool HasAttribute(string name, Type type)
        {
            if (!CurrentNode.Attributes.ContainsKey(name))
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// The name is not compared with the node here. Type resolution: if the node carries a
        /// className or t type name that resolves to a type assignable to the requested one, that
        /// type is used; otherwise the requested type is kept. Example: asking for Shape on a node
        /// tagged Circle builds a Circle, while a tag naming an unrelated type leaves Shape.
        /// </summary>
        public object Read(string name, Type type)
        {
            object obj = null;
            Type matchedType = MatchExpectedType(GetNodeType(CurrentNode), type);
            if (matchedType != null)
            {
                type = matchedType;
            }
            // A null type yields null without touching the node.
            if (type != null)
            {
                object instance = CreateInstance(type);
                if (instance != null)
                {
                    if (instance is ISerializeBeforeRead serializeBeforeRead)
                    {
                        serializeBeforeRead.OnBeforeRead();
                    }
                    // ISerializable types get the reflected attributes and members first and then
                    // their own Read, so Read sees the members already filled.
                    if (instance is ISerializable serializable)
                    {
                        Serializer.ReadAttributes(this, instance);
                        Serializer.ReadMembers(this, instance);
                        serializable.Read(this);
                    }
                    else
                    {
                        if (type == typeof(string))
                        {
                            throw new NotImplementedException();
                        }
                        ReadObject(instance);
                    }
                    if (instance is ISerializeAfterRead serializeAfterRead)
                    {
                        serializeAfterRead.OnAfterRead();
                    }
                }
                obj = instance;
                Serializer.RaiseAfterLoad(this, instance);
            }
            return obj;
        }

        public object ReadAttribute(string name)
        {
            return null;
        }

        /// <summary>
        /// Missing attributes return null. Present values are only unboxed, never converted: a
        /// stored int 5 requested as long gives 0L, not 5L. The mi argument matters only for the
        /// nativeSerializer check.
        /// </summary>
        public object ReadAttribute(MemberInfo mi, string name, Type type)
        {
            if (!CurrentNode.Attributes.ContainsKey(name))
            {
                return null;
            }
            try
            {
                object obj = CurrentNode.Attributes[name].Value;
                // Requesting object returns the stored value exactly as ReadValue decoded it.
                if (type == typeof(object))
                {
                    return obj;
                }
                if (obj != null)
                {
                    if (type == typeof(bool))
                    {
                        return (obj is bool boolValue) ? boolValue : false;
                    }
                    if (type == typeof(int))
                    {
                        return (obj is int intValue) ? intValue : 0;
                    }
                    if (type == typeof(long))
                    {
                        return (obj is long longValue) ? longValue : 0L;
                    }
                    if (type == typeof(float))
                    {
                        return (obj is float floatValue) ? floatValue : 0f;
                    }
                    if (type == typeof(double))
                    {
                        return (obj is double doubleValue) ? doubleValue : 0d;
                    }
                    if (type == typeof(decimal))
                    {
                        return (obj is decimal decimalValue) ? decimalValue : 0m;
                    }
                    if (type == typeof(string))
                    {
                        return obj as string;
                    }
                    if (type == typeof(DateTime))
                    {
                        // Dates are stored as tick counts and come back with DateTimeKind.Utc; any
                        // other stored value gives the cast Defs.Null.
                        return (obj is long dateTicks) ? new DateTime(dateTicks, DateTimeKind.Utc) : (DateTime)Defs.Null;
                    }
                    if (type == typeof(TimeSpan))
                    {
                        return (obj is long spanTicks) ? TimeSpan.FromTicks(spanTicks) : (TimeSpan)Defs.Null;
                    }
                    if (type == typeof(Color))
                    {
                        // Colors are stored as a packed ARGB int; a value of another kind falls
                        // back to black.
                        return (obj is int argb) ? Color.FromArgb(argb) : Color.Black;
                    }
                    // Value-style types are created empty and given the stored text, with the read
                    // hooks around the assignment.
                    if (DaltaraUti.HasInterface(type, typeof(ISerializableAsValue)))
                    {
                        ISerializableAsValue serializableAsValue = (ISerializableAsValue)CreateInstance(type);
                        if (serializableAsValue is ISerializeBeforeRead serializeBeforeRead)
                        {
                            serializeBeforeRead.OnBeforeRead();
                        }
                        serializableAsValue.SerializableValue = (obj as string);
                        if (serializableAsValue is ISerializeAfterRead serializeAfterRead)
                        {
                            serializeAfterRead.OnAfterRead();
                        }
                        return serializableAsValue;
                    }
                    // Members marked nativeSerializer hold a string produced by another
                    // serializer; the result is returned only if it fits the requested type,
                    // otherwise null.
                    if (mi != null && mi.HasAttribute<SerializeAttribute>() && mi.Attribute<SerializeAttribute>().nativeSerializer)
                    {
                        object deserialized = (obj as string).Deserialize();
                        if (deserialized != null && type.IsAssignableFrom(deserialized.GetType()))
                        {
                            return deserialized;
                        }
                        return null;
                    }
                    if (type == typeof(Point))
                    {
                        return (!(obj is Point point)) ? new Point() : point;
                    }
                    if (type == typeof(Rectangle))
                    {
                        return (!(obj is Rectangle rectangle)) ? default(Rectangle) : rectangle;
                    }
                    if (type.IsEnum)
                    {
                        // Enum values are stored as an int index into the string table, and the
                        // name found there is turned back into the enum value. A non-int value
                        // makes the cast throw, which the catch below turns into null.
                        return ReflectUti.EnumFromName(type, stringTable[(int)obj], false, false);
                    }
                    if (type == typeof(double[]))
                    {
                        return obj as double[];
                    }
                }
            }
            catch
            {
                return null;
            }
            // Reached when the stored value is null or the requested type matched none of the
            // cases above; only int, long and double get a Defs.Null default, everything else gets
            // null.
            if (type == typeof(int))
            {
                return (int)Defs.Null;
            }
            if (type == typeof(long))
            {
                return (long)Defs.Null;
            }
            if (type == typeof(double))
            {
                return (double)Defs.Null;
            }
            return null;
        }

        /// <summary>
        /// Works on the node the caller has already pushed, normally through Children; cd is not
        /// consulted. Type resolution is the same as in Read(string, Type).
        /// </summary>
        public object ReadChild(SerializableChildDef cd, Type type)
        {
            Type matchedType = MatchExpectedType(GetNodeType(CurrentNode), type);
            if (matchedType != null)
            {
                type = matchedType;
            }
            // Types that Serializer treats as attributes are stored inline in a "fields" attribute
            // and returned raw, without the conversion ReadAttribute applies.
            if (Serializer.IsAttribute(type) && CurrentNode.Attributes.ContainsKey("fields"))
            {
                return CurrentNode.Attributes["fields"].Value;
            }
            object obj = CreateInstance(type);
            if (obj == null)
            {
                return null;
            }
            if (obj is ISerializeBeforeRead serializeBeforeRead)
            {
                serializeBeforeRead.OnBeforeRead();
            }
            // A "value" attribute takes precedence over ISerializable; without it a value-style
            // type is read like any other object.
            if (obj is ISerializableAsValue serializableAsValue && CurrentNode.Attributes.ContainsKey("value"))
            {
                serializableAsValue.SerializableValue = (CurrentNode.Attributes["value"].Value as string);
            }
            else if (obj is ISerializable serializable)
            {
                Serializer.ReadAttributes(this, obj);
                Serializer.ReadMembers(this, obj);
                serializable.Read(this);
            }
            else
            {
                ReadObject(obj);
            }
            if (obj is ISerializeAfterRead serializeAfterRead)
            {
                serializeAfterRead.OnAfterRead();
            }
            return obj;
        }

        /// <summary>
        /// Fills an existing instance from the current node instead of creating one; a null target
        /// is ignored.
        /// </summary>
        public void ReadChild(SerializableChildDef cd, object o)
        {
            if (o == null)
            {
                return;
            }
            Type type = o.GetType();
            if (type == typeof(string))
            {
                throw new NotImplementedException();
            }
            if (type == typeof(int))
            {
                throw new NotImplementedException();
            }
            if (type == typeof(long))
            {
                throw new NotImplementedException();
            }
            if (type == typeof(double))
            {
                throw new NotImplementedException();
            }
            if (type == typeof(float))
            {
                throw new NotImplementedException();
            }
            if (o is ISerializeBeforeRead serializeBeforeRead)
            {
                serializeBeforeRead.OnBeforeRead();
            }
            if (o is ISerializableAsValue serializableAsValue && CurrentNode.Attributes.ContainsKey("value"))
            {
                serializableAsValue.SerializableValue = (CurrentNode.Attributes["value"].Value as string);
            }
            else if (o is ISerializable serializable)
            {
                Serializer.ReadAttributes(this, o);
                Serializer.ReadMembers(this, o);
                serializable.Read(this);
            }
            else
            {
                ReadObject(o);
            }
            if (o is ISerializeAfterRead serializeAfterRead)
            {
                serializeAfterRead.OnAfterRead();
            }
        }

        /// <summary>
        /// Content comes from a NodeValue token or from a PropertyNode child; it stays null when
        /// the node has neither.
        /// </summary>
        public string ReadContent(SerializableChildDef cd)
        {
            return CurrentNode.Content;
        }

        public string ReadContent()
        {
            return CurrentNode.Content;
        }

        /// <summary>
        /// Peek would throw on an empty stack, but the root stays pushed for the reader's lifetime.
        /// </summary>
        private Node CurrentNode
        {
            get
            {
                return nodeStack.Peek();
            }
        }

        /// <summary>
        /// Unlike Read(string, Type), this overload insists that the current node carries the
        /// requested name and fills the given object in place.
        /// </summary>
        public void Read(string name, object o)
        {
            if (CurrentNode.Name != name)
            {
                throw new Exception("Invalid format");
            }
            if (o is ISerializeBeforeRead serializeBeforeRead)
            {
                serializeBeforeRead.OnBeforeRead();
            }
            if (o is ISerializable serializable)
            {
                Serializer.ReadAttributes(this, o);
                Serializer.ReadMembers(this, o);
                serializable.Read(this);
            }
            else
            {
                ReadObject(o);
            }
            if (o is ISerializeAfterRead serializeAfterRead)
            {
                serializeAfterRead.OnAfterRead();
            }
        }

        /// <summary>
        /// Reads every child named with the row name as one entry. The key comes from the key
        /// attribute, or from "value" if that is missing. The value comes from an inline "fields"
        /// attribute, or from the row node itself when there is none. The dictionary's runtime type
        /// must be generic with the key type as its first argument and the value type as its
        /// second.
        /// </summary>
        private void ReadDictionary(IDictionary dictionary)
        {
            if (dictionary == null)
            {
                return;
            }
            SerializeDictionaryAttribute serializeDictionaryAttribute = saCurrent as SerializeDictionaryAttribute;
            string rowName = (serializeDictionaryAttribute != null) ? serializeDictionaryAttribute.rowName : "row";
            string keyName = (serializeDictionaryAttribute != null) ? serializeDictionaryAttribute.keyName : "key";
            Type keyType = dictionary.GetType().GetGenericArguments()[0];
            Type valueType = dictionary.GetType().GetGenericArguments()[1];
            foreach (Node item in CurrentNode.Nodes)
            {
                // Children with any other name are skipped.
                if (!(item.Name != rowName))
                {
                    // The pop sits in finally so the stack is restored on continue and on
                    // exceptions alike.
                    nodeStack.Push(item);
                    try
                    {
                        object key = ReadAttribute(null, keyName, keyType) ?? ReadAttribute(null, "value", keyType);
                        object obj = ReadAttribute(null, "fields", valueType);
                        // A "fields" attribute holding the text "input" stores a null value for
                        // this key instead of reading the row as an object.
                        bool isInputField = obj == null && "input" == (ReadAttribute(null, "fields", typeof(string)) as string);
                        if (obj == null && !isInputField)
                        {
                            string typeText = GetTypeName(CurrentNode);
                            // A row's type tag is used only when it fits the value type; otherwise
                            // the declared value type is created.
                            Type itemType = (!typeText.IsNull()) ? MatchExpectedType(typeText.FindType(), valueType) : null;
                            if (itemType == null)
                            {
                                itemType = valueType;
                            }
                            obj = CreateInstance(itemType);
                            if (obj == null)
                            {
                                // The finally block still pops the row before the next one is
                                // read.
                                continue;
                            }
                            if (obj is ISerializeBeforeRead serializeBeforeRead)
                            {
                                serializeBeforeRead.OnBeforeRead();
                            }
                            if (obj is ISerializable serializable)
                            {
                                Serializer.ReadAttributes(this, obj);
                                Serializer.ReadMembers(this, obj);
                                serializable.Read(this);
                            }
                            else
                            {
                                ReadObject(obj);
                            }
                            if (obj is ISerializeAfterRead serializeAfterRead)
                            {
                                serializeAfterRead.OnAfterRead();
                            }
                        }
                        // Assignment through the indexer, so a repeated key keeps the last row's
                        // value.
                        dictionary[key] = obj;
                        continue;
                    }
                    finally
                    {
                        nodeStack.Pop();
                    }
                }
            }
        }

        /// <summary>
        /// Existing contents are discarded first, so the list ends up holding exactly the rows read
        /// here.
        /// </summary>
        private void ReadList(IList list)
        {
            SerializeListAttribute serializeListAttribute = saCurrent as SerializeListAttribute;
            string rowName = (serializeListAttribute != null) ? serializeListAttribute.rowName : "row";
            list.Clear();
            Type implementedType = ReflectUti.GetImplementedType(list);
            // Lists of attribute-like elements take their values from each row's "fields"
            // attribute, and no objects are built for them.
            if (implementedType != null && Serializer.IsAttribute(implementedType))
            {
                foreach (Node item in CurrentNode.Nodes)
                {
                    if (!(item.Name != rowName))
                    {
                        nodeStack.Push(item);
                        try
                        {
                            list.Add(ReadAttribute(null, "fields", implementedType));
                            continue;
                        }
                        finally
                        {
                            nodeStack.Pop();
                        }
                    }
                }
                return;
            }
            foreach (Node item2 in CurrentNode.Nodes)
            {
                if (!(item2.Name != rowName))
                {
                    nodeStack.Push(item2);
                    try
                    {
                        string typeText = GetTypeName(CurrentNode);
                        // A row with no type tag in an untyped list has nothing to create, so it
                        // is skipped.
                        if (typeText.IsNull() && implementedType == null)
                        {
                            continue;
                        }
                        // Example: in a List<Shape>, a row tagged Circle adds a Circle, an
                        // untagged row adds a Shape, and a row tagged with an unrelated or unknown
                        // type resolves to null and is skipped. Read falls back to the declared
                        // type in that last case; this loop does not.
                        Type type = typeText.IsNull() ? implementedType : MatchExpectedType(typeText.FindType(), implementedType);
                        if (type != null)
                        {
                            if (Serializer.IsAttribute(type))
                            {
                                list.Add(ReadAttribute(null, "fields", type));
                                continue;
                            }
                            object obj = CreateInstance(type);
                            // Rows whose type cannot be created, such as abstract types, add
                            // nothing, so the list can end up shorter than the number of rows.
                            if (obj != null)
                            {
                                if (obj is ISerializeBeforeRead serializeBeforeRead)
                                {
                                    serializeBeforeRead.OnBeforeRead();
                                }
                                if (obj is ISerializable serializable)
                                {
                                    Serializer.ReadAttributes(this, obj);
                                    Serializer.ReadMembers(this, obj);
                                    serializable.Read(this);
                                }
                                else
                                {
                                    ReadObject(obj);
                                }
                                if (obj is ISerializeAfterRead serializeAfterRead)
                                {
                                    serializeAfterRead.OnAfterRead();
                                }
                                list.Add(obj);
                            }
                        }
                        continue;
                    }
                    finally
                    {
                        nodeStack.Pop();
                    }
                }
            }
        }

        /// <summary>
        /// Dictionaries are checked before lists, and both before the value and reflection paths;
        /// this order decides which path a type implementing several of these interfaces takes.
        /// </summary>
        private void ReadObject(object target)
        {
            if (target is IDictionary dictionary)
            {
                ReadDictionary(dictionary);
                return;
            }
            if (target is IList list)
            {
                ReadList(list);
                return;
            }
            // The value path applies only when the node really carries "value"; otherwise
            // value-style types fall through to reflection.
            if (target is ISerializableAsValue serializableAsValue && CurrentNode.Attributes.ContainsKey("value"))
            {
                serializableAsValue.SerializableValue = (CurrentNode.Attributes["value"].Value as string);
                return;
            }
            Serializer.ReadAttributes(this, target);
            Serializer.ReadMembers(this, target);
            Serializer.RaiseAfterLoad(this, target);
        }

        /// <summary>
        /// T is created through ReflectUti.Create and filled in place, and the root must carry the
        /// given name.
        /// </summary>
        public static T ReadFromFile<T>(string filename, string name) where T : class
        {
            object obj = ReflectUti.Create(typeof(T));
            ReadFromFile(filename, name, obj);
            return (T)obj;
        }

        public static void ReadFromFile(string filename, string name, object o)
        {
            // The file is opened read-only and closed once the single root read has finished.
            using (FileStream fileStream = File.OpenRead(filename))
            {
                using (SerializeBinaryReader serializeBinaryReader = new SerializeBinaryReader(fileStream))
                {
                    serializeBinaryReader.Read(name, o);
                }
            }
        }

        /// <summary>
        /// The stream must be positioned at the marker; it is left open for the caller after
        /// reading.
        /// </summary>
        public static void ReadFromStream(Stream stream, string name, object o)
        {
            using (SerializeBinaryReader serializeBinaryReader = new SerializeBinaryReader(stream))
            {
                serializeBinaryReader.Read(name, o);
            }
        }

        public static object ReadFromStream(Stream stream, string name, Type type)
        {
            using (SerializeBinaryReader serializeBinaryReader = new SerializeBinaryReader(stream))
            {
                return serializeBinaryReader.Read(name, type);
            }
        }

        public static T ReadFromStream<T>(Stream stream, string name) where T : class
        {
            using (SerializeBinaryReader serializeBinaryReader = new SerializeBinaryReader(stream))
            {
                return serializeBinaryReader.Read(name, typeof(T)) as T;
            }
        }

        public static void ReadFromString(string binaryString, string name, object o)
        {
            using (MemoryStream memoryStream = new MemoryStream())
            {
                // The base64 text is decoded into raw bytes before the reader sees it.
                memoryStream.Write(binaryString.DecodeBase64ToBytes());
                // Writing leaves the position at the end, so it is rewound before the constructor
                // reads the marker.
                memoryStream.Position = 0L;
                using (SerializeBinaryReader serializeBinaryReader = new SerializeBinaryReader(memoryStream))
                {
                    serializeBinaryReader.Read(name, o);
                }
            }
        }

        public static object ReadFromString(string binaryString, string name, Type type)
        {
            using (MemoryStream memoryStream = new MemoryStream())
            {
                memoryStream.Write(binaryString.DecodeBase64ToBytes());
                memoryStream.Position = 0L;
                using (SerializeBinaryReader serializeBinaryReader = new SerializeBinaryReader(memoryStream))
                {
                    return serializeBinaryReader.Read(name, type);
                }
            }
        }

        /// <summary>
        /// Returns null instead of throwing when the root name differs, and then reads the root
        /// through SerializableChildDef.Read&lt;T&gt; as if it were a child.
        /// </summary>
        public static T ReadFromString<T>(string binaryString, string name) where T : class
        {
            using (MemoryStream memoryStream = new MemoryStream())
            {
                byte[] buffer = binaryString.DecodeBase64ToBytes();
                memoryStream.Write(buffer);
                memoryStream.Position = 0L;
                using (SerializeBinaryReader serializeBinaryReader = new SerializeBinaryReader(memoryStream))
                {
                    if (serializeBinaryReader.nodeStack.Count == 0 || serializeBinaryReader.nodeStack.Peek().Name != name)
                    {
                        return null;
                    }
                    Node node = serializeBinaryReader.nodeStack.Peek();
                    return new SerializableChildDef
                    {
                        Name = node.Name,
                        Reader = serializeBinaryReader
                    }.Read<T>();
                }
            }
        }

        /// <summary>
        /// Each value is a one-byte marker followed by its payload. Markers this switch does not
        /// list give null, which ReadNodeAttribute turns into a format error.
        /// </summary>
        private object ReadValue(BinaryReader reader)
        {
            switch ((ValueMarker)reader.ReadByte())
            {
                case ValueMarker.BoolValue:
                    return reader.ReadBoolean();
                case ValueMarker.IntValue:
                    return reader.ReadInt32();
                case ValueMarker.LongValue:
                    return reader.ReadInt64();
                case ValueMarker.FloatValue:
                    return reader.ReadSingle();
                case ValueMarker.DoubleValue:
                    return reader.ReadDouble();
                case ValueMarker.DecimalValue:
                    return reader.ReadDecimal();
                case ValueMarker.StringValue:
                    return reader.ReadString();
                case ValueMarker.PointValue:
                    // C# evaluates arguments left to right, so the stream holds X before Y, and x,
                    // y, width, height for rectangles.
                    return new Point(reader.ReadInt32(), reader.ReadInt32());
                case ValueMarker.RectangleValue:
                    return new Rectangle(reader.ReadInt32(), reader.ReadInt32(), reader.ReadInt32(), reader.ReadInt32());
                case ValueMarker.DoubleArrayValue:
                    {
                        // Count-prefixed: an array of three doubles is an int 3 followed by 24
                        // bytes.
                        int count = reader.ReadInt32();
                        double[] values = new double[count];
                        for (int i = 0; i < count; i++)
                        {
                            values[i] = reader.ReadDouble();
                        }
                        return values;
                    }
                default:
                    return null;
            }
        }

        /// <summary>
        /// Recursive descent: tokens are read until this node's EndElement, with each BeginElement
        /// parsing a whole subtree. Hitting the end of the stream first makes BinaryReader throw.
        /// </summary>
        private Node ReadNode(BinaryReader reader)
        {
            Node node = new Node();
            NodeToken nodeToken;
            while ((nodeToken = ReadToken(reader)) != NodeToken.EndElement)
            {
                switch (nodeToken)
                {
                    case NodeToken.ElementName:
                        // Element names are table indexes, not inline strings.
                        node.Name = stringTable[reader.ReadInt32()];
                        break;
                    case NodeToken.PropertyName:
                        {
                            NodeAttribute nodeAttribute = ReadNodeAttribute();
                            // A repeated attribute name overwrites the earlier value.
                            node.Attributes[nodeAttribute.Name] = nodeAttribute;
                            break;
                        }
                    case NodeToken.NodeValue:
                        node.Content = reader.ReadString();
                        break;
                    case NodeToken.PropertyNode:
                        // PropertyNode children carry their name and content as inline strings
                        // rather than table indexes, and they have no attributes or children of
                        // their own.
                        node.Nodes.Add(new Node
                        {
                            Name = reader.ReadString(),
                            Content = reader.ReadString()
                        });
                        break;
                    case NodeToken.BeginElement:
                        node.Nodes.Add(ReadNode(reader));
                        break;
                    default:
                        throw new Exception("Invalid format");
                }
            }
            return node;

            // Attribute layout is a string-table index for the name followed by a marked value; an
            // unknown marker rejects the whole file.
            NodeAttribute ReadNodeAttribute()
            {
                NodeAttribute attribute = new NodeAttribute
                {
                    Name = stringTable[reader.ReadInt32()]
                };
                attribute.Value = ReadValue(reader);
                if (attribute.Value == null)
                {
                    throw new Exception("Invalid format");
                }
                return attribute;
            }
        }

        private static NodeToken ReadToken(BinaryReader reader)
        {
            return (NodeToken)reader.ReadByte();
        }

        /// <summary>
        /// className takes precedence over t; a tag stored as something other than a string yields
        /// null.
        /// </summary>
        private static string GetTypeName(Node node)
        {
            if (node == null)
            {
                return null;
            }
            if (node.Attributes.ContainsKey("className"))
            {
                return node.Attributes["className"].Value as string;
            }
            if (node.Attributes.ContainsKey("t"))
            {
                return node.Attributes["t"].Value as string;
            }
            return null;
        }

        /// <summary>
        /// Returns null both when the node has no type tag and when FindType cannot resolve it.
        /// </summary>
        private static Type GetNodeType(Node node)
        {
            string typeText = GetTypeName(node);
            if (!typeText.IsNull())
            {
                return typeText.FindType();
            }
            return null;
        }

        /// <summary>
        /// The found type is kept when it fits the expected type or when either side is null.
        /// Examples: (Circle, Shape) gives Circle; (null, Shape) gives null, so the caller keeps
        /// its type; (Circle, null) gives Circle; (string, Shape) gives null.
        /// </summary>
        private static Type MatchExpectedType(Type found, Type expected)
        {
            if (found == null || expected == null || expected.IsAssignableFrom(found))
            {
                return found;
            }
            return null;
        }

        /// <summary>
        /// Callers treat null as "cannot build": this happens for a null type, for abstract types
        /// and for types without a parameterless constructor, which may be public or non-public.
        /// </summary>
        private static object CreateInstance(Type type)
        {
            if (type == null)
            {
                return null;
            }
            // string, int and long come back as boxed empty or zero values, so callers can treat
            // them like created objects.
            if (type == typeof(string))
            {
                return "";
            }
            if (type == typeof(int))
            {
                return 0;
            }
            if (type == typeof(long))
            {
                return 0L;
            }
            ConstructorInfo constructor = type.GetConstructor(BindingFlags.CreateInstance | BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null, Type.EmptyTypes, null);
            if (constructor == null || type.IsAbstract)
            {
                return null;
            }
            return constructor.Invoke(null);
        }

        /// <summary>
        /// One parsed element held in memory: its name, optional text content, attributes keyed by
        /// name and child elements in stream order.
        /// </summary>
        internal class Node
        {
            internal string Name;

            internal string Content;

            internal Dictionary<string, NodeAttribute> Attributes = new Dictionary<string, NodeAttribute>();

            internal List<Node> Nodes = new List<Node>();
        }

        /// <summary>
        /// Value holds whatever ReadValue decoded, boxed, and is never null once parsing has
        /// succeeded.
        /// </summary>
        internal class NodeAttribute
        {
            internal string Name;

            internal object Value;
        }
    }
}
