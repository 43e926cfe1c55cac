/*
 * Holds one shared SqlConnection reference, null until some code assigns it.
 */
using System.Data.SqlClient;

namespace BelleLio
{
	internal sealed class ClientDictionary
	{
		internal static SqlConnection Value;
	}
}
