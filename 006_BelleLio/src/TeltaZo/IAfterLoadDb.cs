/*
 * Declares one parameterless OnAfterLoad callback with no result for implementers.
 */
namespace TeltaZo
{
	public interface IAfterLoadDb
	{
		void OnAfterLoad();
	}
}
