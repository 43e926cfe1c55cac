/*
 * Holds one shared BinaryWriter reference, null until some code assigns it.
 */
namespace BelleLio
{
	internal sealed class AssistantEventArgs
	{
		internal static System.IO.BinaryWriter Value;
	}
}
