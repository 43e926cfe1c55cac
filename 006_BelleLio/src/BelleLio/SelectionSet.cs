/*
 * Resets the caller's TimeSpan in place to TimeSpan.Zero.
 */
using System;

namespace BelleLio
{
	internal sealed class SelectionSet
	{
		internal static void Reset(ref TimeSpan value)
		{
			value = default(TimeSpan);
		}
	}
}
