/*
 * Declares one parameterless Invoke method with no result for implementers.
 */
namespace BelleLio
{
	internal interface LineAttribute
	{
		void Invoke();
	}
}
