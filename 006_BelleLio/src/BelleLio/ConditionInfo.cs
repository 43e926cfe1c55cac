/*
 * Holds one shared list of strings, null until some code assigns it.
 */
using System.Collections.Generic;

namespace BelleLio
{
	internal sealed class ConditionInfo
	{
		internal static List<string> Value;
	}
}
