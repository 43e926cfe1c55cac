/*
 * Returns the runtime type handle of System.Drawing.Rectangle, fixed at compile time.
 */
using System.Drawing;

namespace BelleLio
{
	internal sealed class RectangleTypeHandle
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(Rectangle).TypeHandle;
		}
	}
}
