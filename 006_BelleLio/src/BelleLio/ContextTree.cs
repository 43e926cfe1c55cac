using System.Drawing;

namespace BelleLio
{
	internal sealed class ContextTree
	{
		/// <summary>
		/// Static and shared across the AppDomain; null until assigned.
		/// </summary>
		internal static Brush Value;
	}
}
