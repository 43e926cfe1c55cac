/*
 * Allocates a System.Type array of the given length, every slot null.
 */
namespace BelleLio
{
	internal sealed class MenuItemContext
	{
		internal static System.Type[] CreateArray(int length)
		{
			return new System.Type[length];
		}
	}
}
