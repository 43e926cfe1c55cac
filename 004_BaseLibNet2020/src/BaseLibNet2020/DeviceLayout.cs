/*
 * Three of the helpers convert an object to a named interface or control type, and one reads an
 * array's length as nuint. The as-based pair return null on a mismatch, while the RibbonPageGroup
 * helper casts directly and throws InvalidCastException instead.
 */
using System;

namespace BaseLibNet2020
{
    internal sealed class DeviceLayout
    {
        internal static TeltaZo.Forms.IFormBase NavigateCondition(object optionsHeader)
        {
			return optionsHeader as TeltaZo.Forms.IFormBase;
        }
    }

    internal sealed class DeviceStack
    {
        internal static nuint NavigateCondition(System.Reflection.FieldInfo[] optionsHeader)
        {
            // A null array throws NullReferenceException rather than returning 0; an empty array
            // gives 0.
            return (nuint)(optionsHeader.Length);
        }
    }

    internal sealed class DeviceStream
    {
        internal static TeltaZo.IVisible NavigateCondition(object optionsHeader)
        {
			return optionsHeader as TeltaZo.IVisible;
        }
    }

    internal sealed class DeviceTable
    {
        internal static DevExpress.XtraBars.Ribbon.RibbonPageGroup NavigateCondition(object optionsHeader)
        {
			return (DevExpress.XtraBars.Ribbon.RibbonPageGroup)(optionsHeader);
        }
    }
}
