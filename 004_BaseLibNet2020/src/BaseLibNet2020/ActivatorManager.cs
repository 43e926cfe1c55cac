/*
 * Converts an object to MemberInfo with as, giving null when it is not one.
 */
using System.Reflection;
using DevExpress.Data.Filtering;

namespace BaseLibNet2020
{
	internal sealed class ActivatorManager
	{
		internal static MemberInfo NavigateCondition(object optionsHeader)
		{
			return optionsHeader as MemberInfo;
		}
	}
}
