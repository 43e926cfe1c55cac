/*
 * Clears the caller's nullable char in place, so HasValue becomes false.
 */
namespace BelleLio
{
	internal sealed class ComponentDesigner
	{
		internal static void Reset(ref char? value)
		{
			value = null;
		}
	}
}
