/*
 * Returns the runtime type handle of byte, fixed at compile time.
 */
namespace BelleLio
{
	internal sealed class EmulatorToken
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(byte).TypeHandle;
		}
	}
}
