/*
 * Holds one shared INumericField reference, null until some code assigns it.
 */
using TeltaZo;

namespace BelleLio
{
	internal sealed class XmlFile
	{
		internal static INumericField Value;
	}
}
