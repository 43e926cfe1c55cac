/*
 * Holds one shared enumerator of Enum values, null until assigned.
 */
using System.Collections.Generic;

namespace BelleLio
{
	internal sealed class DialogToken
	{
		internal static IEnumerator<System.Enum> Value;
	}
}
