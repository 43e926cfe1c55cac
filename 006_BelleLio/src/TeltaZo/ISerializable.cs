using System;
using System.Collections.Generic;
using System.Reflection;

namespace TeltaZo
{
    /// <summary>An object that reads and writes its own members through a serializer.</summary>
    public interface ISerializable
    {
        void Read(ISerializerReader reader);
        void Write(ISerializerWriter writer);
    }

    /// <summary>An object that is written as one text value.</summary>
    public interface ISerializableAsValue
    {
        string SerializableValue { get; set; }
    }

    /// <summary>Told before a reader fills the object.</summary>
    public interface ISerializeBeforeRead
    {
        void OnBeforeRead();
    }

    /// <summary>Told after a reader has filled the object.</summary>
    public interface ISerializeAfterRead
    {
        void OnAfterRead();
    }

    /// <summary>Told by Serializer.RaiseAfterLoad once the object is loaded.</summary>
    public interface ISerializable_AfterLoad
    {
        void OnAfterLoad();
    }

    /// <summary>Keeps the attributes a reader found but the object does not know, so they are written back.</summary>
    public interface ISerializeKeepUnknown
    {
        object unknowns { get; set; }
    }

    /// <summary>Marks a type whose instances are copied whole rather than shared.</summary>
    public interface IDeepCopy
    {
    }

    /// <summary>The reading side of the XML, JSON and binary serializers.</summary>
    public interface ISerializerReader : IDisposable
    {
        SerializeAttribute saCurrent { get; set; }
        IEnumerable<SerializableChildDef> Children { get; }
        IEnumerable<string> AttributeNames { get; }
        bool HasAttribute(string name, Type type);
        object ReadAttribute(string name);
        object ReadAttribute(MemberInfo mi, string name, Type type);
        object Read(string name, Type type);
        object ReadChild(SerializableChildDef cd, Type type);
        void ReadChild(SerializableChildDef cd, object o);
        string ReadContent(SerializableChildDef cd);
        string ReadContent();
    }

    /// <summary>The writing side of the XML, JSON and binary serializers.</summary>
    public interface ISerializerWriter : IDisposable
    {
        SerializeAttribute saCurrent { get; set; }
        bool fullSave { get; }
        void Write(string name, object o, bool saveType);
        bool WriteAttribute(MemberInfo mi, string name, object value, SerializeAttribute attr);
        bool WriteAttribute(string name, object data);
        void WriteContent(string content);
    }
}
