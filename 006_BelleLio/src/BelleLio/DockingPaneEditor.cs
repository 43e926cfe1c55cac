/*
 * Clears the caller's nullable TimeSpan in place, so HasValue becomes false.
 */
namespace BelleLio
{
	internal sealed class DockingPaneEditor
	{
		internal static void Reset(ref System.TimeSpan? value)
		{
			value = null;
		}
	}
}
