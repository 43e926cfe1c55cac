/*
 * Returns the handle of the open generic IList definition, not a constructed type.
 */
using System.Collections.Generic;

namespace BelleLio
{
	internal sealed class TextFileToken
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(IList<>).TypeHandle;
		}
	}
}
