/*
 * Resets the caller's SpinWait in place, so its Count returns to zero.
 */
using System.Threading;

namespace BelleLio
{
	internal sealed class DiskList
	{
		internal static void Reset(ref SpinWait value)
		{
			value = default(SpinWait);
		}
	}
}
