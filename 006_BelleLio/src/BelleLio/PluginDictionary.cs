/*
 * Overwrites the caller's Type list enumerator with its default, in place.
 */
using System;
using System.Collections.Generic;

namespace BelleLio
{
	internal sealed class PluginDictionary
	{
		internal static void Reset(ref List<Type>.Enumerator value)
		{
			value = default(List<Type>.Enumerator);
		}
	}
}
