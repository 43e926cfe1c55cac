/*
 * Casts an object to MethodInfo; other non-null types throw InvalidCastException.
 */
using System.Reflection;

namespace BaseLibNet2020
{
	internal sealed class BuilderList
	{
		internal static MethodInfo NavigateCondition(object optionsHeader)
		{
			return (MethodInfo)optionsHeader;
		}
	}
}
