/*
 * Returns the runtime type handle of the non-generic IList interface.
 */
using System.Collections;

namespace BelleLio
{
	internal sealed class ProcessTable
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(IList).TypeHandle;
		}
	}
}
