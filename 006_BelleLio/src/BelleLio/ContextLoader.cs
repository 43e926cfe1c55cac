/*
 * Allocates a Color array whose elements all start as Color.Empty.
 */
namespace BelleLio
{
	internal sealed class ContextLoader
	{
		internal static System.Drawing.Color[] CreateArray(int length)
		{
			return new System.Drawing.Color[length];
		}
	}
}
