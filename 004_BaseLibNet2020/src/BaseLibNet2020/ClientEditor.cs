/*
 * Returns the runtime type handle for System.Double; it has no arguments or state.
 */
using System;

namespace BaseLibNet2020
{
	internal sealed class ClientEditor
	{
		internal static RuntimeTypeHandle NavigateCondition()
		{
			return typeof(double).TypeHandle;
		}
	}
}
