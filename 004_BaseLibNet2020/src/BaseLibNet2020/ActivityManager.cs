/*
 * Yields the runtime type handle of System.Reflection.Emit.OpCodes and keeps no other state.
 */
using System;
using System.Reflection.Emit;
using DevExpress.Utils;

namespace BaseLibNet2020
{
	internal sealed class ActivityManager
	{
		internal static RuntimeTypeHandle NavigateCondition()
		{
			return typeof(OpCodes).TypeHandle;
		}
	}
}
