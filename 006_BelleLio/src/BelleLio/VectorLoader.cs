/*
 * Returns the runtime type handle of TimeSpan, fixed at compile time.
 */
namespace BelleLio
{
	internal sealed class VectorLoader
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(System.TimeSpan).TypeHandle;
		}
	}
}
