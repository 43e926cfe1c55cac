/*
 * Holds one shared PropertyInfo reference, null until some code assigns it.
 */
using System.Reflection;

namespace BelleLio
{
	internal sealed class WindowToken
	{
		internal static PropertyInfo Value;
	}
}
