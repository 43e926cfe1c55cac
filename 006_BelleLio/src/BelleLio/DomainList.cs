/*
 * Holds one shared string-to-object dictionary, null until some code assigns it.
 */
using System.Collections.Generic;

namespace BelleLio
{
	internal sealed class DomainList
	{
		internal static Dictionary<string, object> Value;
	}
}
