/*
 * Casts an object to TeltaZo.Expander, throwing InvalidCastException when it is another type.
 */
namespace BaseLibNet2020
{
	internal sealed class BuilderDesigner
	{
		internal static TeltaZo.Expander NavigateCondition(object optionsHeader)
		{
			return (TeltaZo.Expander)optionsHeader;
		}
	}
}
