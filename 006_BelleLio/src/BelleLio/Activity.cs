/*
 * Holds one shared RecordInterface at its type's default until assigned.
 */
using TeltaZo;

namespace BelleLio
{
	internal sealed class Activity
	{
		internal static RecordInterface Value;
	}
}
