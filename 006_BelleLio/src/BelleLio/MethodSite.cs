/*
 * Holds one shared map from string keys to Assembly, null until assigned.
 */
using System.Collections.Generic;
using System.Reflection;

namespace BelleLio
{
	internal sealed class MethodSite
	{
		internal static Dictionary<string, Assembly> Value;
	}
}
