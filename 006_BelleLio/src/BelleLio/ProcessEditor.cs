/*
 * Returns the runtime type handle of DBNull, fixed at compile time.
 */
namespace BelleLio
{
	internal sealed class ProcessEditor
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(System.DBNull).TypeHandle;
		}
	}
}
