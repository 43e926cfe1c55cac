/*
 * Allocates a char array of the given length, every slot '\0'.
 */
namespace BelleLio
{
	internal sealed class FunctionEventArgs
	{
		internal static char[] CreateArray(int length)
		{
			return new char[length];
		}
	}
}
