/*
 * Clears the caller's nullable CancellationToken in place, so HasValue becomes false.
 */
using System.Threading;

namespace BelleLio
{
	internal sealed class RegistrySerializer
	{
		internal static void Reset(ref CancellationToken? value)
		{
			value = null;
		}
	}
}
