using System.Drawing;

namespace BelleLio
{
	internal sealed class NullPen
	{
		/// <summary>
		/// Nothing assigns it, so every read gives null.
		/// </summary>
		internal static Pen Value;
	}
}
