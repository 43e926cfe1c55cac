/*
 * Returns the length of an ImageCodecInfo array as nuint; a null array throws
 * NullReferenceException.
 */
using System;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;

namespace BaseLibNet2020
{
	internal sealed class ActionType
	{
		internal static nuint NavigateCondition(ImageCodecInfo[] optionsHeader)
		{
			return (nuint)optionsHeader.Length;
		}
	}
}
