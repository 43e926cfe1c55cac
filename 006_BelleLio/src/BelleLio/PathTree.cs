/*
 * Holds one shared MemoryStream reference, null until some code assigns it.
 */
namespace BelleLio
{
	internal sealed class PathTree
	{
		internal static System.IO.MemoryStream Value;
	}
}
