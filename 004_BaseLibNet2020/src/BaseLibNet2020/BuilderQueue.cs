/*
 * Tries an object as List<StringBlock>, returning null when it is null or some other type.
 */
using System.Collections.Generic;
using DevExpress.Utils.Text.Internal;

namespace BaseLibNet2020
{
	internal sealed class BuilderQueue
	{
		internal static List<StringBlock> NavigateCondition(object optionsHeader)
		{
			return optionsHeader as List<StringBlock>;
		}
	}
}
