/*
 * Tries an object as IComponent, returning null for objects that do not implement it.
 */
using System.ComponentModel;
using DevExpress.Data;

namespace BaseLibNet2020
{
	internal sealed class ComponentStream
	{
		internal static IComponent NavigateCondition(object optionsHeader)
		{
			return optionsHeader as IComponent;
		}
	}
}
