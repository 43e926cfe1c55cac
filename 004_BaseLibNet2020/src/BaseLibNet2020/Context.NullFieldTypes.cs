#pragma warning disable CS1570
#pragma warning disable CS1591

namespace BaseLibNet2020
{
    internal sealed class ContextAttribute
    {
        /// <summary>
        /// ContextAttribute does not derive from System.Attribute, so it cannot be applied with
        /// square-bracket attribute syntax. It is used only as an ordinary class, and its field is
        /// null.
        /// </summary>
        protected internal static readonly ContextAttribute optionsHeader = default(ContextAttribute);
    }

    internal sealed class ContextCollection
    {
        internal static readonly ContextCollection optionsHeader = default(ContextCollection);
    }

    /// <summary>
    /// The field's type is the enclosing class itself. Since the value is null, code such as
    /// ContextContext.optionsHeader.ToString() throws NullReferenceException rather than returning
    /// text.
    /// </summary>
    internal sealed class ContextContext
    {
        internal static readonly ContextContext optionsHeader = default(ContextContext);
    }

    internal sealed class ContextConverter
    {
        internal static readonly ContextConverter optionsHeader = default(ContextConverter);
    }

    internal sealed class ContextDesigner
    {
        internal static readonly ContextDesigner optionsHeader = default(ContextDesigner);
    }

    internal sealed class ContextDictionary
    {
        protected internal static readonly ContextDictionary optionsHeader = default(ContextDictionary);
    }

    internal sealed class ContextEventArgs
    {
        /// <summary>
        /// Even though the class is named EventArgs, it does not derive from System.EventArgs. Its
        /// single field still returns null to every caller in the assembly.
        /// </summary>
        internal static readonly ContextEventArgs optionsHeader = default(ContextEventArgs);
    }

    internal sealed class ContextFactory
    {
        protected internal static readonly ContextFactory optionsHeader = default(ContextFactory);
    }

    internal sealed class ContextHelper
    {
        protected internal static readonly ContextHelper optionsHeader = default(ContextHelper);
    }

    internal sealed class ContextInfo
    {
        internal static readonly ContextInfo optionsHeader = default(ContextInfo);
    }

    internal sealed class ContextInvoker
    {
        internal static readonly ContextInvoker optionsHeader = default(ContextInvoker);
    }

    internal sealed class ContextLayout
    {
        protected internal static readonly ContextLayout optionsHeader = default(ContextLayout);
    }

    internal sealed class ContextLoader
    {
        protected internal static readonly ContextLoader optionsHeader = default(ContextLoader);
    }

    internal sealed class ContextManager
    {
        /// <summary>
        /// protected internal inside a sealed class gives the same reach as internal, because the
        /// class can never be a base class.
        /// </summary>
        protected internal static readonly ContextManager optionsHeader = default(ContextManager);
    }

    internal sealed class ContextOptions
    {
        protected internal static readonly ContextOptions optionsHeader = default(ContextOptions);
        /// <summary>
        /// This second static field, valuesEnabled, is independent of optionsHeader. Both start and
        /// stay null, so a test such as ReferenceEquals(valuesEnabled, optionsHeader) evaluates to
        /// true.
        /// </summary>
        internal static readonly ContextOptions valuesEnabled = default(ContextOptions);
    }

    internal sealed class ContextProvider
    {
        protected internal static readonly ContextProvider optionsHeader = default(ContextProvider);
    }

    internal sealed class ContextQueue
    {
        protected internal static readonly ContextQueue optionsHeader = default(ContextQueue);
    }

    internal sealed class ContextResolver
    {
        protected internal static readonly ContextResolver optionsHeader = default(ContextResolver);
    }

    internal sealed class ContextScope
    {
        protected internal static readonly ContextScope optionsHeader = default(ContextScope);
    }

    internal sealed class ContextService
    {
        protected internal static readonly ContextService optionsHeader = default(ContextService);
    }

    internal sealed class ContextSet
    {
        internal static readonly ContextSet optionsHeader = default(ContextSet);
    }

    internal sealed class ContextSettings
    {
        protected internal static readonly ContextSettings optionsHeader = default(ContextSettings);
    }

    internal sealed class ContextSite
    {
        internal static readonly ContextSite optionsHeader = default(ContextSite);
    }

    internal sealed class ContextStack
    {
        /// <summary>
        /// The field holds no stack: it is a null reference of type ContextStack, and nothing in
        /// the class creates an instance.
        /// </summary>
        internal static readonly ContextStack optionsHeader = default(ContextStack);
    }

    internal sealed class ContextStream
    {
        internal static readonly ContextStream optionsHeader = default(ContextStream);
    }

    internal sealed class ContextTable
    {
        protected internal static readonly ContextTable optionsHeader = default(ContextTable);
    }

    internal sealed class ContextToken
    {
        protected internal static readonly ContextToken optionsHeader = default(ContextToken);
    }

    internal sealed class ContextTree
    {
        protected internal static readonly ContextTree optionsHeader = default(ContextTree);
    }

    internal sealed class ContextType
    {
        /// <summary>
        /// No static constructor is declared, so the initializer is the only place this value is
        /// set, and it sets null.
        /// </summary>
        internal static readonly ContextType optionsHeader = default(ContextType);
    }
}
