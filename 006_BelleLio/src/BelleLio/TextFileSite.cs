/*
 * Returns the runtime type handle of the IDeepCopy interface.
 */
using TeltaZo;

namespace BelleLio
{
	internal sealed class TextFileSite
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(IDeepCopy).TypeHandle;
		}
	}
}
