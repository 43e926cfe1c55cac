/*
 * Returns the runtime type handle of XElement from System.Xml.Linq.
 */
namespace BelleLio
{
	internal sealed class Toolbox
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(System.Xml.Linq.XElement).TypeHandle;
		}
	}
}
