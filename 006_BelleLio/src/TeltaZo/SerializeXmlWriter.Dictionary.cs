using System.Collections;

namespace TeltaZo
{
    public partial class SerializeXmlWriter
    {
        /// <summary>
        /// One row element per entry, as SerializeXmlReader reads it back: the key in the keyName
        /// attribute, a simple value in "v", any other value as the row's content, with its type in
        /// "t" when saveType asks for it. Without a dictionary attribute rows are "g" and keys "k".
        /// </summary>
        void WriteDictionary(IDictionary dictionary, bool saveType)
        {
            SerializeDictionaryAttribute sda = saCurrent as SerializeDictionaryAttribute;
            string rowName = sda != null ? sda.rowName : "g";
            string keyName = sda != null ? sda.keyName : "k";
            if (sda != null)
                saveType = sda.saveType;
            if (dictionary == null || (sda != null && sda.emptyIsDefault && dictionary.Count == 0))
                return;

            foreach (DictionaryEntry entry in dictionary)
            {
                writer.WriteStartElement(rowName);
                WriteAttribute(null, keyName, entry.Key, null);
                object o = entry.Value;
                if (o != null)
                {
                    if (o.GetType().IsAttribute())
                        WriteAttribute(null, "v", o, null);
                    else
                    {
                        if (saveType && !StringUti.IsNull(ReflectUti.FriendlyName(o.GetType(), true)))
                            WriteAttribute(null, "t", ReflectUti.FriendlyName(o.GetType(), true), null);
                        if (o is ISerializable)
                        {
                            Serializer.WriteAttributes(this, o, null);
                            Serializer.WriteMembers(this, o);
                            (o as ISerializable).Write(this);
                        }
                        else
                            WriteObject(o);
                    }
                }
                writer.WriteEndElement();
            }
        }
    }
}
