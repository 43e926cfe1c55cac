/*
 * Allocates a zeroed long array; a negative length throws OverflowException.
 */
namespace BelleLio
{
	internal sealed class ActivatorOptions
	{
		internal static long[] CreateArray(int length)
		{
			return new long[length];
		}
	}
}
