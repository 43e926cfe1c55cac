/*
 * Overwrites the caller's string-to-object dictionary enumerator with its default, in place.
 */
using System.Collections.Generic;

namespace BelleLio
{
	internal sealed class ControlSite
	{
		internal static void Reset(ref Dictionary<string, object>.Enumerator value)
		{
			value = default(Dictionary<string, object>.Enumerator);
		}
	}
}
