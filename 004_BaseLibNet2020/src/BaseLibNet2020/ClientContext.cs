/*
 * Returns the runtime type handle for System.Int64 and takes no input.
 */
using System;

namespace BaseLibNet2020
{
	internal sealed class ClientContext
	{
		internal static RuntimeTypeHandle NavigateCondition()
		{
			return typeof(long).TypeHandle;
		}
	}
}
