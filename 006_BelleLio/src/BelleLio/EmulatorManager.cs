/*
 * Holds one shared DbTransaction reference, null until some code assigns it.
 */
namespace BelleLio
{
	internal sealed class EmulatorManager
	{
		internal static System.Data.Common.DbTransaction Value;
	}
}
