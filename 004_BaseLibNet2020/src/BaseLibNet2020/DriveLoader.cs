/*
 * Three as-based downcasts that return null for null or mismatched input. A RepositoryItemSpinEdit
 * passes both repository helpers, since it derives from RepositoryItem, so the broader helper also
 * accepts any spin-edit item.
 */
namespace BaseLibNet2020
{
    internal sealed class DriveLoader
    {
        internal static DevExpress.XtraEditors.Repository.RepositoryItem NavigateCondition(object optionsHeader)
        {
			return optionsHeader as DevExpress.XtraEditors.Repository.RepositoryItem;
        }
    }

    internal sealed class DriveManager
    {
        internal static TeltaZo.Expander NavigateCondition(object optionsHeader)
        {
			return optionsHeader as TeltaZo.Expander;
        }
    }

    internal sealed class DriveToken
    {
        internal static DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit NavigateCondition(object optionsHeader)
        {
			return optionsHeader as DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit;
        }
    }
}
