using System.Drawing;

namespace BelleLio
{
	internal sealed class NullBrush
	{
		/// <summary>
		/// Nothing assigns it, so every read gives null.
		/// </summary>
		internal static Brush Value;
	}
}
