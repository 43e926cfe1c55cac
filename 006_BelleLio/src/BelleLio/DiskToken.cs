/*
 * Holds one shared DataTable reference, null until some code assigns it.
 */
using System.Data;

namespace BelleLio
{
	internal sealed class DiskToken
	{
		internal static DataTable Value;
	}
}
