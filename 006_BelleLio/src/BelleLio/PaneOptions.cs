/*
 * Holds one shared byte array reference, null until some code assigns it.
 */
namespace BelleLio
{
	internal sealed class PaneOptions
	{
		internal static byte[] Value;
	}
}
