/*
 * Allocates a decimal array of the given length, every slot 0m.
 */
namespace BelleLio
{
	internal sealed class MemoryCollection
	{
		internal static decimal[] CreateArray(int length)
		{
			return new decimal[length];
		}
	}
}
