/*
 * Holds one shared predicate over long values, null until some code assigns it.
 */
using System;

namespace BelleLio
{
	internal sealed class PluginHelper
	{
		internal static Func<long, bool> Value;
	}
}
