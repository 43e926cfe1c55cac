/*
 * Supplies replacement text for DevExpress editor strings by overriding
 * Localizer.GetLocalizedString. Most known StringId values map to a fixed integer key, which is
 * passed to PartitionType.NavigateCondition, and the return value becomes the text. A listed group
 * of ids goes to ActivityContext.NavigateCondition together with this localizer instance. Unlisted
 * ids go the same way, except the one id that equals the value QueueInfo.NavigateCondition returns
 * for 11204. The class keeps no fields, so each call depends only on the id and on those helpers.
 */
using DevExpress.XtraEditors.Controls;

namespace BaseLibNet2020
{
	/// <summary>
	/// Derives from the DevExpress editors Localizer, whose GetLocalizedString the library consults
	/// for each StringId it needs as UI text.
	/// </summary>
	internal class BuilderEventArgs : Localizer
	{
		/// <summary>
		/// Adds no setup beyond the base Localizer constructor.
		/// </summary>
		public BuilderEventArgs() : base()
		{
		}

		/// <summary>
		/// Resolves id in a single switch. Several ids pass the same key and so receive the same
		/// call; for example, ids 11, 67, 70 and 73 all pass 11923.
		/// </summary>
		public override string GetLocalizedString(StringId id)
		{
			switch (id)
			{
			// Id 0 is the only case answered without any helper call: it returns a literal empty
			// string.
			case (StringId)0:
				return "";
			case (StringId)1:
				// From here each case forwards a fixed key. Keys mostly rise with the id but are
				// sometimes reused; for example, ids 13 and 58 both pass 11951.
				return PartitionType.NavigateCondition(11755);
			case (StringId)2:
				return PartitionType.NavigateCondition(11768);
			case (StringId)3:
				return PartitionType.NavigateCondition(11803);
			case (StringId)4:
				return PartitionType.NavigateCondition(11826);
			case (StringId)5:
				return PartitionType.NavigateCondition(11857);
			// Ids 6 and 7 have no keyed case; they are among the grouped cases below that defer to
			// ActivityContext.
			case (StringId)8:
				return PartitionType.NavigateCondition(11888);
			case (StringId)9:
				return PartitionType.NavigateCondition(11897);
			case (StringId)10:
				return PartitionType.NavigateCondition(11916);
			case (StringId)11:
				return PartitionType.NavigateCondition(11923);
			case (StringId)12:
				return PartitionType.NavigateCondition(11940);
			case (StringId)13:
				return PartitionType.NavigateCondition(11951);
			case (StringId)14:
				return PartitionType.NavigateCondition(11972);
			case (StringId)15:
				return PartitionType.NavigateCondition(12007);
			case (StringId)16:
				return PartitionType.NavigateCondition(12024);
			case (StringId)17:
				return PartitionType.NavigateCondition(12055);
			case (StringId)18:
				return PartitionType.NavigateCondition(12068);
			case (StringId)19:
				return PartitionType.NavigateCondition(12085);
			case (StringId)20:
				return PartitionType.NavigateCondition(12102);
			case (StringId)21:
				return PartitionType.NavigateCondition(12119);
			case (StringId)22:
				return PartitionType.NavigateCondition(12156);
			case (StringId)23:
				return PartitionType.NavigateCondition(12191);
			case (StringId)24:
				return PartitionType.NavigateCondition(12230);
			case (StringId)25:
				return PartitionType.NavigateCondition(12243);
			case (StringId)26:
				return PartitionType.NavigateCondition(12254);
			case (StringId)27:
				// Id 27 passes 12085, the same key that id 19 passes.
				return PartitionType.NavigateCondition(12085);
			case (StringId)28:
				return PartitionType.NavigateCondition(12269);
			case (StringId)29:
				return PartitionType.NavigateCondition(12306);
			case (StringId)30:
				return PartitionType.NavigateCondition(12353);
			case (StringId)31:
				return PartitionType.NavigateCondition(12891);
			case (StringId)32:
				return PartitionType.NavigateCondition(13163);
			case (StringId)33:
				return PartitionType.NavigateCondition(13172);
			case (StringId)34:
				return PartitionType.NavigateCondition(13193);
			case (StringId)35:
				return PartitionType.NavigateCondition(13248);
			case (StringId)37:
				return PartitionType.NavigateCondition(13289);
			case (StringId)38:
				return PartitionType.NavigateCondition(13330);
			case (StringId)39:
				return PartitionType.NavigateCondition(13395);
			case (StringId)40:
				return PartitionType.NavigateCondition(13404);
			case (StringId)41:
				return PartitionType.NavigateCondition(13764);
			case (StringId)42:
				return PartitionType.NavigateCondition(13821);
			case (StringId)43:
				return PartitionType.NavigateCondition(13840);
			case (StringId)44:
				return PartitionType.NavigateCondition(13901);
			case (StringId)45:
				return PartitionType.NavigateCondition(13916);
			case (StringId)46:
				return PartitionType.NavigateCondition(13937);
			case (StringId)47:
				return PartitionType.NavigateCondition(13966);
			case (StringId)48:
				return PartitionType.NavigateCondition(13973);
			case (StringId)49:
				return PartitionType.NavigateCondition(13988);
			case (StringId)50:
				return PartitionType.NavigateCondition(13993);
			case (StringId)51:
				return PartitionType.NavigateCondition(13998);
			case (StringId)52:
				return PartitionType.NavigateCondition(14003);
			case (StringId)53:
				return PartitionType.NavigateCondition(14008);
			case (StringId)54:
				return PartitionType.NavigateCondition(14017);
			case (StringId)55:
				return PartitionType.NavigateCondition(14026);
			case (StringId)56:
				return PartitionType.NavigateCondition(14031);
			case (StringId)57:
				return PartitionType.NavigateCondition(14034);
			case (StringId)58:
				return PartitionType.NavigateCondition(11951);
			case (StringId)59:
				return PartitionType.NavigateCondition(14069);
			case (StringId)62:
				// Id 62 passes 9857, the only key in this switch below 11755.
				return PartitionType.NavigateCondition(9857);
			case (StringId)66:
				// Ids 66, 67, 70 and 73 reuse the keys already passed for ids 10 and 11.
				return PartitionType.NavigateCondition(11916);
			case (StringId)67:
				return PartitionType.NavigateCondition(11923);
			case (StringId)68:
				return PartitionType.NavigateCondition(14090);
			case (StringId)69:
				return PartitionType.NavigateCondition(14097);
			case (StringId)70:
				return PartitionType.NavigateCondition(11923);
			case (StringId)71:
				return PartitionType.NavigateCondition(14104);
			case (StringId)72:
				return PartitionType.NavigateCondition(14121);
			case (StringId)73:
				return PartitionType.NavigateCondition(11923);
			case (StringId)74:
				return PartitionType.NavigateCondition(14136);
			case (StringId)75:
				return PartitionType.NavigateCondition(14151);
			case (StringId)76:
				return PartitionType.NavigateCondition(14164);
			case (StringId)77:
				return PartitionType.NavigateCondition(14181);
			case (StringId)78:
				return PartitionType.NavigateCondition(14200);
			// Ids 79 through 85 are skipped here and handled by the grouped ActivityContext
			// branch.
			case (StringId)86:
				return PartitionType.NavigateCondition(14233);
			case (StringId)87:
				return PartitionType.NavigateCondition(14262);
			case (StringId)88:
				return PartitionType.NavigateCondition(14275);
			case (StringId)89:
				return PartitionType.NavigateCondition(14300);
			case (StringId)90:
				return PartitionType.NavigateCondition(14303);
			case (StringId)91:
				return PartitionType.NavigateCondition(14320);
			case (StringId)92:
				return PartitionType.NavigateCondition(14335);
			case (StringId)93:
				return PartitionType.NavigateCondition(14348);
			case (StringId)94:
				return PartitionType.NavigateCondition(14365);
			case (StringId)95:
				return PartitionType.NavigateCondition(14400);
			case (StringId)96:
				return PartitionType.NavigateCondition(14411);
			// Ids 97 and 98 are likewise left to the grouped branch.
			case (StringId)99:
				return PartitionType.NavigateCondition(14422);
			case (StringId)100:
				return PartitionType.NavigateCondition(14435);
			case (StringId)101:
				return PartitionType.NavigateCondition(14466);
			case (StringId)102:
				return PartitionType.NavigateCondition(14485);
			case (StringId)103:
				return PartitionType.NavigateCondition(14508);
			case (StringId)104:
				return PartitionType.NavigateCondition(14541);
			case (StringId)105:
				return PartitionType.NavigateCondition(14566);
			case (StringId)106:
				return PartitionType.NavigateCondition(14581);
			case (StringId)107:
				return PartitionType.NavigateCondition(14608);
			// Ids 108 and 109 are also in the grouped branch below.
			case (StringId)110:
				return PartitionType.NavigateCondition(14649);
			case (StringId)111:
				return PartitionType.NavigateCondition(14664);
			case (StringId)112:
				return PartitionType.NavigateCondition(14707);
			case (StringId)113:
				return PartitionType.NavigateCondition(14738);
			case (StringId)114:
				return PartitionType.NavigateCondition(14779);
			case (StringId)115:
				return PartitionType.NavigateCondition(14818);
			case (StringId)116:
				return PartitionType.NavigateCondition(14913);
			case (StringId)117:
				return PartitionType.NavigateCondition(14986);
			case (StringId)118:
				return PartitionType.NavigateCondition(14999);
			case (StringId)119:
				return PartitionType.NavigateCondition(15088);
			case (StringId)120:
				return PartitionType.NavigateCondition(15143);
			case (StringId)121:
				return PartitionType.NavigateCondition(15202);
			// These ids are handed to ActivityContext.NavigateCondition with this instance and the
			// unchanged id, so their text comes from that helper rather than from a key.
			case (StringId)6:
			case (StringId)7:
			case (StringId)36:
			case (StringId)60:
			case (StringId)61:
			case (StringId)63:
			case (StringId)64:
			case (StringId)65:
			case (StringId)79:
			case (StringId)80:
			case (StringId)81:
			case (StringId)82:
			case (StringId)83:
			case (StringId)84:
			case (StringId)85:
			case (StringId)97:
			case (StringId)98:
			case (StringId)108:
			case (StringId)109:
				return ActivityContext.NavigateCondition(this, id);
			default:
				// An id that matched no case is compared with QueueInfo.NavigateCondition(11204),
				// which is evaluated on every such call. Only a match gets key 15261, so that id
				// need not be a named StringId member. If the helper returned an id that is
				// already listed above, this test would never see it, because the earlier case is
				// taken first.
				if ((int)id == QueueInfo.NavigateCondition(11204))
				{
					return PartitionType.NavigateCondition(15261);
				}
				// Any other unmatched id takes the same ActivityContext path as the grouped cases.
				return ActivityContext.NavigateCondition(this, id);
			}
		}
	}
}
