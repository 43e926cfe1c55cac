/*
 * Holds one shared string array reference, null until some code assigns it.
 */
namespace BelleLio
{
	internal sealed class EmulatorEditor
	{
		internal static string[] Value;
	}
}
