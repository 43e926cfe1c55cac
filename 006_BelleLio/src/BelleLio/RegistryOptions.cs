/*
 * Holds one shared XmlDocument reference, null until some code assigns it.
 */
using System.Xml;

namespace BelleLio
{
	internal sealed class RegistryOptions
	{
		internal static XmlDocument Value;
	}
}
