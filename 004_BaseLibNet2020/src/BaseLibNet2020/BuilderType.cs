/*
 * Tries an object as a DevExpress GroupOperator, returning null on a mismatch.
 */
using DevExpress.Data.Filtering;

namespace BaseLibNet2020
{
	internal sealed class BuilderType
	{
		internal static GroupOperator NavigateCondition(object optionsHeader)
		{
			return optionsHeader as GroupOperator;
		}
	}
}
