/*
 * Returns the runtime type handle of System.Decimal and takes no input.
 */
using System;

namespace BaseLibNet2020
{
	internal sealed class ContextList
	{
		internal static RuntimeTypeHandle NavigateCondition()
		{
			return typeof(decimal).TypeHandle;
		}
	}
}
