/*
 * Returns the runtime type handle of System.Drawing.Color, fixed at compile time.
 */
using System.Drawing;

namespace BelleLio
{
	internal sealed class WindowFactory
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(Color).TypeHandle;
		}
	}
}
