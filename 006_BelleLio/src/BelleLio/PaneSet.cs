/*
 * Returns the runtime type handle of the non-generic IDictionary interface.
 */
namespace BelleLio
{
	internal sealed class PaneSet
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(System.Collections.IDictionary).TypeHandle;
		}
	}
}
