/*
 * Returns the runtime type handle of SqlConnection from System.Data.SqlClient.
 */
using System.Data.SqlClient;

namespace BelleLio
{
	internal sealed class AssistantConverter
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(SqlConnection).TypeHandle;
		}
	}
}
