/*
 * Returns the runtime type handle of DynamicJsonObject from System.Web.Helpers.
 */
using System.Web.Helpers;

namespace BelleLio
{
	internal sealed class ControlSerializer
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(DynamicJsonObject).TypeHandle;
		}
	}
}
