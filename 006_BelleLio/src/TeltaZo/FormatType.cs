/*
 * Chooses between Xml (0, the default value) and Json (1).
 */
namespace TeltaZo
{
	public enum FormatType
	{
		Xml = 0,
		Json = 1
	}
}
