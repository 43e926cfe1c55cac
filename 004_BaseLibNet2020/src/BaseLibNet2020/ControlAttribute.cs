/*
 * Allocates a char array of the given length filled with '\0'; a negative length throws
 * OverflowException.
 */
namespace BaseLibNet2020
{
	internal sealed class ControlAttribute
	{
		internal static char[] NavigateCondition(int optionsHeader)
		{
			return new char[optionsHeader];
		}
	}
}
