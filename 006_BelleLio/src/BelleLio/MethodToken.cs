using System.Drawing;

namespace BelleLio
{
	internal sealed class MethodToken
	{
		/// <summary>
		/// Static and shared across the AppDomain; null until assigned.
		/// </summary>
		internal static Image Value;
	}
}
