#pragma warning disable CS1570
#pragma warning disable CS1591

namespace BaseLibNet2020
{
    /// <summary>
    /// Within namespace BaseLibNet2020, the bare name Dialog refers to this class before any
    /// same-named type imported by a using directive outside the namespace block.
    /// </summary>
    internal sealed class Dialog
    {
        internal static readonly Dialog optionsHeader = default(Dialog);
    }

    internal sealed class DialogAttribute
    {
        /// <summary>
        /// The class does not derive from System.Attribute, so it cannot be applied as an
        /// attribute. Its field is null.
        /// </summary>
        internal static readonly DialogAttribute optionsHeader = default(DialogAttribute);
    }

    internal sealed class DialogCollection
    {
        protected internal static readonly DialogCollection optionsHeader = default(DialogCollection);
    }

    internal sealed class DialogConverter
    {
        protected internal static readonly DialogConverter optionsHeader = default(DialogConverter);
    }

    internal sealed class DialogDesigner
    {
        internal static readonly DialogDesigner optionsHeader = default(DialogDesigner);
    }

    internal sealed class DialogDictionary
    {
        internal static readonly DialogDictionary optionsHeader = default(DialogDictionary);
    }

    internal sealed class DialogEditor
    {
        protected internal static readonly DialogEditor optionsHeader = default(DialogEditor);
    }

    internal sealed class DialogEventArgs
    {
        /// <summary>
        /// DialogEventArgs is not a System.EventArgs subclass. Its single static field is null.
        /// </summary>
        protected internal static readonly DialogEventArgs optionsHeader = default(DialogEventArgs);
    }

    internal sealed class DialogFactory
    {
        /// <summary>
        /// optionsHeader is the first of the two static fields in DialogFactory. The class has no
        /// methods, so nothing is ever created through it.
        /// </summary>
        protected internal static readonly DialogFactory optionsHeader = default(DialogFactory);
        /// <summary>
        /// This second field is stored separately from optionsHeader. Both are null, so a
        /// comparison with == between them is true.
        /// </summary>
        internal static readonly DialogFactory valuesEnabled = default(DialogFactory);
    }

    internal sealed class DialogHelper
    {
        internal static readonly DialogHelper optionsHeader = default(DialogHelper);
    }

    internal sealed class DialogInfo
    {
        internal static readonly DialogInfo optionsHeader = default(DialogInfo);
    }

    internal sealed class DialogInvoker
    {
        internal static readonly DialogInvoker optionsHeader = default(DialogInvoker);
    }

    internal sealed class DialogLayout
    {
        protected internal static readonly DialogLayout optionsHeader = default(DialogLayout);
    }

    internal sealed class DialogList
    {
        internal static readonly DialogList optionsHeader = default(DialogList);
    }

    internal sealed class DialogLoader
    {
        internal static readonly DialogLoader optionsHeader = default(DialogLoader);
    }

    internal sealed class DialogManager
    {
        internal static readonly DialogManager optionsHeader = default(DialogManager);
    }

    internal sealed class DialogOptions
    {
        /// <summary>
        /// The field holds no option values: it is a null reference of type DialogOptions.
        /// </summary>
        internal static readonly DialogOptions optionsHeader = default(DialogOptions);
    }

    internal sealed class DialogProvider
    {
        protected internal static readonly DialogProvider optionsHeader = default(DialogProvider);
    }

    internal sealed class DialogQueue
    {
        internal static readonly DialogQueue optionsHeader = default(DialogQueue);
    }

    internal sealed class DialogResolver
    {
        protected internal static readonly DialogResolver optionsHeader = default(DialogResolver);
    }

    internal sealed class DialogScope
    {
        protected internal static readonly DialogScope optionsHeader = default(DialogScope);
    }

    internal sealed class DialogSerializer
    {
        protected internal static readonly DialogSerializer optionsHeader = default(DialogSerializer);
    }

    internal sealed class DialogService
    {
        internal static readonly DialogService optionsHeader = default(DialogService);
    }

    internal sealed class DialogSettings
    {
        protected internal static readonly DialogSettings optionsHeader = default(DialogSettings);
    }

    internal sealed class DialogSite
    {
        protected internal static readonly DialogSite optionsHeader = default(DialogSite);
    }

    internal sealed class DialogStack
    {
        /// <summary>
        /// With the class sealed, protected internal gives the same access as internal. Reading the
        /// field yields null.
        /// </summary>
        protected internal static readonly DialogStack optionsHeader = default(DialogStack);
    }

    internal sealed class DialogTable
    {
        internal static readonly DialogTable optionsHeader = default(DialogTable);
    }

    internal sealed class DialogToken
    {
        internal static readonly DialogToken optionsHeader = default(DialogToken);
    }

    internal sealed class DialogTree
    {
        protected internal static readonly DialogTree optionsHeader = default(DialogTree);
    }

    internal sealed class DialogType
    {
        /// <summary>
        /// DialogType is this namespace's class, not System.Type.
        /// </summary>
        protected internal static readonly DialogType optionsHeader = default(DialogType);
    }
}
