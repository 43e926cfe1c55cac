/*
 * Holds one shared TwoInteger at its type's default until assigned.
 */
using TeltaZo;

namespace BelleLio
{
	internal sealed class ReferenceQueue
	{
		internal static TwoInteger Value;
	}
}
