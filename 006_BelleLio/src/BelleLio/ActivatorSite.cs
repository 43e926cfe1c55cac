/*
 * Clears the caller's nullable bool in place, so HasValue becomes false.
 */
namespace BelleLio
{
	internal sealed class ActivatorSite
	{
		internal static void Reset(ref bool? value)
		{
			value = null;
		}
	}
}
