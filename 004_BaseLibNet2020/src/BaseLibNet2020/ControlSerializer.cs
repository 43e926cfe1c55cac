/*
 * Allocates a string array of the given length with every slot null; a negative length throws
 * OverflowException.
 */
using DevExpress.Data.Filtering;
using DevExpress.Utils;

namespace BaseLibNet2020
{
	internal sealed class ControlSerializer
	{
		internal static string[] NavigateCondition(int optionsHeader)
		{
			return new string[optionsHeader];
		}
	}
}
