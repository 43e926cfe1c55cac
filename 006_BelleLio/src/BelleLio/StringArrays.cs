/*
 * Allocates a string array of the given length, every slot null.
 */
namespace BelleLio
{
	internal sealed class StringArrays
	{
		internal static string[] CreateArray(int length)
		{
			return new string[length];
		}
	}
}
