#pragma warning disable CS1570
#pragma warning disable CS1591

namespace BaseLibNet2020
{
    /// <summary>
    /// Inside namespace BaseLibNet2020, a bare Directory resolves to this class ahead of
    /// System.IO.Directory imported by a using directive outside the namespace block. File-system
    /// calls written there must therefore use the full name System.IO.Directory.
    /// </summary>
    internal sealed class Directory
    {
        /// <summary>
        /// The field is null and readonly. Being sealed, the class gives protected internal no
        /// reach past this assembly.
        /// </summary>
        protected internal static readonly Directory optionsHeader = default(Directory);
    }

    internal sealed class DirectoryAttribute
    {
        /// <summary>
        /// This class does not derive from System.Attribute and cannot be used in attribute
        /// brackets. Its field is null.
        /// </summary>
        protected internal static readonly DirectoryAttribute optionsHeader = default(DirectoryAttribute);
    }

    internal sealed class DirectoryCollection
    {
        internal static readonly DirectoryCollection optionsHeader = default(DirectoryCollection);
    }

    internal sealed class DirectoryContext
    {
        protected internal static readonly DirectoryContext optionsHeader = default(DirectoryContext);
    }

    internal sealed class DirectoryDesigner
    {
        protected internal static readonly DirectoryDesigner optionsHeader = default(DirectoryDesigner);
    }

    internal sealed class DirectoryDictionary
    {
        protected internal static readonly DirectoryDictionary optionsHeader = default(DirectoryDictionary);
    }

    internal sealed class DirectoryEventArgs
    {
        protected internal static readonly DirectoryEventArgs optionsHeader = default(DirectoryEventArgs);
    }

    internal sealed class DirectoryFactory
    {
        protected internal static readonly DirectoryFactory optionsHeader = default(DirectoryFactory);
    }

    /// <summary>
    /// As with Directory, a bare DirectoryInfo in this namespace binds to this class rather than
    /// System.IO.DirectoryInfo. Calls such as new DirectoryInfo(path) do not compile against it,
    /// because it declares no constructor that takes a path.
    /// </summary>
    internal sealed class DirectoryInfo
    {
        protected internal static readonly DirectoryInfo optionsHeader = default(DirectoryInfo);
    }

    internal sealed class DirectoryInvoker
    {
        internal static readonly DirectoryInvoker optionsHeader = default(DirectoryInvoker);
    }

    internal sealed class DirectoryLayout
    {
        internal static readonly DirectoryLayout optionsHeader = default(DirectoryLayout);
    }

    internal sealed class DirectoryLoader
    {
        protected internal static readonly DirectoryLoader optionsHeader = default(DirectoryLoader);
    }

    internal sealed class DirectoryManager
    {
        protected internal static readonly DirectoryManager optionsHeader = default(DirectoryManager);
    }

    internal sealed class DirectoryOptions
    {
        internal static readonly DirectoryOptions optionsHeader = default(DirectoryOptions);
    }

    internal sealed class DirectoryProvider
    {
        protected internal static readonly DirectoryProvider optionsHeader = default(DirectoryProvider);
    }

    internal sealed class DirectoryQueue
    {
        protected internal static readonly DirectoryQueue optionsHeader = default(DirectoryQueue);
    }

    internal sealed class DirectoryScope
    {
        internal static readonly DirectoryScope optionsHeader = default(DirectoryScope);
    }

    internal sealed class DirectorySerializer
    {
        /// <summary>
        /// The class has no methods. Its static field is a null reference.
        /// </summary>
        internal static readonly DirectorySerializer optionsHeader = default(DirectorySerializer);
    }

    internal sealed class DirectoryService
    {
        protected internal static readonly DirectoryService optionsHeader = default(DirectoryService);
    }

    internal sealed class DirectorySettings
    {
        internal static readonly DirectorySettings optionsHeader = default(DirectorySettings);
    }

    internal sealed class DirectorySite
    {
        protected internal static readonly DirectorySite optionsHeader = default(DirectorySite);
    }

    internal sealed class DirectoryStack
    {
        internal static readonly DirectoryStack optionsHeader = default(DirectoryStack);
    }

    internal sealed class DirectoryStream
    {
        /// <summary>
        /// The field is null and is not a stream. Calling Read or Write through it does not
        /// compile, because DirectoryStream declares neither method.
        /// </summary>
        internal static readonly DirectoryStream optionsHeader = default(DirectoryStream);
    }

    internal sealed class DirectoryTable
    {
        internal static readonly DirectoryTable optionsHeader = default(DirectoryTable);
    }

    internal sealed class DirectoryTree
    {
        protected internal static readonly DirectoryTree optionsHeader = default(DirectoryTree);
    }

    internal sealed class DirectoryType
    {
        /// <summary>
        /// DirectoryType is this namespace's class and not System.Type.
        /// </summary>
        protected internal static readonly DirectoryType optionsHeader = default(DirectoryType);
    }
}
