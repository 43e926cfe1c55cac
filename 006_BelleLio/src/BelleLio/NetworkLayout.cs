/*
 * Returns the runtime type handle of decimal, fixed at compile time.
 */
namespace BelleLio
{
	internal sealed class NetworkLayout
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(decimal).TypeHandle;
		}
	}
}
