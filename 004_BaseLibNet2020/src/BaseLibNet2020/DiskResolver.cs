/*
 * Both helpers cast directly, so a wrong input type throws InvalidCastException while null comes
 * back as null. One yields a DevExpress GroupOperator, the other a WMI ManagementObject.
 */
namespace BaseLibNet2020
{
    internal sealed class DiskResolver
    {
        internal static DevExpress.Data.Filtering.GroupOperator NavigateCondition(object optionsHeader)
        {
			return (DevExpress.Data.Filtering.GroupOperator)optionsHeader;
        }
    }

    internal sealed class DomainResolver
    {
        internal static System.Management.ManagementObject NavigateCondition(object optionsHeader)
        {
			return (System.Management.ManagementObject)optionsHeader;
        }
    }
}
