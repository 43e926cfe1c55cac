/*
 * Returns the runtime type handle of System.Drawing.Point, fixed at compile time.
 */
using System.Drawing;

namespace BelleLio
{
	internal sealed class PointTypeHandle
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(Point).TypeHandle;
		}
	}
}
