/*
 * Allocates a bool array of the given length, every slot false.
 */
namespace BelleLio
{
	internal sealed class EmulatorEventArgs
	{
		internal static bool[] CreateArray(int length)
		{
			return new bool[length];
		}
	}
}
