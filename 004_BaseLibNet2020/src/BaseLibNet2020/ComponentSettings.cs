/*
 * Tries an object as a Windows Forms TextBox, giving null when it is not one.
 */
using System.Windows.Forms;
using DevExpress.Data.Filtering;

namespace BaseLibNet2020
{
	internal sealed class ComponentSettings
	{
		internal static TextBox NavigateCondition(object optionsHeader)
		{
			return optionsHeader as TextBox;
		}
	}
}
