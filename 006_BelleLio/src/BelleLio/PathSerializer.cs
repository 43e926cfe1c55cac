/*
 * Holds one shared Transaction at its type's default until assigned.
 */
using TeltaZo;

namespace BelleLio
{
	internal sealed class PathSerializer
	{
		internal static Transaction Value;
	}
}
