/*
 * Returns the runtime type handle of long, fixed at compile time.
 */
namespace BelleLio
{
	internal sealed class AspectSite
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(long).TypeHandle;
		}
	}
}
