/*
 * Tries an object as TeltaZo.MemoEdit, returning null on a type mismatch or null input.
 */
namespace BaseLibNet2020
{
	internal sealed class ActivityLoader
	{
		internal static TeltaZo.MemoEdit NavigateCondition(object optionsHeader)
		{
			return optionsHeader as TeltaZo.MemoEdit;
		}
	}
}
