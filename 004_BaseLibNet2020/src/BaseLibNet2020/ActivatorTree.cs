/*
 * Returns a byte array's length as nuint; lengths are never negative, so the cast is exact.
 */
using System;

namespace BaseLibNet2020
{
	internal sealed class ActivatorTree
	{
		internal static nuint NavigateCondition(byte[] optionsHeader)
		{
			return (nuint)optionsHeader.Length;
		}
	}
}
