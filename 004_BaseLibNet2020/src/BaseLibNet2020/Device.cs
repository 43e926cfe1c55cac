#pragma warning disable CS1570
#pragma warning disable CS1591

namespace BaseLibNet2020
{
    internal sealed class Device
    {
        /// <summary>
        /// The field is null, and readonly with no static constructor keeps it null for the whole
        /// run.
        /// </summary>
        protected internal static readonly Device optionsHeader = default(Device);
    }

    internal sealed class DeviceAttribute
    {
        /// <summary>
        /// DeviceAttribute does not derive from System.Attribute, so it cannot be used in attribute
        /// brackets.
        /// </summary>
        internal static readonly DeviceAttribute optionsHeader = default(DeviceAttribute);
    }

    internal sealed class DeviceCollection
    {
        protected internal static readonly DeviceCollection optionsHeader = default(DeviceCollection);
    }

    internal sealed class DeviceContext
    {
        internal static readonly DeviceContext optionsHeader = default(DeviceContext);
    }

    internal sealed class DeviceDesigner
    {
        protected internal static readonly DeviceDesigner optionsHeader = default(DeviceDesigner);
    }

    internal sealed class DeviceDictionary
    {
        internal static readonly DeviceDictionary optionsHeader = default(DeviceDictionary);
    }

    internal sealed class DeviceEditor
    {
        protected internal static readonly DeviceEditor optionsHeader = default(DeviceEditor);
    }

    internal sealed class DeviceEventArgs
    {
        internal static readonly DeviceEventArgs optionsHeader = default(DeviceEventArgs);
    }

    internal sealed class DeviceFactory
    {
        protected internal static readonly DeviceFactory optionsHeader = default(DeviceFactory);
    }

    internal sealed class DeviceHelper
    {
        /// <summary>
        /// Unlike the other fields in this file, this one is not readonly and is typed
        /// System.Reflection.MemberInfo rather than DeviceHelper. Any code in the assembly can
        /// assign it, and every caller shares the one static slot. It reads as null until such an
        /// assignment runs, so readers must check for null before calling members such as Name.
        /// </summary>
        internal static System.Reflection.MemberInfo optionsHeader = default(System.Reflection.MemberInfo);
    }

    internal sealed class DeviceInfo
    {
        internal static readonly DeviceInfo optionsHeader = default(DeviceInfo);
    }

    internal sealed class DeviceInvoker
    {
        protected internal static readonly DeviceInvoker optionsHeader = default(DeviceInvoker);
    }

    internal sealed class DeviceLoader
    {
        protected internal static readonly DeviceLoader optionsHeader = default(DeviceLoader);
    }

    internal sealed class DeviceManager
    {
        /// <summary>
        /// The class is sealed, so protected internal allows no access beyond the assembly. The
        /// value is null.
        /// </summary>
        protected internal static readonly DeviceManager optionsHeader = default(DeviceManager);
    }

    internal sealed class DeviceOptions
    {
        protected internal static readonly DeviceOptions optionsHeader = default(DeviceOptions);
    }

    internal sealed class DeviceProvider
    {
        internal static readonly DeviceProvider optionsHeader = default(DeviceProvider);
    }

    internal sealed class DeviceQueue
    {
        internal static readonly DeviceQueue optionsHeader = default(DeviceQueue);
    }

    internal sealed class DeviceResolver
    {
        protected internal static readonly DeviceResolver optionsHeader = default(DeviceResolver);
    }

    internal sealed class DeviceScope
    {
        protected internal static readonly DeviceScope optionsHeader = default(DeviceScope);
    }

    internal sealed class DeviceSerializer
    {
        /// <summary>
        /// The class has no members beyond this field and does no serialization. The field is null.
        /// </summary>
        internal static readonly DeviceSerializer optionsHeader = default(DeviceSerializer);
    }

    internal sealed class DeviceService
    {
        internal static readonly DeviceService optionsHeader = default(DeviceService);
    }

    internal sealed class DeviceSet
    {
        internal static readonly DeviceSet optionsHeader = default(DeviceSet);
    }

    internal sealed class DeviceSite
    {
        internal static readonly DeviceSite optionsHeader = default(DeviceSite);
    }

    internal sealed class DeviceToken
    {
        internal static readonly DeviceToken optionsHeader = default(DeviceToken);
    }

    internal sealed class DeviceTree
    {
        internal static readonly DeviceTree optionsHeader = default(DeviceTree);
    }

    internal sealed class DeviceType
    {
        /// <summary>
        /// The field's type is this namespace's DeviceType and not System.Type.
        /// </summary>
        protected internal static readonly DeviceType optionsHeader = default(DeviceType);
    }
}
