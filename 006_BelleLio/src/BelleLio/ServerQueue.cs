/*
 * Holds one shared XmlAttribute reference, null until some code assigns it.
 */
using System.Xml;

namespace BelleLio
{
	internal sealed class ServerQueue
	{
		internal static XmlAttribute Value;
	}
}
