/*
 * Holds one shared RecordReader at its type's default until assigned.
 */
namespace BelleLio
{
	internal sealed class OutlineList
	{
		internal static TeltaZo.RecordReader Value;
	}
}
