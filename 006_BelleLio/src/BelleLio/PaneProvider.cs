/*
 * Overwrites the caller's string-to-Type dictionary enumerator with its default value, in place.
 */
using System;
using System.Collections.Generic;

namespace BelleLio
{
	internal sealed class PaneProvider
	{
		internal static void Reset(ref Dictionary<string, Type>.Enumerator value)
		{
			value = default(Dictionary<string, Type>.Enumerator);
		}
	}
}
