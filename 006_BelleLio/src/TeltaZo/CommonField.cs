namespace TeltaZo
{
    /// <summary>
    /// Names of the bookkeeping columns that DataInterfaceBase fills by itself when a table has them.
    /// </summary>
    public static class CommonField
    {
        public const string Id = "Id";
        public const string IdOwner = "IdOwner";
        public const string IdGroup = "IdGroup";
        public const string IdLastModification = "IdLastModification";
        public const string DateCreation = "DateCreation";
        public const string DateLastModification = "DateLastModification";
    }
}
