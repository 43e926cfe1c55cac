/*
 * Resets the caller's decimal in place to 0m.
 */
namespace BelleLio
{
	internal sealed class ResourceContext
	{
		internal static void Reset(ref decimal value)
		{
			value = default(decimal);
		}
	}
}
