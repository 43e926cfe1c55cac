/*
 * Returns the runtime type handle of DynamicJsonArray from System.Web.Helpers.
 */
using System.Web.Helpers;

namespace BelleLio
{
	internal sealed class ToolboxService
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(DynamicJsonArray).TypeHandle;
		}
	}
}
