namespace TeltaZo
{
    /// <summary>
    /// Names of the properties that SerializeBinaryWriter writes and SerializeBinaryReader reads back:
    /// the value of a simple item ("fields"), and the type of an element ("className") or of a
    /// dictionary row ("t").
    /// </summary>
    internal static class SpecNames
    {
        internal const string attrName = "fields";
        internal const string saveType = "className";
        internal const string typeValue = "t";
    }
}
