/*
 * Returns the runtime type handle for System.String and takes no arguments.
 */
using System;
using DevExpress.Utils;

namespace BaseLibNet2020
{
	internal sealed class AssistantSettings
	{
		internal static RuntimeTypeHandle NavigateCondition()
		{
			return typeof(string).TypeHandle;
		}
	}
}
