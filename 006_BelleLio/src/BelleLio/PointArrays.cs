/*
 * Allocates a Point array whose elements all start at (0, 0).
 */
using System.Drawing;

namespace BelleLio
{
	internal sealed class PointArrays
	{
		internal static Point[] CreateArray(int length)
		{
			return new Point[length];
		}
	}
}
