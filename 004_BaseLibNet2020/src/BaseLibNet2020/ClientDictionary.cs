/*
 * Tries an object as the TeltaZo.IFieldChangeEvent interface, giving null when the object does not
 * implement it.
 */
using DevExpress.Data.Filtering;

namespace BaseLibNet2020
{
	internal sealed class ClientDictionary
	{
		internal static TeltaZo.IFieldChangeEvent NavigateCondition(object optionsHeader)
		{
			return optionsHeader as TeltaZo.IFieldChangeEvent;
		}
	}
}
