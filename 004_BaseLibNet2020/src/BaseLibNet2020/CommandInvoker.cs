/*
 * Returns the length of a PropertyInfo array as nuint; a null array throws NullReferenceException.
 */
using System;
using System.Reflection;

namespace BaseLibNet2020
{
	internal sealed class CommandInvoker
	{
		internal static nuint NavigateCondition(PropertyInfo[] optionsHeader)
		{
			return (nuint)optionsHeader.Length;
		}
	}
}
