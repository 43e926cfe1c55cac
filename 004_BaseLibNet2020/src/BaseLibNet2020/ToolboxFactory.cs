/*
 * Overrides DevExpress GridLocalizer text for grid strings. Each listed GridStringId passes a
 * fixed integer key to PartitionType.NavigateCondition and returns the result. The cases appear in
 * no numeric order, which does not matter because a switch matches by value. Unlisted ids go to
 * FunctionOptions.NavigateCondition together with this localizer instance. Some keys also appear
 * in BuilderEventArgs, such as 11755, 13901 and 14300, so those strings come from identical calls.
 */
using DevExpress.XtraGrid.Localization;

namespace BaseLibNet2020
{
	/// <summary>
	/// Subclasses the DevExpress grid localizer; the grid asks GetLocalizedString for each
	/// GridStringId whose text it needs.
	/// </summary>
	internal class ToolboxFactory : GridLocalizer
	{
		public ToolboxFactory() : base()
		{
		}

		/// <summary>
		/// Maps id to text in one stateless switch. Equal keys mean equal arguments; for example,
		/// ids 92, 5 and 100 all pass 17115.
		/// </summary>
		public override string GetLocalizedString(GridStringId id)
		{
			switch (id)
			{
			case (GridStringId)79:
				return PartitionType.NavigateCondition(15827);
			case (GridStringId)80:
				return PartitionType.NavigateCondition(15862);
			case (GridStringId)81:
				return PartitionType.NavigateCondition(15887);
			case (GridStringId)82:
				return PartitionType.NavigateCondition(15900);
			// Id 1 passes 11755, the key BuilderEventArgs passes for editor StringId 1; id 21
			// below passes it too.
			case (GridStringId)1:
				return PartitionType.NavigateCondition(11755);
			case (GridStringId)16:
				return PartitionType.NavigateCondition(15923);
			case (GridStringId)17:
				return PartitionType.NavigateCondition(15954);
			case (GridStringId)11:
				return PartitionType.NavigateCondition(15969);
			case (GridStringId)15:
				return PartitionType.NavigateCondition(16006);
			case (GridStringId)10:
				return PartitionType.NavigateCondition(16025);
			case (GridStringId)14:
				// Id 14 passes 51, the smallest key in this switch.
				return PartitionType.NavigateCondition(51);
			case (GridStringId)12:
				// Id 12 passes 14300, the same key BuilderEventArgs passes for StringId 89.
				return PartitionType.NavigateCondition(14300);
			case (GridStringId)13:
				return PartitionType.NavigateCondition(16038);
			case (GridStringId)4:
				return PartitionType.NavigateCondition(16041);
			case (GridStringId)2:
				// Id 2 passes 8913, one of four keys here below 11755, together with 51, 2091 and
				// 10881.
				return PartitionType.NavigateCondition(8913);
			case (GridStringId)3:
				return PartitionType.NavigateCondition(16052);
			case (GridStringId)0:
				return PartitionType.NavigateCondition(16067);
			case (GridStringId)84:
				return PartitionType.NavigateCondition(16100);
			case (GridStringId)85:
				return PartitionType.NavigateCondition(16157);
			case (GridStringId)86:
				return PartitionType.NavigateCondition(16178);
			case (GridStringId)41:
				return PartitionType.NavigateCondition(16199);
			case (GridStringId)44:
				return PartitionType.NavigateCondition(16212);
			case (GridStringId)43:
				return PartitionType.NavigateCondition(16259);
			case (GridStringId)39:
				return PartitionType.NavigateCondition(16288);
			case (GridStringId)42:
				return PartitionType.NavigateCondition(16329);
			case (GridStringId)37:
				return PartitionType.NavigateCondition(16358);
			case (GridStringId)78:
				return PartitionType.NavigateCondition(16415);
			case (GridStringId)33:
				return PartitionType.NavigateCondition(16468);
			case (GridStringId)34:
				return PartitionType.NavigateCondition(16511);
			case (GridStringId)38:
				return PartitionType.NavigateCondition(16558);
			case (GridStringId)26:
				return PartitionType.NavigateCondition(16571);
			case (GridStringId)32:
				return PartitionType.NavigateCondition(16582);
			case (GridStringId)25:
				return PartitionType.NavigateCondition(16603);
			case (GridStringId)31:
				return PartitionType.NavigateCondition(16622);
			// Ids 31 and 89 pass the same key, 16622.
			case (GridStringId)89:
				return PartitionType.NavigateCondition(16622);
			case (GridStringId)88:
				return PartitionType.NavigateCondition(2091);
			case (GridStringId)24:
				return PartitionType.NavigateCondition(16651);
			case (GridStringId)30:
				return PartitionType.NavigateCondition(16666);
			case (GridStringId)23:
				return PartitionType.NavigateCondition(16691);
			case (GridStringId)29:
				return PartitionType.NavigateCondition(16704);
			case (GridStringId)27:
				return PartitionType.NavigateCondition(16727);
			case (GridStringId)22:
				return PartitionType.NavigateCondition(16742);
			case (GridStringId)28:
				return PartitionType.NavigateCondition(16753);
			case (GridStringId)70:
				return PartitionType.NavigateCondition(16774);
			case (GridStringId)69:
				return PartitionType.NavigateCondition(16819);
			case (GridStringId)68:
				return PartitionType.NavigateCondition(16836);
			case (GridStringId)6:
				return PartitionType.NavigateCondition(16851);
			case (GridStringId)8:
				// Id 8 passes 13901, which BuilderEventArgs also passes for StringId 44.
				return PartitionType.NavigateCondition(13901);
			case (GridStringId)7:
				return PartitionType.NavigateCondition(16866);
			case (GridStringId)9:
				return PartitionType.NavigateCondition(16883);
			case (GridStringId)76:
				return PartitionType.NavigateCondition(16898);
			case (GridStringId)77:
				return PartitionType.NavigateCondition(16945);
			case (GridStringId)74:
				return PartitionType.NavigateCondition(16992);
			case (GridStringId)87:
				return PartitionType.NavigateCondition(10881);
			case (GridStringId)73:
				return PartitionType.NavigateCondition(17035);
			case (GridStringId)21:
				// Id 21 repeats key 11755 from id 1.
				return PartitionType.NavigateCondition(11755);
			case (GridStringId)90:
				return PartitionType.NavigateCondition(17078);
			case (GridStringId)92:
				return PartitionType.NavigateCondition(17115);
			case (GridStringId)5:
				// Ids 92, 5 and 100 all share key 17115.
				return PartitionType.NavigateCondition(17115);
			case (GridStringId)101:
				return PartitionType.NavigateCondition(17152);
			case (GridStringId)100:
				return PartitionType.NavigateCondition(17115);
			case (GridStringId)98:
				// Id 98 reuses 15954, the key of id 17.
				return PartitionType.NavigateCondition(15954);
			case (GridStringId)99:
				return PartitionType.NavigateCondition(17263);
			case (GridStringId)18:
				return PartitionType.NavigateCondition(17280);
			case (GridStringId)19:
				return PartitionType.NavigateCondition(17297);
			case (GridStringId)36:
				return PartitionType.NavigateCondition(17320);
			default:
				// Every GridStringId not listed, for example 20, 35, 40 or 91, goes to
				// FunctionOptions.NavigateCondition with this instance and the unchanged id.
				return FunctionOptions.NavigateCondition(this, id);
			}
		}
	}
}
