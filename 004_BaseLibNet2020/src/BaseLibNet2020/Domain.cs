#pragma warning disable CS1570
#pragma warning disable CS1591

namespace BaseLibNet2020
{
    internal sealed class DomainAttribute
    {
        /// <summary>
        /// DomainAttribute does not derive from System.Attribute, so it cannot be applied as an
        /// attribute. The field is null.
        /// </summary>
        protected internal static readonly DomainAttribute optionsHeader=default;
    }

    internal sealed class DomainCollection
    {
        /// <summary>
        /// optionsHeader and valuesEnabled on the next line are separate static slots of the same
        /// type. Both are null.
        /// </summary>
        protected internal static readonly DomainCollection    optionsHeader=default;
        internal static readonly           DomainCollection    valuesEnabled=default;
    }

    internal sealed class DomainContext
    {
        protected internal static readonly DomainContext optionsHeader = default;
    }

    internal sealed class DomainConverter
    {
        internal static readonly DomainConverter optionsHeader = default;
    }

    internal sealed class DomainDesigner
    {
        protected internal static readonly DomainDesigner optionsHeader = default;
    }

    internal sealed class DomainDictionary
    {
        /// <summary>
        /// There is no initializer, yet a static reference field still starts as null. The result
        /// is the same as writing = default, and readonly then prevents any assignment outside a
        /// static constructor of DomainDictionary.
        /// </summary>
        protected internal static  readonly DomainDictionary    optionsHeader;
    }

    internal sealed class DomainEditor
    {
        protected internal static readonly DomainEditor optionsHeader = default;
    }

    internal sealed class DomainEventArgs
    {
        /// <summary>
        /// DomainEventArgs is not derived from System.EventArgs. Its field is null.
        /// </summary>
        internal static readonly DomainEventArgs optionsHeader = default;
    }

    internal sealed class DomainFactory
    {
        internal static readonly DomainFactory optionsHeader = default;
    }

    internal sealed class DomainHelper
    {
        protected internal static readonly DomainHelper optionsHeader = default;
    }

    internal sealed class DomainInvoker
    {
        protected internal static readonly DomainInvoker optionsHeader = default;
    }

    internal sealed class DomainList
    {
        internal static readonly DomainList optionsHeader = default;
    }

    internal sealed class DomainLoader
    {
        protected internal static readonly DomainLoader optionsHeader = default;
    }

    internal sealed class DomainManager
    {
        internal static readonly DomainManager optionsHeader = default;
    }

    internal sealed class DomainOptions
    {
        protected internal static readonly DomainOptions optionsHeader = default;
    }

    internal sealed class DomainProvider
    {
        protected internal static readonly DomainProvider optionsHeader = default;
    }

    internal sealed class DomainQueue
    {
        /// <summary>
        /// As with DomainDictionary, the missing initializer leaves this static readonly field at
        /// null for good, because the class declares no static constructor.
        /// </summary>
        protected internal static  readonly DomainQueue    optionsHeader;
    }

    internal sealed class DomainScope
    {
        internal static readonly DomainScope optionsHeader = default;
    }

    internal sealed class DomainSerializer
    {
        protected internal static readonly DomainSerializer optionsHeader = default;
    }

    internal sealed class DomainService
    {
        protected internal static readonly DomainService optionsHeader = default;
    }

    internal sealed class DomainSettings
    {
        protected internal static readonly DomainSettings optionsHeader = default;
    }

    internal  sealed class DomainSite
    {
        protected internal static readonly DomainSite optionsHeader = default;
    }

    internal sealed class DomainStack
    {
        /// <summary>
        /// This field is not readonly and is typed System.Reflection.Emit.DynamicMethod rather than
        /// DomainStack, so any code in the assembly can store a method here. It is one slot shared
        /// by the whole process, and it reads as null until something assigns it. Callers must
        /// check for null before calling CreateDelegate or Invoke on it.
        /// </summary>
        internal static  System.Reflection.Emit.DynamicMethod        optionsHeader=default;
    }

    internal  sealed class DomainStream
    {
        internal  static  readonly DomainStream  optionsHeader=default;
    }

    internal  sealed class DomainTable
    {
        /// <summary>
        /// With the class sealed, protected internal gives the same reach as internal. The field is
        /// null.
        /// </summary>
        protected internal static  readonly  DomainTable  optionsHeader =default;
    }

    internal  sealed class DomainToken
    {
        protected internal  static  readonly DomainToken  optionsHeader = default;
    }

    internal  sealed class DomainTree
    {
        /// <summary>
        /// The field is null and readonly. The class declares no method that could build a tree.
        /// </summary>
        protected internal  static  readonly DomainTree  optionsHeader = default;
    }
}
