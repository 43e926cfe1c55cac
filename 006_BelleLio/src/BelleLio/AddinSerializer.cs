/*
 * Holds one shared System.Type reference, null until some code assigns it.
 */
namespace BelleLio
{
	internal sealed class AddinSerializer
	{
		internal static System.Type Value;
	}
}
