/*
 * Holds one shared TwoLong at its type's default until assigned.
 */
using TeltaZo;

namespace BelleLio
{
	internal sealed class OptionsSite
	{
		internal static TwoLong Value;
	}
}
