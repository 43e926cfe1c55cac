/*
 * Returns the runtime type handle of System.Int32 and takes no input.
 */
using System;

namespace BaseLibNet2020
{
	internal sealed class ContextEditor
	{
		internal static RuntimeTypeHandle NavigateCondition()
		{
			return typeof(int).TypeHandle;
		}
	}
}
