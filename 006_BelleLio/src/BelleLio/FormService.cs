/*
 * Holds one shared FieldInfo array reference, null until some code assigns it.
 */
using System.Reflection;

namespace BelleLio
{
	internal sealed class FormService
	{
		internal static FieldInfo[] Value;
	}
}
