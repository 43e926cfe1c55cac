/*
 * Tries an object as MethodBase, so both MethodInfo and ConstructorInfo pass; anything else gives
 * null.
 */
using System.Reflection;

namespace BaseLibNet2020
{
	internal sealed class DatabaseConverter
	{
		internal static MethodBase NavigateCondition(object optionsHeader)
		{
			return optionsHeader as MethodBase;
		}
	}
}
