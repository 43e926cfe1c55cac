/*
 * Tries an object as TeltaZo.LabelControl, returning null on a mismatch or null input.
 */
namespace BaseLibNet2020
{
	internal sealed class ConfigList
	{
		internal static TeltaZo.LabelControl NavigateCondition(object optionsHeader)
		{
			return optionsHeader as TeltaZo.LabelControl;
		}
	}
}
