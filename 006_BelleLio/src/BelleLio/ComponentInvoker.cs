/*
 * Holds one shared IWebProxy reference, null until some code assigns it.
 */
namespace BelleLio
{
	internal sealed class ComponentInvoker
	{
		internal static System.Net.IWebProxy Value;
	}
}
