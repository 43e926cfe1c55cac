/*
 * Casts an object to DevExpress OperandProperty; other non-null types throw InvalidCastException.
 */
using DevExpress.Data.Filtering;

namespace BaseLibNet2020
{
	internal sealed class ConnectionLoader
	{
		internal static OperandProperty NavigateCondition(object optionsHeader)
		{
			return (OperandProperty)optionsHeader;
		}
	}
}
