/*
 * Holds one shared ConstructorInfo reference, null until some code assigns it.
 */
using System.Reflection;

namespace BelleLio
{
	internal sealed class DomainSite
	{
		internal static ConstructorInfo Value;
	}
}
