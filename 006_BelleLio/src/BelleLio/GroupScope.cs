/*
 * Allocates an int array; a negative length throws OverflowException.
 */
namespace BelleLio
{
	internal sealed class GroupScope
	{
		internal static int[] CreateArray(int length)
		{
			return new int[length];
		}
	}
}
