/*
 * Clears the caller's nullable int in place, so HasValue becomes false.
 */
namespace BelleLio
{
	internal sealed class PageSet
	{
		internal static void Reset(ref int? value)
		{
			value = null;
		}
	}
}
