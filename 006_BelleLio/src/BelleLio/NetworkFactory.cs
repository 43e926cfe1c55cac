/*
 * Holds one shared MethodInfo reference, null until some code assigns it.
 */
namespace BelleLio
{
	internal sealed class NetworkFactory
	{
		internal static System.Reflection.MethodInfo Value;
	}
}
