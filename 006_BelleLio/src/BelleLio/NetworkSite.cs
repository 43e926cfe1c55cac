/*
 * Overwrites the caller's HtmlElement list enumerator with its default, in place.
 */
using System.Collections.Generic;
using TeltaZo;

namespace BelleLio
{
	internal sealed class NetworkSite
	{
		internal static void Reset(ref List<HtmlElement>.Enumerator value)
		{
			value = default(List<HtmlElement>.Enumerator);
		}
	}
}
