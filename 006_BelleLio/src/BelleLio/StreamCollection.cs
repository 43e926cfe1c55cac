/*
 * Holds one shared MemberInfo reference, null until some code assigns it.
 */
using System.Reflection;

namespace BelleLio
{
	internal sealed class StreamCollection
	{
		internal static MemberInfo Value;
	}
}
