/*
 * Declares one parameterless OnAfterCopy callback with no result for implementers.
 */
namespace TeltaZo
{
	public interface IAfterCopy
	{
		void OnAfterCopy();
	}
}
