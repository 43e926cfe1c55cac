/*
 * Returns the runtime type handle of Guid, fixed at compile time.
 */
namespace BelleLio
{
	internal sealed class ViewSite
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(System.Guid).TypeHandle;
		}
	}
}
