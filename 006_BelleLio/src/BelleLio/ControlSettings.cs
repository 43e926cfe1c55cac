/*
 * Returns the runtime type handle of ParamAttribute, fixed at compile time.
 */
using TeltaZo;

namespace BelleLio
{
	internal sealed class ControlSettings
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(ParamAttribute).TypeHandle;
		}
	}
}
