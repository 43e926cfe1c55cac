/*
 * Tries an object as a Windows Forms Form, giving null when it is not one.
 */
using System.Windows.Forms;
using DevExpress.Data.Filtering;

namespace BaseLibNet2020
{
	internal sealed class BitmapDesigner
	{
		internal static Form NavigateCondition(object optionsHeader)
		{
			return optionsHeader as Form;
		}
	}
}
