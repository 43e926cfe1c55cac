using System.Drawing;

namespace BelleLio
{
	internal sealed class NullImage
	{
		/// <summary>
		/// Nothing assigns it, so every read gives null.
		/// </summary>
		internal static Image Value;
	}
}
