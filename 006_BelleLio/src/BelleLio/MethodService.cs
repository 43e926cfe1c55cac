/*
 * Returns the handle of the byte array type, not of byte.
 */
namespace BelleLio
{
	internal sealed class MethodService
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(byte[]).TypeHandle;
		}
	}
}
