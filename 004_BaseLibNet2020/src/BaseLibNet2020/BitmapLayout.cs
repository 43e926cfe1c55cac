/*
 * Casts an object to ConstructorInfo; a mismatched non-null type throws InvalidCastException.
 */
using System.Reflection;

namespace BaseLibNet2020
{
	internal sealed class BitmapLayout
	{
		internal static ConstructorInfo NavigateCondition(object optionsHeader)
		{
			return (ConstructorInfo)optionsHeader;
		}
	}
}
