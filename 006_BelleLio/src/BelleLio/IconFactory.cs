/*
 * Returns the runtime type handle of Angle, fixed at compile time.
 */
using TeltaZo;

namespace BelleLio
{
	internal sealed class IconFactory
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(Angle).TypeHandle;
		}
	}
}
