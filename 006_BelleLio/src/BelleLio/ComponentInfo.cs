/*
 * Holds one shared TimeZoneInfo reference, null until some code assigns it.
 */
using System;

namespace BelleLio
{
	internal sealed class ComponentInfo
	{
		internal static TimeZoneInfo Value;
	}
}
