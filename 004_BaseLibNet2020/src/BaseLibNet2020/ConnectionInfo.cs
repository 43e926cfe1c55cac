/*
 * Returns the runtime type handle of DiskTable and takes no input.
 */
using System;
using DevExpress.Data.Filtering;

namespace BaseLibNet2020
{
	internal sealed class ConnectionInfo
	{
		internal static RuntimeTypeHandle NavigateCondition()
		{
			return typeof(DiskTable).TypeHandle;
		}
	}
}
