/*
 * Holds one shared string reference, null until some code assigns it.
 */
namespace BelleLio
{
	internal sealed class PaneInfo
	{
		internal static string Value;
	}
}
