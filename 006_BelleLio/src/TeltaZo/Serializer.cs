/*
 * Reflects over a type's serializable members and moves their values to and from an
 * ISerializerReader or ISerializerWriter. Native members go as attributes or as element text, and
 * all other members go as child elements. ReadProperties and WriteProperties run the attribute
 * pass before the member pass. Objects implementing ISerializeKeepUnknown keep attributes that
 * matched no member and write them back after the known ones. SerializeAttribute and its list and
 * dictionary variants carry the per-member settings these passes read, such as the name, the
 * default value and whether to save only in full mode.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Reflection;
using System.Web;
using System.Xml.Serialization;
using BelleLio;

namespace TeltaZo
{
  public static class Serializer
  {
    /// <summary>
    /// Default element and attribute names; rowName and keyName are the default parameter values of
    /// the list and dictionary attributes below.
    /// </summary>
    internal const string typeOfName = "TypeOf";
    internal const string keyName = "Key";
    internal const string rowName = "Row";
    internal const string valueName = "Value";

    /// <summary>
    /// A member takes the attribute form when its SerializeAttribute asks for the native
    /// serializer, or else when its declared type passes the Type overload below.
    /// </summary>
    public static bool IsAttribute(System.Reflection.MemberInfo mi)
    {
      if (ReflectUti.HasAttribute<SerializeAttribute>(mi))
      {
        if (ReflectUti.Attribute<SerializeAttribute>(mi).nativeSerializer)
          return true;
      }
      return IsAttribute(ReflectUti.FieldType(mi));
    }

    /// <summary>
    /// Types written as a single attribute value: the listed primitives, string, enums, DateTime,
    /// TimeSpan, Color, types with the serializable-as-value interface, the two types resolved
    /// through BelleLio handles, and whatever DoubleArrayConverter accepts. Every other type gives
    /// false.
    /// </summary>
    public static bool IsAttribute(this Type type)
    {
      if (type == typeof(bool))
        return true;
      if (type == typeof(int))
        return true;
      if (type == typeof(long))
        return true;
      if (type == typeof(double))
        return true;
      if (type == typeof(decimal))
        return true;
      if (type == typeof(float))
        return true;
      if (type == typeof(string))
        return true;
      if (type.IsEnum)
        return true;
      if (type == typeof(DateTime))
        return true;
      if (type == typeof(TimeSpan))
        return true;
      if (type == typeof(Color))
        return true;
      if (DaltaraUti.HasInterface(type, Type.GetTypeFromHandle(SerializableAsValueInterfaceHandle.GetTypeHandle())))
        return true;
      if (type == Type.GetTypeFromHandle(BelleLio.PointTypeHandle.GetTypeHandle()))
        return true;
      if (type == Type.GetTypeFromHandle(BelleLio.RectangleTypeHandle.GetTypeHandle()))
        return true;
      return BelleLio.DoubleArrayConverter.IsSupportedType(type);
    }

    public static void ReadProperties(this ISerializable obj, ISerializerReader reader)
    {
      ReadProperties((object)obj, reader);
    }

    public static void ReadProperties(object obj, ISerializerReader reader)
    {
      // Unknowns from an earlier read are cleared first, because ReadAttributes appends to any
      // existing list, and reading into the same object twice would otherwise duplicate them.
      var ser = (obj as ISerializeKeepUnknown);
      if (ser != null)
        ser.unknowns = null;
      ReadAttributes(reader, obj);
      ReadMembers(reader, obj);
    }

    public static void WriteProperties(this ISerializable obj, ISerializerWriter writer)
    {
      WriteProperties((object)obj, writer);
    }

    public static void WriteProperties(object obj, ISerializerWriter writer)
    {
      WriteAttributes(writer, obj);
      WriteMembers(writer, obj);
    }

    /// <summary>Restituisce un valore booleano che indica se è presente un attributo di tipo T</summary>
    public static bool HasAttribute<T>(this ISerializerReader reader, string Name)
    {
      return reader.HasAttribute(Name, typeof(T));
    }

    /// <summary>Restituisce il valore di un attributo di tipo T</summary>
    public static T ReadAttribute<T>(this ISerializerReader reader, string name)
    {
      // Enums are read as their name text and turned into a value by ReflectUti.EnumFromName,
      // rather than read as the enum type directly.
      if (typeof(T).IsEnum)
      {
        var str = ReadAttribute<string>(reader, name);
        return (T)ReflectUti.EnumFromName(typeof(T), str, true, false);
      }
      return (T)reader.ReadAttribute((System.Reflection.MemberInfo)null, name, typeof(T));
    }

    /// <summary>Carica le proprietà di un oggetto</summary>
    internal static void ReadAttributes(this ISerializerReader reader, object obj)
    {
      var im = BelleLio.SerializableMembers.Read(obj.GetType(), true, false);

      // Holds the names taken by known members; any attribute not in this set counts as unknown
      // below.
      var props = new HashSet<string>();

      foreach (var dsa in im.dict.Values.Where(item => item.native))
      {
        // A member is filled from an attribute of its name and type when one is present, or else
        // from the element text if it is marked saveAsContent. A member with neither keeps its
        // current value.
        if (reader.HasAttribute(dsa.attribute.name, ReflectUti.FieldType(dsa.field)))
        {
          props.Add(dsa.attribute.name);
          ReflectUti.SetValue(dsa.field, obj, reader.ReadAttribute(dsa.field, dsa.attribute.name, ReflectUti.FieldType(dsa.field)));
        }
        else
          if (dsa.attribute.saveAsContent)
        {
          props.Add(dsa.attribute.name);
          ReflectUti.SetValue(dsa.field, obj, reader.ReadContent());
        }
      }

      var isoUnk = obj as ISerializeKeepUnknown;
      if (isoUnk != null)
      {
        foreach (var key in reader.AttributeNames.Where(item => !props.Contains(item)))
        {
          // Attributes whose value reads as null are skipped. The list is created only when the
          // first unknown value appears, so unknowns stays null when there are none.
          var value = reader.ReadAttribute(key);
          if (value != null)
          {
            var unk = (isoUnk.unknowns as List<UnknownPropertyDef>) ?? new List<UnknownPropertyDef>();
            isoUnk.unknowns = unk;
            unk.Add(new UnknownPropertyDef { type = UnknownPropertyDef.Type.attribute, name = key, value = value });
          }
        }
      }
    }

    /// <summary>Carica i membri di un oggetto</summary>
    internal static void ReadMembers(this ISerializerReader reader, object obj)
    {
      var im = BelleLio.SerializableMembers.Read(obj.GetType(), true, false);
      // Children are matched to members by element name. Children with no matching member, or
      // whose member is native, are ignored.
      foreach (var ch in reader.Children)
      {
        BelleLio.SerializableMembers.SerializableMember dsa;
        if (im.dict.TryGetValue(ch.Name, out dsa) && dsa != null)
        {
          if (!dsa.native)
          {
            // saCurrent carries the member's settings into the read. It is restored in finally so
            // that a nested read leaves the outer value intact.
            var prevSa = reader.saCurrent;
            reader.saCurrent = dsa.attribute;
            try
            {
              object value = reader.Read(ch.Name, ReflectUti.FieldType(dsa.field));
              ReflectUti.SetValue(dsa.field, obj, value);
            }
            finally
            {
              reader.saCurrent = prevSa;
            }
          }
        }
      }
    }

    /// <summary>
    /// Decides whether a value can be left out when writing. With no defaultValue, null, the Defs,
    /// DateTimeUti and TimeSpanUti null markers, and an empty Color count as default; any other
    /// value is written. With a defaultValue, the value is compared with it, and a number that
    /// differs still counts as default when it is the null marker. For example, an int with
    /// defaultValue 5 gives true for 5, and for 7 gives Defs.IsNull(7).
    /// </summary>
    private static bool IsDefault(object value, SerializeAttribute attr)
    {
      if (value == null)
        return true;
      Type type = value.GetType();

      if (attr.defaultValue == null)
      {
        if (type == typeof(int))
          return Defs.IsNull((int)value);
        if (type == typeof(long))
          return Defs.IsNull((long)value);
        if (type == typeof(double))
          return Defs.IsNull((double)value);
        if (type == typeof(float))
          return Defs.IsNull((float)value);
        if (type == typeof(DateTime))
          return DateTimeUti.IsNull((DateTime)value);
        if (type == typeof(TimeSpan))
          return TimeSpanUti.IsNull((TimeSpan)value);
        if (type == typeof(Color))
          return ((Color)value).IsEmpty;
        return false;
      }

      if (type == typeof(bool))
        return (bool)value == (bool)attr.defaultValue;
      if (type == typeof(int))
      {
        if ((int)value != SqlUti.GetValueAsInt(attr.defaultValue, 0))
          return Defs.IsNull((int)value);
        return true;
      }
      if (type == typeof(long))
      {
        if ((long)value != (int)SqlUti.GetValueAsLong(attr.defaultValue, 0L))
          return Defs.IsNull((long)value);
        return true;
      }
      if (type == typeof(double))
      {
        if ((double)value != SqlUti.GetValueAsReal(attr.defaultValue, 0d))
          return Defs.IsNull((double)value);
        return true;
      }
      if (type == typeof(decimal))
        return (decimal)value == SqlUti.GetValueAsDecimal(attr.defaultValue);
      if (type == typeof(float))
      {
        if ((float)value != (float)SqlUti.GetValueAsReal(attr.defaultValue, 0d))
          return Defs.IsNull((float)value);
        return true;
      }
      if (type == typeof(string))
        return (string)value == (string)attr.defaultValue;
      if (type == typeof(DateTime))
        return (DateTime)value == (DateTime)attr.defaultValue;
      if (type == typeof(TimeSpan))
        return (TimeSpan)value == (TimeSpan)attr.defaultValue;
      if (type == typeof(Color))
        return (Color)value == (Color)attr.defaultValue;
      if (type.IsEnum)
        return ReflectUti.EnumToName(value, true, false) == ReflectUti.EnumToName(attr.defaultValue, true, false);
      // For value-serializable types, the serialized text is compared with the default's
      // ToString().
      var serv = value as ISerializableAsValue;
      if (serv != null)
        return serv.SerializableValue == attr.defaultValue.ToString();
      return value.Equals(attr.defaultValue);
    }

    /// <summary>Salva le proprietà di un oggetto</summary>
    internal static void WriteAttributes(this ISerializerWriter writer, object obj, string expandProps = null)
    {
      var im = BelleLio.SerializableMembers.Read(obj.GetType(), true, false);

      HashSet<string> done = new HashSet<string>();
      // A name passed in expandProps is marked done in advance, so no attribute of that name is
      // written here.
      if (!StringUti.IsNull(expandProps))
      {
        done.Add(expandProps);
      }

      foreach (var dsa in im.dict.Values.Where(item => item.native && item.attribute != null && !item.attribute.dontSave))
      {
        if ((!writer.fullSave) && (dsa.attribute.saveOnlyFull))
          continue;

        var name = dsa.attribute.name;
        // done also stops a second member that shares an attribute name from writing again; the
        // first one enumerated wins.
        if (done.Contains(name))
          continue;

        done.Add(name);

        object value = ReflectUti.GetValue(dsa.field, obj);
        // Content members are written whether or not they hold the default. The as cast hands
        // WriteContent null for any value that is not a string.
        if (dsa.attribute.saveAsContent)
          writer.WriteContent(value as string);
        else
          if (!IsDefault(value, dsa.attribute))
        {
          writer.WriteAttribute(dsa.field, name, value, dsa.attribute);
        }
      }

      // Unknown attributes kept from reading are written after the known ones, so a value this
      // type does not map survives a read and write round trip. Only entries of the attribute kind
      // are written, and only when unknowns holds a List of UnknownPropertyDef.
      var isoUnk = obj as ISerializeKeepUnknown;
      if (isoUnk != null)
      {
        if (isoUnk.unknowns != null)
        {
          var unkList = isoUnk.unknowns as List<UnknownPropertyDef>;
          if (unkList != null)
          {
            foreach (var unk in unkList.Where(item => item.type == UnknownPropertyDef.Type.attribute))
            {
              writer.WriteAttribute(unk.name, unk.value);
            }
          }
        }
      }
    }

    internal static void WriteMembers(this ISerializerWriter writer, object obj)
    {
      var im = BelleLio.SerializableMembers.Read(obj.GetType(), true, false);

      // Non-native members are written as child elements, fields before properties. OrderBy is
      // stable, so the dictionary order is kept within each group. Each member's attribute is put
      // in saCurrent just before its Write call.
      foreach (var dsa in im.dict.Values.Where(item => !item.native && item.attribute != null && !item.attribute.dontSave).OrderBy(item => item.field is FieldInfo ? 0 : 1))
      {
        if (!writer.fullSave)
        {
          if (dsa.attribute.saveOnlyFull)
            continue;
        }
        string propName = dsa.attribute.name;
        writer.saCurrent = dsa.attribute;
        writer.Write(propName, ReflectUti.GetValue(dsa.field, obj), dsa.attribute.saveType);
      }
    }

    /// <summary>Restituisce un valore booleano che indica se sono presenti sottoelementi</summary>
    public static bool HasChild(this ISerializerReader reader, string Name)
    {
      // A linear scan on exact, case-sensitive name equality.
      foreach (var ch in reader.Children)
      {
        if (ch.Name == Name)
          return true;
      }
      return false;
    }

    /// <summary>Restituisce un possibile sottoelemento</summary>
    public static T Read<T>(this ISerializerReader reader, string Name) where T : class
    {
      // Only the first child with a matching name is read; later ones of the same name are
      // ignored.
      foreach (var ch in reader.Children)
      {
        if (ch.Name == Name)
          return ch.Read<T>();
      }
      return null;
    }

    /// <summary>
    /// The text of a value that has no form of its own, through its type's TypeConverter; null
    /// when the converter cannot read the text back.
    /// </summary>
    internal static string ReflectionSerialize(Type type, object value)
    {
      // ConvertToInvariantString uses the invariant culture, so the text does not change with the
      // current culture's number or date format.
      var converter = System.ComponentModel.TypeDescriptor.GetConverter(type);
      if (!converter.CanConvertFrom(typeof(string)) || !converter.CanConvertTo(typeof(string)))
        return null;
      return converter.ConvertToInvariantString(value);
    }

    /// <summary>esegue la proc su o.OnAfterLoad</summary>
    public static void RaiseAfterLoad(this ISerializerReader reader, object o)
    {
      // Null and objects without ISerializable_AfterLoad are passed over without error.
      if (o == null)
        return;
      var ican = o as ISerializable_AfterLoad;
      if (ican != null)
        ican.OnAfterLoad();
    }
  }

  /// <summary>
  /// Per-member settings read by Serializer. name is the attribute or element name, defaultValue
  /// lets IsDefault skip writing, saveOnlyFull limits a member to full saves, nativeSerializer
  /// forces the attribute form, saveAsContent moves the value into element text, and dontSave keeps
  /// the member out of writing. decimals is stored only when Defs.IsNull says the given value is
  /// not the null marker.
  /// </summary>
  [AttributeUsage(AttributeTargets.Class | AttributeTargets.Enum | AttributeTargets.Property | AttributeTargets.Field, Inherited = true)]
  public class SerializeAttribute : Attribute
  {
    public virtual bool saveType { get; set; } = true;
    public virtual bool visible { get; set; } = true;
    public int order;
    public string name;

    public SerializeAttribute(string name = null, object defaultValue = null, bool saveType = true, int decimals = int.MaxValue, bool saveOnlyFull = false, int order = 0, bool nativeSerializer = false, bool saveAsContent = false, bool dontSave = false)
    {
      this.name = name;
      this.defaultValue = defaultValue;
      this.saveType = saveType;
      this.saveOnlyFull = saveOnlyFull;
      if (!Defs.IsNull(decimals))
        this.decimals = decimals;
      this.order = order;
      this.nativeSerializer = nativeSerializer;
      this.saveAsContent = saveAsContent;
      this.dontSave = dontSave;
    }

    public virtual object defaultValue { get; set; }
    public virtual bool saveOnlyFull { get; set; }
    public virtual int? decimals { get; set; }
    public virtual bool nativeSerializer { get; set; }
    public virtual bool saveAsContent { get; set; }
    public virtual bool dontSave { get; set; }
  }

  /// <summary>
  /// For lists, defaultValue, decimals, nativeSerializer and saveAsContent are pinned to null or
  /// false by overrides whose setters ignore writes. A list is therefore never native, and
  /// IsDefault treats only a null list as default. The base constructor gets fixed values, and this
  /// constructor then sets the settings that remain free.
  /// </summary>
  public class SerializeListAttribute : SerializeAttribute
  {
    public SerializeListAttribute(string name = null, bool saveType = true, bool saveOnlyFull = false, int order = 0, string rowName = Serializer.rowName, bool emptyIsDefault = false, bool dontSave = false)
      : base(null, null, true, int.MaxValue, false, 0, false, false, false)
    {
      this.name = name;
      this.saveType = saveType;
      this.saveOnlyFull = saveOnlyFull;
      this.order = order;
      this.rowName = rowName;
      this.emptyIsDefault = emptyIsDefault;
      this.dontSave = dontSave;
    }
    public virtual string rowName { get; set; }
    public virtual bool emptyIsDefault { get; set; }

    public override object defaultValue { get => null; set { } }
    public override int? decimals { get => null; set { } }
    public override bool nativeSerializer { get => false; set { } }
    public override bool saveAsContent { get => false; set { } }
  }

  /// <summary>
  /// Follows the list attribute's pattern and adds keyName. Here saveType defaults to false, while
  /// the other two attributes default it to true.
  /// </summary>
  public class SerializeDictionaryAttribute : SerializeAttribute
  {
    public SerializeDictionaryAttribute(string name = null, bool saveType = false, bool saveOnlyFull = false, int order = 0, string rowName = Serializer.rowName, string keyName = Serializer.keyName, bool emptyIsDefault = false, bool dontSave = false)
      : base(null, null, true, int.MaxValue, false, 0, false, false, false)
    {
      this.name = name;
      this.saveType = saveType;
      this.saveOnlyFull = saveOnlyFull;
      this.order = order;
      this.rowName = rowName;
      this.keyName = keyName;
      this.emptyIsDefault = emptyIsDefault;
      this.dontSave = dontSave;
    }
    public virtual string rowName { get; set; }
    public virtual string keyName { get; set; }
    public virtual bool emptyIsDefault { get; set; }

    public override object defaultValue { get => null; set { } }
    public override int? decimals { get => null; set { } }
    public override bool nativeSerializer { get => false; set { } }
    public override bool saveAsContent { get => false; set { } }
  }

  /// <summary>Indica che una proprietà non deve essere considerata</summary>
  public class NoSerializeAttribute : Attribute
  {
    public NoSerializeAttribute()
    {

    }
  }
}
