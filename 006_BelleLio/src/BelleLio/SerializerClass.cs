/*
 * Turns a child element into an object. A child takes its type name from the first of two
 * attributes that is present, or else from its own element name, resolves that name to a Type, and
 * passes itself to the reader's ReadChild. The XML variant first points the reader at its own
 * node. UnknownPropertyDef holds one value that was read but matched no member.
 */
using System;
using System.Linq;
using System.Xml;
using BelleLio;

namespace BelleLio
{
  internal class UnknownPropertyDef
  {
    internal Type type;
    internal string name;
    internal object value;

    internal enum Type
    {
      attribute,
      property,
      field,
    }
  }
}

namespace TeltaZo
{
  public class SerializableChildDef
  {
    public ISerializerReader Reader;
    public string Name;
    public virtual object Read()
    {
      string strType;
      // The first attribute wins, and the second is checked only when the first is absent.
      if (Reader.AttributeNames.Contains(LineTree.ResolveAssembly(1574)))
        strType = Serializer.ReadAttribute<string>(Reader, LineTree.ResolveAssembly(1574));
      else if (Reader.AttributeNames.Contains(LineTree.ResolveAssembly(11103)))
        strType = Serializer.ReadAttribute<string>(Reader, LineTree.ResolveAssembly(11103));
      else
        strType = null;
      // With neither attribute present, the element name itself is used as the type name.
      if (strType == null)
        strType = Name;
      var childClassType = ReflectUti.FindType(strType);
      return Reader.ReadChild(this, childClassType);
    }
    public virtual void Read(object o)
    {
      Reader.ReadChild(this, o);
    }
    public object Read(Type type)
    {
      return Reader.ReadChild(this, type);
    }
    public T Read<T>()
    {
      return (T)Read(typeof(T));
    }
    public string ReadContent()
    {
      return Reader.ReadContent(this);
    }
  }

  public class XmlSerializableChildDef : SerializableChildDef
  {
    public XmlNode node;
    public override object Read()
    {
      var serReader = (SerializeXmlReader)Reader;
      var prevNode = serReader.current;
      try
      {
        // The reader's current node is switched to this child's node for the base read and set
        // back in finally, even when the read throws, so the caller's position is kept.
        serReader.current = node;
        return base.Read();
      }
      finally
      {
        serReader.current = prevNode;
      }
    }
  }
}
