/*
 * Returns the runtime type handle of ParamsAttribute, fixed at compile time.
 */
using TeltaZo;

namespace BelleLio
{
	internal sealed class PluginTree
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(ParamsAttribute).TypeHandle;
		}
	}
}
