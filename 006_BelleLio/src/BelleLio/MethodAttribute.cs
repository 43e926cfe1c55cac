/*
 * Holds one shared DbConnection reference, null until some code assigns it.
 */
namespace BelleLio
{
	internal sealed class MethodAttribute
	{
		internal static System.Data.Common.DbConnection Value;
	}
}
