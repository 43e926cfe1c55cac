/*
 * Allocates a double array of the given length, every slot 0.0.
 */
namespace BelleLio
{
	internal sealed class OutlineAttribute
	{
		internal static double[] CreateArray(int length)
		{
			return new double[length];
		}
	}
}
