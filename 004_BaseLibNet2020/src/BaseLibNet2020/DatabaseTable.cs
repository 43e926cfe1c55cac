/*
 * Casts an object to System.Enum, so any boxed enum value passes; other types throw
 * InvalidCastException.
 */
using System;

namespace BaseLibNet2020
{
	internal sealed class DatabaseTable
	{
		internal static Enum NavigateCondition(object optionsHeader)
		{
			return (Enum)optionsHeader;
		}
	}
}
