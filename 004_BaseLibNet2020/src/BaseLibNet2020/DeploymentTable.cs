/*
 * One helper downcasts an object with as and returns null on a mismatch; the other resets a
 * caller's Point through ref to (0, 0).
 */
namespace BaseLibNet2020
{
    internal sealed class DeploymentTable
    {
        internal static TeltaZo.LinkLabelControl NavigateCondition(object optionsHeader)
        {
			return optionsHeader as TeltaZo.LinkLabelControl;
        }
    }

    internal sealed class DeviceConverter
    {
        internal static void NavigateCondition(ref System.Drawing.Point optionsHeader)
        {
            optionsHeader = default;
        }
    }
}
