/*
 * Holds one shared Mutex reference, null until some code assigns it.
 */
using System.Threading;

namespace BelleLio
{
	internal sealed class Editor
	{
		internal static Mutex Value;
	}
}
