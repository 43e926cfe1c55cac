/*
 * Holds one shared SymmetricCipher at its type's default until assigned.
 */
namespace BelleLio
{
	internal sealed class ToolbarEventArgs
	{
		internal static SymmetricCipher Value;
	}
}
