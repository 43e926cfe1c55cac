/*
 * Returns the runtime type handle of the ISerializableAsValue interface.
 */
using TeltaZo;

namespace BelleLio
{
	internal sealed class SerializableAsValueInterfaceHandle
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(ISerializableAsValue).TypeHandle;
		}
	}
}
