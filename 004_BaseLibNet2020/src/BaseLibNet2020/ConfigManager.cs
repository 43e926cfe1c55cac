/*
 * Unboxes an object to DateTime; null throws NullReferenceException, and other types throw
 * InvalidCastException.
 */
using System;

namespace BaseLibNet2020
{
	internal sealed class ConfigManager
	{
		internal static DateTime NavigateCondition(object optionsHeader)
		{
			return (DateTime)optionsHeader;
		}
	}
}
