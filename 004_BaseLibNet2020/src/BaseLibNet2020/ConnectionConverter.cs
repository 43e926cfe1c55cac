/*
 * Tries an object as TeltaZo.ColorEdit, giving null when it is another type.
 */
namespace BaseLibNet2020
{
	internal sealed class ConnectionConverter
	{
		internal static TeltaZo.ColorEdit NavigateCondition(object optionsHeader)
		{
			return optionsHeader as TeltaZo.ColorEdit;
		}
	}
}
