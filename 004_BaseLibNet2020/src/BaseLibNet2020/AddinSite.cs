/*
 * Casts an object to GridColumn, throwing InvalidCastException for any other non-null type.
 */
using DevExpress.XtraGrid.Columns;

namespace BaseLibNet2020
{
	internal sealed class AddinSite
	{
		internal static GridColumn NavigateCondition(object optionsHeader)
		{
			return (GridColumn)optionsHeader;
		}
	}
}
