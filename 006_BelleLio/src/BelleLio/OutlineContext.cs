/*
 * Resets the caller's Point in place to (0, 0).
 */
using System.Drawing;

namespace BelleLio
{
	internal sealed class OutlineContext
	{
		internal static void Reset(ref Point value)
		{
			value = default(Point);
		}
	}
}
