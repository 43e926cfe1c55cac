/*
 * Holds one shared parameterless Action delegate, null until some code assigns it.
 */
namespace BelleLio
{
	internal sealed class NodeManager
	{
		internal static System.Action Value;
	}
}
