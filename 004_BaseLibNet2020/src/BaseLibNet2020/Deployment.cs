#pragma warning disable CS1570
#pragma warning disable CS1591

namespace BaseLibNet2020
{
    internal sealed class Deployment
    {
        /// <summary>
        /// The field is null. Because Deployment is sealed, the protected part of protected
        /// internal can never apply, so access is limited to this assembly.
        /// </summary>
        protected internal static readonly Deployment optionsHeader = default(Deployment);
    }

    internal sealed class DeploymentCollection
    {
        /// <summary>
        /// No elements are held: the field is a null reference of type DeploymentCollection, and
        /// the class has no add or get members.
        /// </summary>
        protected internal static readonly DeploymentCollection optionsHeader = default(DeploymentCollection);
    }

    internal sealed class DeploymentContext
    {
        internal static readonly DeploymentContext optionsHeader = default(DeploymentContext);
    }

    internal sealed class DeploymentConverter
    {
        internal static readonly DeploymentConverter optionsHeader = default(DeploymentConverter);
    }

    internal sealed class DeploymentDesigner
    {
        protected internal static readonly DeploymentDesigner optionsHeader = default(DeploymentDesigner);
    }

    internal sealed class DeploymentDictionary
    {
        protected internal static readonly DeploymentDictionary optionsHeader = default(DeploymentDictionary);
    }

    internal sealed class DeploymentEditor
    {
        internal static readonly DeploymentEditor optionsHeader = default(DeploymentEditor);
    }

    internal sealed class DeploymentEventArgs
    {
        /// <summary>
        /// The class does not inherit System.EventArgs. It is an ordinary sealed class, and its
        /// field is null.
        /// </summary>
        internal static readonly DeploymentEventArgs optionsHeader = default(DeploymentEventArgs);
    }

    internal sealed class DeploymentFactory
    {
        protected internal static readonly DeploymentFactory optionsHeader = default(DeploymentFactory);
    }

    internal sealed class DeploymentInfo
    {
        protected internal static readonly DeploymentInfo optionsHeader = default(DeploymentInfo);
    }

    internal sealed class DeploymentInvoker
    {
        internal static readonly DeploymentInvoker optionsHeader = default(DeploymentInvoker);
    }

    internal sealed class DeploymentLayout
    {
        protected internal static readonly DeploymentLayout optionsHeader = default(DeploymentLayout);
    }

    internal sealed class DeploymentList
    {
        protected internal static readonly DeploymentList optionsHeader = default(DeploymentList);
    }

    internal sealed class DeploymentLoader
    {
        internal static readonly DeploymentLoader optionsHeader = default(DeploymentLoader);
    }

    internal sealed class DeploymentManager
    {
        /// <summary>
        /// readonly means only a static initializer or static constructor in DeploymentManager
        /// could assign the field. The initializer assigns null and no static constructor exists,
        /// so null is the only value.
        /// </summary>
        protected internal static readonly DeploymentManager optionsHeader = default(DeploymentManager);
    }

    internal sealed class DeploymentOptions
    {
        protected internal static readonly DeploymentOptions optionsHeader = default(DeploymentOptions);
    }

    internal sealed class DeploymentProvider
    {
        internal static readonly DeploymentProvider optionsHeader = default(DeploymentProvider);
    }

    internal sealed class DeploymentQueue
    {
        internal static readonly DeploymentQueue optionsHeader = default(DeploymentQueue);
    }

    internal sealed class DeploymentResolver
    {
        protected internal static readonly DeploymentResolver optionsHeader = default(DeploymentResolver);
    }

    internal sealed class DeploymentScope
    {
        protected internal static readonly DeploymentScope optionsHeader = default(DeploymentScope);
    }

    internal sealed class DeploymentSerializer
    {
        /// <summary>
        /// The class has no methods and therefore performs no serialization. Its one field is null.
        /// </summary>
        protected internal static readonly DeploymentSerializer optionsHeader = default(DeploymentSerializer);
    }

    internal sealed class DeploymentService
    {
        internal static readonly DeploymentService optionsHeader = default(DeploymentService);
    }

    internal sealed class DeploymentSite
    {
        protected internal static readonly DeploymentSite optionsHeader = default(DeploymentSite);
    }

    internal sealed class DeploymentStack
    {
        protected internal static readonly DeploymentStack optionsHeader = default(DeploymentStack);
    }

    internal sealed class DeploymentStream
    {
        /// <summary>
        /// optionsHeader is the first of two static fields in this class. Each is separate, and
        /// each starts and stays null.
        /// </summary>
        protected internal static readonly DeploymentStream optionsHeader = default(DeploymentStream);
        /// <summary>
        /// valuesEnabled has internal rather than protected internal access. Because the class is
        /// sealed, both modifiers give the same reach, which is this assembly only.
        /// </summary>
        internal static readonly DeploymentStream valuesEnabled = default(DeploymentStream);
    }

    internal sealed class DeploymentToken
    {
        protected internal static readonly DeploymentToken optionsHeader = default(DeploymentToken);
    }

    internal sealed class DeploymentTree
    {
        internal static readonly DeploymentTree optionsHeader = default(DeploymentTree);
    }

    internal sealed class DeploymentType
    {
        /// <summary>
        /// DeploymentType is not System.Type, so the null held here cannot be used where a
        /// System.Type is required.
        /// </summary>
        protected internal static readonly DeploymentType optionsHeader = default(DeploymentType);
    }
}
