/*
 * Holds one shared untyped object reference, null until some code assigns it.
 */
namespace BelleLio
{
	internal sealed class BuilderProvider
	{
		internal static object Value;
	}
}
