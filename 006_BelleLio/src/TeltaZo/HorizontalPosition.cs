/*
 * Lists horizontal alignments Left, Center and Right; the default value is Left.
 */
namespace TeltaZo
{
	public enum HorizontalPosition
	{
		Left = 0,
		Center = 1,
		Right = 2
	}
}
