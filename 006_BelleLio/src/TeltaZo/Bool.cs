/*
 * Three-valued flag that adds a Default member (2) beside False and True.
 */
namespace TeltaZo
{
	public enum Bool
	{
		False = 0,
		True = 1,
		Default = 2
	}
}
