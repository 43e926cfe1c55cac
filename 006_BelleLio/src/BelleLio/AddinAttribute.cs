/*
 * Allocates an object array of the given length, every slot null.
 */
namespace BelleLio
{
	internal sealed class AddinAttribute
	{
		internal static object[] CreateArray(int length)
		{
			return new object[length];
		}
	}
}
