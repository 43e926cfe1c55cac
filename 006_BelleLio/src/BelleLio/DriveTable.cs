/*
 * Returns the handle of the open generic Nullable definition, not a constructed type.
 */
namespace BelleLio
{
	internal sealed class DriveTable
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(System.Nullable<>).TypeHandle;
		}
	}
}
