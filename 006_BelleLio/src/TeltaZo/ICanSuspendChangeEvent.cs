/*
 * Declares a paired SuspendChangedEvent and ResumeChangedEvent, both without parameters.
 */
namespace TeltaZo
{
	public interface ICanSuspendChangeEvent
	{
		void SuspendChangedEvent();
		void ResumeChangedEvent();
	}
}
