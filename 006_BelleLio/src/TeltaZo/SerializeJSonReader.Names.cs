namespace TeltaZo;

public partial class SerializeJSonReader
{
    /// <summary>The private field of System.Web.Helpers.DynamicJsonObject that holds its members.</summary>
    private const string sProperties = "_values";

    /// <summary>The member that carries an object's type, as SerializeJSonWriter writes it.</summary>
    private const string sType = Serializer.typeOfName;

    /// <summary>JSON holds no content text: SerializeJSonWriter.WriteContent throws the same way.</summary>
    public string ReadContent(SerializableChildDef cd) {
        throw new System.NotSupportedException(); }

    public string ReadContent() {
        throw new System.NotSupportedException(); }
}
