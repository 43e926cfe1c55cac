/*
 * Tries an object as a DevExpress RepositoryItemTextEdit, returning null when it is not one,
 * including null input.
 */
using DevExpress.XtraEditors.Repository;

namespace BaseLibNet2020
{
	internal sealed class DatabaseSerializer
	{
		internal static RepositoryItemTextEdit NavigateCondition(object optionsHeader)
		{
			return optionsHeader as RepositoryItemTextEdit;
		}
	}
}
