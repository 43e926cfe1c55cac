/*
 * Returns the handle of the bool array type, not of bool.
 */
namespace BelleLio
{
	internal sealed class AssemblySettings
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(bool[]).TypeHandle;
		}
	}
}
