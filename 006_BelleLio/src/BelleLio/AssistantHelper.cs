using System;
using System.Collections.Generic;

namespace BelleLio
{
	internal sealed class AssistantHelper
	{
		/// <summary>
		/// Static and shared; no set exists until one is assigned.
		/// </summary>
		internal static HashSet<Type> Value;
	}
}
