/*
 * Holds one shared object array reference, null until some code assigns it.
 */
namespace BelleLio
{
	internal sealed class AddinInvoker
	{
		internal static object[] Value;
	}
}
