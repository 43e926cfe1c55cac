#pragma warning disable CS1570
#pragma warning disable CS1591

namespace BaseLibNet2020
{
    internal sealed class Disk
    {
        /// <summary>
        /// The field is null. readonly with no static constructor leaves null as its only value.
        /// </summary>
        protected internal static readonly Disk optionsHeader = default(Disk);
    }

    internal sealed class DiskAttribute
    {
        /// <summary>
        /// DiskAttribute does not derive from System.Attribute, so it cannot be applied as an
        /// attribute.
        /// </summary>
        protected internal static readonly DiskAttribute optionsHeader = default(DiskAttribute);
    }

    internal sealed class DiskCollection
    {
        /// <summary>
        /// The field is a null reference of type DiskCollection, not a container. Members accessed
        /// through it throw NullReferenceException.
        /// </summary>
        internal static readonly DiskCollection optionsHeader = default(DiskCollection);
    }

    internal sealed class DiskContext
    {
        internal static readonly DiskContext optionsHeader = default(DiskContext);
    }

    internal sealed class DiskConverter
    {
        protected internal static readonly DiskConverter optionsHeader = default(DiskConverter);
    }

    internal sealed class DiskDesigner
    {
        internal static readonly DiskDesigner optionsHeader = default(DiskDesigner);
    }

    internal sealed class DiskDictionary
    {
        protected internal static readonly DiskDictionary optionsHeader = default(DiskDictionary);
    }

    internal sealed class DiskEditor
    {
        internal static readonly DiskEditor optionsHeader = default(DiskEditor);
    }

    internal sealed class DiskEventArgs
    {
        /// <summary>
        /// DiskEventArgs does not derive from System.EventArgs. The field is null.
        /// </summary>
        protected internal static readonly DiskEventArgs optionsHeader = default(DiskEventArgs);
    }

    internal sealed class DiskFactory
    {
        internal static readonly DiskFactory optionsHeader = default(DiskFactory);
    }

    internal sealed class DiskInfo
    {
        protected internal static readonly DiskInfo optionsHeader = default(DiskInfo);
    }

    internal sealed class DiskInvoker
    {
        protected internal static readonly DiskInvoker optionsHeader = default(DiskInvoker);
    }

    internal sealed class DiskLayout
    {
        protected internal static readonly DiskLayout optionsHeader = default(DiskLayout);
    }

    internal sealed class DiskLoader
    {
        internal static readonly DiskLoader optionsHeader = default(DiskLoader);
    }

    internal sealed class DiskManager
    {
        internal static readonly DiskManager optionsHeader = default(DiskManager);
    }

    internal sealed class DiskOptions
    {
        protected internal static readonly DiskOptions optionsHeader = default(DiskOptions);
    }

    internal sealed class DiskProvider
    {
        protected internal static readonly DiskProvider optionsHeader = default(DiskProvider);
    }

    internal sealed class DiskQueue
    {
        protected internal static readonly DiskQueue optionsHeader = default(DiskQueue);
    }

    internal sealed class DiskScope
    {
        protected internal static readonly DiskScope optionsHeader = default(DiskScope);
    }

    internal sealed class DiskSerializer
    {
        /// <summary>
        /// This field is neither readonly nor of its own class's type. It is one process-wide
        /// TreeListNode slot that starts as null, and any code in the assembly can assign it. Each
        /// assignment replaces the value every other reader sees, and readers must handle null
        /// until the first assignment.
        /// </summary>
        internal static DevExpress.XtraTreeList.Nodes.TreeListNode optionsHeader = default(DevExpress.XtraTreeList.Nodes.TreeListNode);
    }

    internal sealed class DiskService
    {
        internal static readonly DiskService optionsHeader = default(DiskService);
    }

    internal sealed class DiskSet
    {
        internal static readonly DiskSet optionsHeader = default(DiskSet);
    }

    internal sealed class DiskSettings
    {
        /// <summary>
        /// With the class sealed, protected internal gives the same access as internal. The value
        /// read is null.
        /// </summary>
        protected internal static readonly DiskSettings optionsHeader = default(DiskSettings);
    }

    internal sealed class DiskSite
    {
        protected internal static readonly DiskSite optionsHeader = default(DiskSite);
    }

    internal sealed class DiskStack
    {
        protected internal static readonly DiskStack optionsHeader = default(DiskStack);
    }

    internal sealed class DiskStream
    {
        protected internal static readonly DiskStream optionsHeader = default(DiskStream);
    }

    internal sealed class DiskToken
    {
        protected internal static readonly DiskToken optionsHeader = default(DiskToken);
    }

    internal sealed class DiskTree
    {
        protected internal static readonly DiskTree optionsHeader = default(DiskTree);
    }

    internal sealed class DiskType
    {
        /// <summary>
        /// DiskType is this namespace's class, not System.Type.
        /// </summary>
        internal static readonly DiskType optionsHeader = default(DiskType);
    }
}
