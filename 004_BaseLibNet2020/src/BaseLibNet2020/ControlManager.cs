/*
 * Allocates an int array of the given length, all zeros; negative lengths throw OverflowException.
 */
namespace BaseLibNet2020
{
	internal sealed class ControlManager
	{
		internal static int[] NavigateCondition(int optionsHeader)
		{
			return new int[optionsHeader];
		}
	}
}
