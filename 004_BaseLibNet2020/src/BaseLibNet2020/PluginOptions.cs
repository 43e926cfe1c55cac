/*
 * Overrides the DevExpress NavBarLocalizer so that NavBarStringId values 0 to 3 take their text
 * from PartitionType.NavigateCondition with fixed keys, each id having its own key.
 */
using DevExpress.XtraNavBar;

namespace BaseLibNet2020
{
	internal class PluginOptions : NavBarLocalizer
	{
		public PluginOptions() : base()
		{
		}

		public override string GetLocalizedString(NavBarStringId id)
		{
			switch (id)
			{
			case (NavBarStringId)0:
				return PartitionType.NavigateCondition(17365);
			case (NavBarStringId)1:
				return PartitionType.NavigateCondition(17404);
			case (NavBarStringId)2:
				return PartitionType.NavigateCondition(17447);
			case (NavBarStringId)3:
				return PartitionType.NavigateCondition(17502);
			// Any other id gets the vendor default.
			default:
				return base.GetLocalizedString(id);
			}
		}
	}
}
