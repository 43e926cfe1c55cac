/*
 * Tries an object as a DevExpress filtering OperandValue; derived instances pass, and anything
 * else gives null.
 */
using DevExpress.Data.Filtering;
using DevExpress.Utils;

namespace BaseLibNet2020
{
	internal sealed class AddinOptions
	{
		internal static OperandValue NavigateCondition(object optionsHeader)
		{
			return optionsHeader as OperandValue;
		}
	}
}
