/*
 * Declares empty sealed holder classes for two families. Each has one self-typed static readonly
 * field that nothing assigns and that therefore reads as null. The designer class carries a second
 * such field. The manager class instead holds a mutable static dictionary from object to double
 * that starts null. Nothing here links the classes, and none has methods.
 */
using System.Collections.Generic;

namespace BaseLibNet2020
{
    /// <summary>
    /// Sealed, so the access modifiers on its field behave as plain internal whether or not
    /// protected is added.
    /// </summary>
    internal sealed class Addin
    {
        internal readonly static Addin optionsHeader;
    }

    internal sealed class AddinAttribute
    {
        internal readonly static AddinAttribute optionsHeader;
    }

    internal sealed class AddinCollection
    {
        protected internal readonly static AddinCollection optionsHeader;
    }

    internal sealed class AddinContext
    {
        internal readonly static AddinContext optionsHeader;
    }

    /// <summary>
    /// One of the few classes with two fields.
    /// </summary>
    internal sealed class AddinDesigner
    {
        protected internal readonly static AddinDesigner optionsHeader;
        /// <summary>
        /// The second self-typed field is also readonly and unset, so it is null like the first.
        /// </summary>
        internal readonly static AddinDesigner valuesEnabled;
    }

    internal sealed class AddinDictionary
    {
        internal readonly static AddinDictionary optionsHeader;
    }

    internal sealed class AddinEditor
    {
        internal readonly static AddinEditor optionsHeader;
    }

    internal sealed class AddinEventArgs
    {
        protected internal readonly static AddinEventArgs optionsHeader;
    }

    internal sealed class AddinFactory
    {
        internal readonly static AddinFactory optionsHeader;
    }

    internal sealed class AddinHelper
    {
        internal readonly static AddinHelper optionsHeader;
    }

    internal sealed class AddinInfo
    {
        protected internal readonly static AddinInfo optionsHeader;
    }

    internal sealed class AddinInvoker
    {
        internal readonly static AddinInvoker optionsHeader;
    }

    internal sealed class AddinLayout
    {
        internal readonly static AddinLayout optionsHeader;
    }

    internal sealed class AddinList
    {
        protected internal readonly static AddinList optionsHeader;
    }

    internal sealed class AddinLoader
    {
        internal readonly static AddinLoader optionsHeader;
    }

    internal sealed class AddinManager
    {
        /// <summary>
        /// Starts null and is not readonly, so the first user must create it. Keys are compared
        /// with their own Equals and GetHashCode. Two distinct objects of a type that does not
        /// override them therefore count as different keys, even with equal contents. A null key
        /// throws ArgumentNullException, and reading a missing key through the indexer throws
        /// KeyNotFoundException, whereas TryGetValue returns false.
        /// </summary>
        internal static System.Collections.Generic.Dictionary<object, double> optionsHeader;
    }

    internal sealed class AddinProvider
    {
        internal readonly static AddinProvider optionsHeader;
    }

    internal sealed class AddinQueue
    {
        internal readonly static AddinQueue optionsHeader;
    }

    internal sealed class AddinResolver
    {
        internal readonly static AddinResolver optionsHeader;
    }

    internal sealed class AddinSerializer
    {
        internal readonly static AddinSerializer optionsHeader;
    }

    internal sealed class AddinService
    {
        protected internal readonly static AddinService optionsHeader;
    }

    internal sealed class AddinSet
    {
        protected internal readonly static AddinSet optionsHeader;
    }

    internal sealed class AddinSettings
    {
        protected internal readonly static AddinSettings optionsHeader;
    }

    internal sealed class AddinTable
    {
        internal readonly static AddinTable optionsHeader;
    }

    internal sealed class AddinToken
    {
        protected internal readonly static AddinToken optionsHeader;
    }

    internal sealed class AddinTree
    {
        internal readonly static AddinTree optionsHeader;
    }

    internal sealed class AddinType
    {
        internal readonly static AddinType optionsHeader;
    }

    /// <summary>
    /// The second family starts here, with the same self-typed, always-null field pattern.
    /// </summary>
    internal sealed class Aspect
    {
        protected internal readonly static Aspect optionsHeader;
    }

    internal sealed class AspectAttribute
    {
        protected internal readonly static AspectAttribute optionsHeader;
    }

    internal sealed class AspectCollection
    {
        internal readonly static AspectCollection optionsHeader;
    }

    internal sealed class AspectContext
    {
        internal readonly static AspectContext optionsHeader;
    }

    internal sealed class AspectConverter
    {
        protected internal readonly static AspectConverter optionsHeader;
    }

    internal sealed class AspectDesigner
    {
        internal readonly static AspectDesigner optionsHeader;
    }
}
