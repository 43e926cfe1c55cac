/*
 * Lists three values, with None at 0, so a default-initialized field reads None.
 */
namespace TeltaZo
{
	public enum Gender
	{
		None = 0,
		Male = 1,
		Female = 2
	}
}
