/*
 * Holds one shared RecordReader enumerator, null until some code assigns it.
 */
using System.Collections.Generic;
using TeltaZo;

namespace BelleLio
{
	internal sealed class OptionsLayout
	{
		internal static IEnumerator<RecordReader> Value;
	}
}
