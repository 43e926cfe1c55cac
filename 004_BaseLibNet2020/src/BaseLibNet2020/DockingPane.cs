#pragma warning disable CS1570
#pragma warning disable CS1591

namespace BaseLibNet2020
{
    internal sealed class DockingPane
    {
        /// <summary>
        /// The bare default literal takes its type from the field's declared type, so it means
        /// default(DockingPane), which is null. The extra spacing does not change the meaning.
        /// </summary>
        protected internal static readonly DockingPane    optionsHeader =default;
    }

    internal sealed class DockingPaneAttribute
    {
        /// <summary>
        /// DockingPaneAttribute does not derive from System.Attribute, so it cannot be used in
        /// attribute brackets. The field is null.
        /// </summary>
        protected internal static readonly DockingPaneAttribute optionsHeader = default;
        /// <summary>
        /// valuesEnabled is a separate static slot from optionsHeader. Both stay null, so code that
        /// distinguishes them by value cannot tell them apart.
        /// </summary>
        internal static readonly DockingPaneAttribute valuesEnabled = default;
    }

    internal sealed class DockingPaneCollection
    {
        internal static readonly DockingPaneCollection optionsHeader = default;
    }

    internal sealed class DockingPaneContext
    {
        internal static readonly DockingPaneContext optionsHeader = default;
    }

    internal sealed class DockingPaneConverter
    {
        internal static readonly DockingPaneConverter optionsHeader = default;
    }

    internal sealed class DockingPaneDesigner
    {
        protected internal static readonly DockingPaneDesigner optionsHeader = default;
    }

    internal sealed class DockingPaneDictionary
    {
        internal static readonly DockingPaneDictionary optionsHeader = default;
    }

    internal sealed class DockingPaneEditor
    {
        protected internal static readonly DockingPaneEditor optionsHeader = default;
    }

    internal sealed class DockingPaneEventArgs
    {
        /// <summary>
        /// DockingPaneEventArgs does not derive from System.EventArgs. Its field is null.
        /// </summary>
        protected internal static readonly DockingPaneEventArgs optionsHeader = default;
    }

    internal sealed class DockingPaneFactory
    {
        protected internal static readonly DockingPaneFactory optionsHeader = default;
    }

    internal sealed class DockingPaneHelper
    {
        /// <summary>
        /// The class is sealed, so protected internal reaches no further than the assembly. The
        /// value is null.
        /// </summary>
        protected internal static readonly DockingPaneHelper optionsHeader = default;
        /// <summary>
        /// This field has internal access, in contrast to the protected internal optionsHeader
        /// above, but the reach is the same in a sealed class. Its value is null.
        /// </summary>
        internal static readonly DockingPaneHelper valuesEnabled = default;
    }

    internal sealed class DockingPaneInfo
    {
        internal static readonly DockingPaneInfo optionsHeader = default;
    }

    internal sealed class DockingPaneLayout
    {
        internal static readonly DockingPaneLayout optionsHeader = default;
    }

    internal sealed class DockingPaneList
    {
        protected internal static readonly DockingPaneList optionsHeader = default;
    }

    internal sealed class DockingPaneLoader
    {
        protected internal static readonly DockingPaneLoader optionsHeader = default;
    }

    internal sealed class DockingPaneManager
    {
        /// <summary>
        /// The class has no methods and manages nothing. readonly keeps this field at the null set
        /// by its initializer.
        /// </summary>
        protected internal static readonly DockingPaneManager optionsHeader = default;
    }

    internal sealed class DockingPaneOptions
    {
        protected internal static readonly DockingPaneOptions optionsHeader = default;
    }

    internal sealed class DockingPaneProvider
    {
        internal static readonly DockingPaneProvider optionsHeader = default;
    }

    internal sealed class DockingPaneQueue
    {
        internal static readonly DockingPaneQueue optionsHeader = default;
    }

    internal sealed class DockingPaneResolver
    {
        internal static readonly DockingPaneResolver optionsHeader = default;
    }

    internal sealed class DockingPaneScope
    {
        internal static readonly DockingPaneScope optionsHeader = default;
    }

    internal sealed class DockingPaneService
    {
        protected internal static readonly DockingPaneService optionsHeader = default;
    }

    internal sealed class DockingPaneSet
    {
        protected internal static readonly DockingPaneSet optionsHeader = default;
        /// <summary>
        /// This is the second null field of DockingPaneSet and is independent of optionsHeader.
        /// Changing either initializer leaves the other untouched.
        /// </summary>
        internal static readonly DockingPaneSet valuesEnabled = default;
    }

    internal sealed class DockingPaneSettings
    {
        protected internal static readonly DockingPaneSettings optionsHeader = default;
    }

    internal sealed class DockingPaneSite
    {
        internal static readonly DockingPaneSite optionsHeader = default;
    }

    internal sealed class DockingPaneStack
    {
        protected internal static readonly DockingPaneStack optionsHeader = default;
    }

    internal sealed class DockingPaneStream
    {
        protected internal static readonly DockingPaneStream optionsHeader = default;
    }

    internal sealed class DockingPaneTree
    {
        protected internal static readonly DockingPaneTree optionsHeader = default;
        /// <summary>
        /// Like the other valuesEnabled fields, this one is null and readonly. Since
        /// DockingPaneTree declares no static constructor, its initializer is the only assignment.
        /// </summary>
        internal static readonly DockingPaneTree valuesEnabled = default;
    }

    internal sealed class DockingPaneType
    {
        /// <summary>
        /// DockingPaneType is this namespace's class, not System.Type.
        /// </summary>
        protected internal static readonly DockingPaneType optionsHeader = default;
    }
}
