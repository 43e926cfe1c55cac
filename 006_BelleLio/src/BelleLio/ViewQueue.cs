/*
 * Overwrites the caller's IDisposable list enumerator with its default, in place.
 */
using System;
using System.Collections.Generic;

namespace BelleLio
{
	internal sealed class ViewQueue
	{
		internal static void Reset(ref List<IDisposable>.Enumerator value)
		{
			value = default(List<IDisposable>.Enumerator);
		}
	}
}
