/*
 * Holds one shared ExpandoObject reference, null until some code assigns it.
 */
using System.Dynamic;

namespace BelleLio
{
	internal sealed class ConnectionEditor
	{
		internal static ExpandoObject Value;
	}
}
