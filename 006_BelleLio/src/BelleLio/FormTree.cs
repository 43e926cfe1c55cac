/*
 * Resets the caller's Rectangle in place, zeroing X, Y, Width and Height.
 */
using System.Drawing;

namespace BelleLio
{
	internal sealed class FormTree
	{
		internal static void Reset(ref Rectangle value)
		{
			value = default(Rectangle);
		}
	}
}
