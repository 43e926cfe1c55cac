using System;
using System.Collections.Generic;

namespace BelleLio
{
	internal sealed class NullTypeSet
	{
		/// <summary>
		/// Nothing assigns it, so every read gives null.
		/// </summary>
		internal static HashSet<Type> Value;
	}
}
