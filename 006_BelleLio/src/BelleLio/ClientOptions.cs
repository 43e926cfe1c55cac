/*
 * Overwrites the caller's Node list enumerator with its default value, in place through ref.
 */
using System.Collections.Generic;

namespace BelleLio
{
	internal sealed class ClientOptions
	{
		internal static void Reset(ref List<TeltaZo.SerializeBinaryReader.Node>.Enumerator value)
		{
			value = default(List<TeltaZo.SerializeBinaryReader.Node>.Enumerator);
		}
	}
}
