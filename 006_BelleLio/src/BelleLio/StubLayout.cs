/*
 * Returns the runtime type handle of DateTime, fixed at compile time.
 */
using System;

namespace BelleLio
{
	internal sealed class StubLayout
	{
		internal static RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(DateTime).TypeHandle;
		}
	}
}
