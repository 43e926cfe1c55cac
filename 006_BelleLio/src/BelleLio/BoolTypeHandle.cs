/*
 * Returns the runtime type handle of bool, fixed at compile time.
 */
namespace BelleLio
{
	internal sealed class BoolTypeHandle
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(bool).TypeHandle;
		}
	}
}
