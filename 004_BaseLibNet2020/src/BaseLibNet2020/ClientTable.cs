/*
 * Tries an object as TeltaZo.ILocalizerPrefix, yielding null if the object does not implement it.
 */
namespace BaseLibNet2020
{
	internal sealed class ClientTable
	{
		internal static TeltaZo.ILocalizerPrefix NavigateCondition(object optionsHeader)
		{
			return optionsHeader as TeltaZo.ILocalizerPrefix;
		}
	}
}
