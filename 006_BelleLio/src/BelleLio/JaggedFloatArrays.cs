/*
 * Allocates only the outer array; every inner float array slot starts null.
 */
namespace BelleLio
{
	internal sealed class JaggedFloatArrays
	{
		internal static float[][] CreateArray(int length)
		{
			return new float[length][];
		}
	}
}
