/*
 * Returns the runtime type handle of string, fixed at compile time.
 */
namespace BelleLio
{
	internal sealed class PluginLoader
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(string).TypeHandle;
		}
	}
}
