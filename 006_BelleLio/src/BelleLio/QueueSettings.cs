/*
 * Overwrites the caller's enumerator over a Type-to-string dictionary's keys with its default, in
 * place.
 */
using System;
using System.Collections.Generic;

namespace BelleLio
{
	internal sealed class QueueSettings
	{
		internal static void Reset(ref Dictionary<Type, string>.KeyCollection.Enumerator value)
		{
			value = default(Dictionary<Type, string>.KeyCollection.Enumerator);
		}
	}
}
