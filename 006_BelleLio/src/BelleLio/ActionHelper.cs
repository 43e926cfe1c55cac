/*
 * Returns the runtime type handle of the DynamicExtensions type through typeof.
 */
namespace BelleLio
{
	internal sealed class ActionHelper
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(EvlaBex.Elastic.DynamicExtensions).TypeHandle;
		}
	}
}
