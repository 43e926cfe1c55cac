/*
 * Holds one shared XmlNode reference, null until some code assigns it.
 */
namespace BelleLio
{
	internal sealed class EditorList
	{
		internal static System.Xml.XmlNode Value;
	}
}
