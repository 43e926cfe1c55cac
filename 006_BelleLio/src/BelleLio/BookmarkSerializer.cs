using System.Drawing;

namespace BelleLio
{
	internal sealed class BookmarkSerializer
	{
		/// <summary>
		/// Static and shared across the AppDomain; null until assigned.
		/// </summary>
		internal static Pen Value;
	}
}
