/*
 * Holds one shared DbCommand reference, null until some code assigns it.
 */
namespace BelleLio
{
	internal sealed class XmlFileSite
	{
		internal static System.Data.Common.DbCommand Value;
	}
}
