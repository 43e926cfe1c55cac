/*
 * Allocates a byte array; a negative length throws OverflowException.
 */
namespace BelleLio
{
	internal sealed class ToolbarService
	{
		internal static byte[] CreateArray(int length)
		{
			return new byte[length];
		}
	}
}
