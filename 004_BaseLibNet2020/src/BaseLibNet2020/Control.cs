#pragma warning disable CS1570
#pragma warning disable CS1591

namespace BaseLibNet2020
{
    /// <summary>
    /// Inside namespace BaseLibNet2020, the bare name Control resolves to this class ahead of any
    /// same-named type brought in by a using directive outside the namespace block. Code here that
    /// means another Control must fully qualify it.
    /// </summary>
    internal sealed class Control
    {
        /// <summary>
        /// Because the class is sealed, protected internal grants access only within this assembly.
        /// The value read is always null.
        /// </summary>
        protected internal static readonly Control optionsHeader = default(Control);
    }

    internal sealed class ControlCollection
    {
        /// <summary>
        /// Despite the class name, the field contains no elements. It is null, so enumerating it or
        /// reading its members throws NullReferenceException.
        /// </summary>
        internal static readonly ControlCollection optionsHeader = default(ControlCollection);
    }

    internal sealed class ControlContext
    {
        protected internal static readonly ControlContext optionsHeader = default(ControlContext);
    }

    internal sealed class ControlConverter
    {
        protected internal static readonly ControlConverter optionsHeader = default(ControlConverter);
    }

    internal sealed class ControlDesigner
    {
        protected internal static readonly ControlDesigner optionsHeader = default(ControlDesigner);
    }

    internal sealed class ControlDictionary
    {
        protected internal static readonly ControlDictionary optionsHeader = default(ControlDictionary);
    }

    internal sealed class ControlEditor
    {
        internal static readonly ControlEditor optionsHeader = default(ControlEditor);
    }

    internal sealed class ControlFactory
    {
        protected internal static readonly ControlFactory optionsHeader = default(ControlFactory);
    }

    internal sealed class ControlHelper
    {
        internal static readonly ControlHelper optionsHeader = default(ControlHelper);
    }

    internal sealed class ControlInfo
    {
        internal static readonly ControlInfo optionsHeader = default(ControlInfo);
    }

    internal sealed class ControlInvoker
    {
        /// <summary>
        /// readonly fixes the reference after type initialization. As the initializer produces
        /// null, no code outside this class's static constructor can make it point to an instance.
        /// </summary>
        protected internal static readonly ControlInvoker optionsHeader = default(ControlInvoker);
    }

    internal sealed class ControlLayout
    {
        protected internal static readonly ControlLayout optionsHeader = default(ControlLayout);
    }

    internal sealed class ControlList
    {
        internal static readonly ControlList optionsHeader = default(ControlList);
    }

    internal sealed class ControlLoader
    {
        internal static readonly ControlLoader optionsHeader = default(ControlLoader);
    }

    internal sealed class ControlOptions
    {
        internal static readonly ControlOptions optionsHeader = default(ControlOptions);
    }

    internal sealed class ControlProvider
    {
        internal static readonly ControlProvider optionsHeader = default(ControlProvider);
    }

    internal sealed class ControlQueue
    {
        protected internal static readonly ControlQueue optionsHeader = default(ControlQueue);
    }

    internal sealed class ControlResolver
    {
        internal static readonly ControlResolver optionsHeader = default(ControlResolver);
    }

    internal sealed class ControlScope
    {
        internal static readonly ControlScope optionsHeader = default(ControlScope);
    }

    internal sealed class ControlService
    {
        /// <summary>
        /// The static field is shared by the whole process, not per instance, and the only value it
        /// ever takes here is null.
        /// </summary>
        protected internal static readonly ControlService optionsHeader = default(ControlService);
    }

    internal sealed class ControlSet
    {
        protected internal static readonly ControlSet optionsHeader = default(ControlSet);
    }

    internal sealed class ControlSettings
    {
        internal static readonly ControlSettings optionsHeader = default(ControlSettings);
    }

    internal sealed class ControlSite
    {
        internal static readonly ControlSite optionsHeader = default(ControlSite);
    }

    internal sealed class ControlStack
    {
        protected internal static readonly ControlStack optionsHeader = default(ControlStack);
    }

    internal sealed class ControlStream
    {
        protected internal static readonly ControlStream optionsHeader = default(ControlStream);
    }

    internal sealed class ControlTable
    {
        protected internal static readonly ControlTable optionsHeader = default(ControlTable);
    }

    internal sealed class ControlToken
    {
        protected internal static readonly ControlToken optionsHeader = default(ControlToken);
    }

    internal sealed class ControlTree
    {
        internal static readonly ControlTree optionsHeader = default(ControlTree);
    }

    internal sealed class ControlType
    {
        /// <summary>
        /// The field is typed ControlType, which is this namespace's class and not System.Type.
        /// Passing it where a System.Type is expected does not compile.
        /// </summary>
        internal static readonly ControlType optionsHeader = default(ControlType);
    }
}
