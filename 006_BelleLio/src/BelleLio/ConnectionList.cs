/*
 * Holds one shared Assembly reference, null until some code assigns it.
 */
using System.Reflection;

namespace BelleLio
{
	internal sealed class ConnectionList
	{
		internal static Assembly Value;
	}
}
