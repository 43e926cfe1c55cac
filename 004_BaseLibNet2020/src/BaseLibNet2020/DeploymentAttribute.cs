/*
 * Tries an object as a DevExpress ImageComboBoxEdit editor, giving null when the object is not
 * one.
 */
using DevExpress.Data.Filtering;
using DevExpress.XtraEditors;

namespace BaseLibNet2020
{
	internal sealed class DeploymentAttribute
	{
		internal static ImageComboBoxEdit NavigateCondition(object optionsHeader)
		{
			return optionsHeader as ImageComboBoxEdit;
		}
	}
}
