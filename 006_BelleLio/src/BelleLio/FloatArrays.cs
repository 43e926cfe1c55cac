/*
 * Allocates a float array of the given length, every slot 0.
 */
namespace BelleLio
{
	internal sealed class FloatArrays
	{
		internal static float[] CreateArray(int length)
		{
			return new float[length];
		}
	}
}
