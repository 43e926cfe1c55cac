/*
 * Returns the runtime type handle of object, fixed at compile time.
 */
namespace BelleLio
{
	internal sealed class ObjectTypeHandle
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(object).TypeHandle;
		}
	}
}
