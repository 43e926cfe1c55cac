/*
 * Holds one shared SymmetricAlgorithm reference, null until some code assigns it.
 */
namespace BelleLio
{
	internal sealed class FileList
	{
		internal static System.Security.Cryptography.SymmetricAlgorithm Value;
	}
}
