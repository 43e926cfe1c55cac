/*
 * Holds one shared MemberInfo enumerator, null until some code assigns it.
 */
using System.Collections.Generic;
using System.Reflection;

namespace BelleLio
{
	internal sealed class BitmapProvider
	{
		internal static IEnumerator<MemberInfo> Value;
	}
}
