/*
 * Returns the runtime type handle of int, fixed at compile time.
 */
namespace BelleLio
{
	internal sealed class AspectContext
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(int).TypeHandle;
		}
	}
}
