namespace BelleLio
{
	internal sealed class PluginService
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			// Returns the bool handle, the same value on every call.
			return typeof(bool).TypeHandle;
		}
	}
}
