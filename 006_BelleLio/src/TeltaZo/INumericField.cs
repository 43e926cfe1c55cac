/*
 * Declares a read-only unit string and a read-only decimals count.
 */
namespace TeltaZo
{
	public interface INumericField
	{
		string unit { get; }

		int decimalsCount { get; }
	}
}
