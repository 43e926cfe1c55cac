#pragma warning disable CS1570
#pragma warning disable CS1591

namespace BaseLibNet2020
{
    /// <summary>
    /// Database declares no constructor, so the compiler supplies a public parameterless one.
    /// Instances carry no state, because the class's only field is static.
    /// </summary>
    internal sealed class Database
    {
        /// <summary>
        /// The value is null. Any member access through it, such as
        /// Database.optionsHeader.GetHashCode(), throws NullReferenceException.
        /// </summary>
        internal static readonly Database optionsHeader = default(Database);
    }

    internal sealed class DatabaseCollection
    {
        /// <summary>
        /// With the class sealed, protected internal works the same as internal: only code in this
        /// assembly can read the field.
        /// </summary>
        protected internal static readonly DatabaseCollection optionsHeader = default(DatabaseCollection);
    }

    internal sealed class DatabaseContext
    {
        protected internal static readonly DatabaseContext optionsHeader = default(DatabaseContext);
    }

    internal sealed class DatabaseDictionary
    {
        protected internal static readonly DatabaseDictionary optionsHeader = default(DatabaseDictionary);
    }

    internal sealed class DatabaseEditor
    {
        protected internal static readonly DatabaseEditor optionsHeader = default(DatabaseEditor);
    }

    internal sealed class DatabaseEventArgs
    {
        internal static readonly DatabaseEventArgs optionsHeader = default(DatabaseEventArgs);
    }

    internal sealed class DatabaseFactory
    {
        protected internal static readonly DatabaseFactory optionsHeader = default(DatabaseFactory);
    }

    internal sealed class DatabaseHelper
    {
        internal static readonly DatabaseHelper optionsHeader = default(DatabaseHelper);
    }

    internal sealed class DatabaseInfo
    {
        protected internal static readonly DatabaseInfo optionsHeader = default(DatabaseInfo);
    }

    internal sealed class DatabaseInvoker
    {
        internal static readonly DatabaseInvoker optionsHeader = default(DatabaseInvoker);
    }

    internal sealed class DatabaseLayout
    {
        protected internal static readonly DatabaseLayout optionsHeader = default(DatabaseLayout);
    }

    internal sealed class DatabaseList
    {
        /// <summary>
        /// Despite the class name, the field is not a list. It is a single null reference of type
        /// DatabaseList.
        /// </summary>
        internal static readonly DatabaseList optionsHeader = default(DatabaseList);
    }

    internal sealed class DatabaseLoader
    {
        internal static readonly DatabaseLoader optionsHeader = default(DatabaseLoader);
    }

    internal sealed class DatabaseOptions
    {
        protected internal static readonly DatabaseOptions optionsHeader = default(DatabaseOptions);
    }

    internal sealed class DatabaseProvider
    {
        protected internal static readonly DatabaseProvider optionsHeader = default(DatabaseProvider);
    }

    internal sealed class DatabaseQueue
    {
        internal static readonly DatabaseQueue optionsHeader = default(DatabaseQueue);
    }

    internal sealed class DatabaseResolver
    {
        internal static readonly DatabaseResolver optionsHeader = default(DatabaseResolver);
    }

    internal sealed class DatabaseScope
    {
        internal static readonly DatabaseScope optionsHeader = default(DatabaseScope);
    }

    internal sealed class DatabaseService
    {
        internal static readonly DatabaseService optionsHeader = default(DatabaseService);
    }

    internal sealed class DatabaseSet
    {
        protected internal static readonly DatabaseSet optionsHeader = default(DatabaseSet);
    }

    internal sealed class DatabaseSettings
    {
        internal static readonly DatabaseSettings optionsHeader = default(DatabaseSettings);
    }

    internal sealed class DatabaseSite
    {
        /// <summary>
        /// optionsHeader and valuesEnabled below are two distinct static slots. Both are null, and
        /// changing one initializer has no effect on the other.
        /// </summary>
        protected internal static readonly DatabaseSite optionsHeader = default(DatabaseSite);
        /// <summary>
        /// Also null. readonly stops it from being set anywhere except a static constructor of
        /// DatabaseSite, which this class does not declare.
        /// </summary>
        internal static readonly DatabaseSite valuesEnabled = default(DatabaseSite);
    }

    internal sealed class DatabaseStack
    {
        protected internal static readonly DatabaseStack optionsHeader = default(DatabaseStack);
    }

    internal sealed class DatabaseTree
    {
        protected internal static readonly DatabaseTree optionsHeader = default(DatabaseTree);
    }

    internal sealed class DatabaseType
    {
        /// <summary>
        /// The field's type is DatabaseType, the class declared here and not System.Type.
        /// </summary>
        protected internal static readonly DatabaseType optionsHeader = default(DatabaseType);
    }
}
