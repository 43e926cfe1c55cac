/*
 * Declares one parameterless OnChanged method with no result.
 */
namespace TeltaZo
{
	public interface IOnFieldChanged
	{
		void OnChanged();
	}
}
