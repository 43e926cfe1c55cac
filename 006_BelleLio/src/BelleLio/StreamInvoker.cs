/*
 * Holds one shared ParameterModifier array, null until some code assigns it.
 */
using System.Reflection;

namespace BelleLio
{
	internal sealed class StreamInvoker
	{
		internal static ParameterModifier[] Value;
	}
}
