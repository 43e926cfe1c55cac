/*
 * Holds one shared HtmlElement enumerator, null until some code assigns it.
 */
using System.Collections.Generic;
using TeltaZo;

namespace BelleLio
{
	internal sealed class DatabaseSite
	{
		internal static IEnumerator<HtmlElement> Value;
	}
}
