/*
 * Resets the caller's DateTime in place to DateTime.MinValue.
 */
namespace BelleLio
{
	internal sealed class ReferenceSite
	{
		internal static void Reset(ref System.DateTime value)
		{
			value = default(System.DateTime);
		}
	}
}
