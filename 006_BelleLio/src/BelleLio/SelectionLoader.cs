/*
 * Holds one shared SerializeAttribute at its type's default until assigned.
 */
namespace BelleLio
{
	internal sealed class SelectionLoader
	{
		internal static TeltaZo.SerializeAttribute Value;
	}
}
