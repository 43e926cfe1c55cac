/*
 * Holds one shared non-generic IEnumerator reference, null until some code assigns it.
 */
using System.Collections;

namespace BelleLio
{
	internal sealed class ClientSet
	{
		internal static IEnumerator Value;
	}
}
