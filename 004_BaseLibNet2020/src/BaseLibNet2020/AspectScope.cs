/*
 * Returns the runtime type handle of the System.ComponentModel.IComponent interface and takes no
 * input.
 */
using System;
using System.ComponentModel;
using DevExpress.Data.Filtering;

namespace BaseLibNet2020
{
	internal sealed class AspectScope
	{
		internal static RuntimeTypeHandle NavigateCondition()
		{
			return typeof(IComponent).TypeHandle;
		}
	}
}
