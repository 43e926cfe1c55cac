/*
 * Holds one shared NameValueCollection reference, null until some code assigns it.
 */
using System.Collections.Specialized;

namespace BelleLio
{
	internal sealed class OptionsToken
	{
		internal static NameValueCollection Value;
	}
}
