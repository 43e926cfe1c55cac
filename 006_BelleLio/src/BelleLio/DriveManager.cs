/*
 * Holds one shared BeforePopulateArg callback, null until some code assigns it.
 */
using System;
using TeltaZo;

namespace BelleLio
{
	internal sealed class DriveManager
	{
		internal static Action<BeforePopulateArg> Value;
	}
}
