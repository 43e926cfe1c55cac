/*
 * Tries an object as System.Type, returning null for a null or non-Type argument.
 */
using System;

namespace BaseLibNet2020
{
	internal sealed class BookmarkDictionary
	{
		internal static Type NavigateCondition(object optionsHeader)
		{
			return optionsHeader as Type;
		}
	}
}
