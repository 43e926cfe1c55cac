/*
 * Holds one shared StreamWriter reference, null until some code assigns it.
 */
namespace BelleLio
{
	internal sealed class ViewStack
	{
		internal static System.IO.StreamWriter Value;
	}
}
