/*
 * Returns the runtime type handle of double, fixed at compile time.
 */
namespace BelleLio
{
	internal sealed class FileSet
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(double).TypeHandle;
		}
	}
}
