/*
 * Holds one shared FieldInfo reference, null until some code assigns it.
 */
namespace BelleLio
{
	internal sealed class Line
	{
		internal static System.Reflection.FieldInfo Value;
	}
}
