/*
 * Casts an object to TeltaZo.TreeLink, throwing InvalidCastException when it is another type.
 */
namespace BaseLibNet2020
{
	internal sealed class ConnectionStack
	{
		internal static TeltaZo.TreeLink NavigateCondition(object optionsHeader)
		{
			return (TeltaZo.TreeLink)optionsHeader;
		}
	}
}
