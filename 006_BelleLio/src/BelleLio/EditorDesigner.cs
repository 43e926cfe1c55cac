/*
 * Holds one shared XmlWriter reference, null until some code assigns it.
 */
using System.Xml;

namespace BelleLio
{
	internal sealed class EditorDesigner
	{
		internal static XmlWriter Value;
	}
}
