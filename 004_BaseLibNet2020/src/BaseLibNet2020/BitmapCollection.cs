/*
 * Casts an object to a DevExpress FunctionOperator, throwing InvalidCastException for other
 * non-null types.
 */
using DevExpress.Data.Filtering;

namespace BaseLibNet2020
{
	internal sealed class BitmapCollection
	{
		internal static FunctionOperator NavigateCondition(object optionsHeader)
		{
			return (FunctionOperator)optionsHeader;
		}
	}
}
