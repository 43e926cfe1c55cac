/*
 * Holds one shared DbCommandBuilder reference, null until some code assigns it.
 */
namespace BelleLio
{
	internal sealed class AssemblySite
	{
		internal static System.Data.Common.DbCommandBuilder Value;
	}
}
