/*
 * Returns the handle of the double array type, not of double.
 */
namespace BelleLio
{
	internal sealed class IconScope
	{
		internal static System.RuntimeTypeHandle GetTypeHandle()
		{
			return typeof(double[]).TypeHandle;
		}
	}
}
