/*
 * Casts an object to DevExpress BaseEdit, so any editor deriving from it passes; other types throw
 * InvalidCastException.
 */
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Drawing;

namespace BaseLibNet2020
{
	internal sealed class ClientList
	{
		internal static BaseEdit NavigateCondition(object optionsHeader)
		{
			return (BaseEdit)optionsHeader;
		}
	}
}
