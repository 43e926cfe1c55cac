/*
 * Resets a Size passed by reference to default, with width and height both zero.
 */
using System.Drawing;

namespace BaseLibNet2020
{
	internal sealed class ConfigDesigner
	{
		internal static void NavigateCondition(ref Size optionsHeader)
		{
			optionsHeader = default(Size);
		}
	}
}
