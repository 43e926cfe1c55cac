/*
 * Returns the runtime type handle of float, fixed at compile time.
 */
namespace BelleLio
{
	internal sealed class AddinEditor
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(float).TypeHandle;
		}
	}
}
