/*
 * Returns the runtime type handle of short, fixed at compile time.
 */
namespace BelleLio
{
	internal sealed class ProjectDictionary
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(short).TypeHandle;
		}
	}
}
