#pragma warning disable CS1570
#pragma warning disable CS1591

namespace BaseLibNet2020
{
    internal sealed class ConnectionEditor
    {
        /// <summary>
        /// Being sealed, the class can have no subclass to use the protected half of protected
        /// internal, so in practice only code in this assembly can reach the field.
        /// </summary>
        protected internal static readonly ConnectionEditor optionsHeader = default(ConnectionEditor);
    }

    internal sealed class ConnectionEventArgs
    {
        /// <summary>
        /// default(ConnectionEventArgs) is null because the type is a class, and readonly blocks
        /// any later assignment outside a static initializer or static constructor of this class.
        /// Every reader therefore gets null and must test for it before use.
        /// </summary>
        internal static readonly ConnectionEventArgs optionsHeader = default(ConnectionEventArgs);
    }

    internal sealed class ConnectionFactory
    {
        internal static readonly ConnectionFactory optionsHeader = default(ConnectionFactory);
    }

    internal sealed class ConnectionHelper
    {
        internal static readonly ConnectionHelper optionsHeader = default(ConnectionHelper);
    }

    internal sealed class ConnectionInvoker
    {
        protected internal static readonly ConnectionInvoker optionsHeader = default(ConnectionInvoker);
    }

    internal sealed class ConnectionLayout
    {
        protected internal static readonly ConnectionLayout optionsHeader = default(ConnectionLayout);
    }

    internal sealed class ConnectionList
    {
        internal static readonly ConnectionList optionsHeader = default(ConnectionList);
    }

    internal sealed class ConnectionManager
    {
        /// <summary>
        /// The field is static, so there is one slot per type rather than per instance. An instance
        /// made through the implicit parameterless constructor adds nothing, because the class
        /// declares no instance state.
        /// </summary>
        internal static readonly ConnectionManager optionsHeader = default(ConnectionManager);
    }

    internal sealed class ConnectionOptions
    {
        protected internal static readonly ConnectionOptions optionsHeader = default(ConnectionOptions);
    }

    internal sealed class ConnectionQueue
    {
        internal static readonly ConnectionQueue optionsHeader = default(ConnectionQueue);
    }

    internal sealed class ConnectionResolver
    {
        internal static readonly ConnectionResolver optionsHeader = default(ConnectionResolver);
    }

    internal sealed class ConnectionScope
    {
        internal static readonly ConnectionScope optionsHeader = default(ConnectionScope);
    }

    internal sealed class ConnectionSerializer
    {
        internal static readonly ConnectionSerializer optionsHeader = default(ConnectionSerializer);
    }

    internal sealed class ConnectionService
    {
        internal static readonly ConnectionService optionsHeader = default(ConnectionService);
    }

    internal sealed class ConnectionSettings
    {
        internal static readonly ConnectionSettings optionsHeader = default(ConnectionSettings);
    }

    internal sealed class ConnectionStream
    {
        internal static readonly ConnectionStream optionsHeader = default(ConnectionStream);
    }

    internal sealed class ConnectionTable
    {
        internal static readonly ConnectionTable optionsHeader = default(ConnectionTable);
        /// <summary>
        /// valuesEnabled is a second, separate static field of the same type and is also null.
        /// Changing the initializer of one of the two fields leaves the other unchanged.
        /// </summary>
        protected internal static readonly ConnectionTable valuesEnabled = default(ConnectionTable);
    }

    internal sealed class ConnectionToken
    {
        internal static readonly ConnectionToken optionsHeader = default(ConnectionToken);
    }

    internal sealed class ConnectionTree
    {
        protected internal static readonly ConnectionTree optionsHeader = default(ConnectionTree);
    }

    internal sealed class ConnectionType
    {
        protected internal static readonly ConnectionType optionsHeader = default(ConnectionType);
    }
}
