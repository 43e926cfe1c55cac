using TeltaZo;

namespace BelleLio
{
	internal sealed class SerializableInterfaceHandle
	{
		/// <summary>
		/// Returns the ISerializable handle from the TeltaZo namespace import.
		/// </summary>
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(ISerializable).TypeHandle;
		}
	}
}
