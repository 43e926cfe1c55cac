/*
 * Tries an object as TeltaZo.IRWDataField, yielding null when the object does not implement it.
 */
namespace BaseLibNet2020
{
	internal sealed class ConnectionProvider
	{
		internal static TeltaZo.IRWDataField NavigateCondition(object optionsHeader)
		{
			return optionsHeader as TeltaZo.IRWDataField;
		}
	}
}
