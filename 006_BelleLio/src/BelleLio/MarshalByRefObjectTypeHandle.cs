/*
 * Returns the runtime type handle of MarshalByRefObject, fixed at compile time.
 */
namespace BelleLio
{
	internal sealed class MarshalByRefObjectTypeHandle
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(System.MarshalByRefObject).TypeHandle;
		}
	}
}
