/*
 * Casts an object to IComponent, throwing InvalidCastException when it does not implement the
 * interface.
 */
using System.ComponentModel;

namespace BaseLibNet2020
{
	internal sealed class DatabaseManager
	{
		internal static IComponent NavigateCondition(object optionsHeader)
		{
			return (IComponent)optionsHeader;
		}
	}
}
