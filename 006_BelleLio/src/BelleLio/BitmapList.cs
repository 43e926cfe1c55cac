/*
 * Holds one shared AutoExpiringObject at its type's default until assigned.
 */
using TeltaZo;

namespace BelleLio
{
	internal sealed class BitmapList
	{
		internal static AutoExpiringObject Value;
	}
}
