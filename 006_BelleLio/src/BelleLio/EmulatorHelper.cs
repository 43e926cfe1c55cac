/*
 * Allocates a DateTime array whose elements all start at DateTime.MinValue.
 */
using System;

namespace BelleLio
{
	internal sealed class EmulatorHelper
	{
		internal static DateTime[] CreateArray(int length)
		{
			return new DateTime[length];
		}
	}
}
