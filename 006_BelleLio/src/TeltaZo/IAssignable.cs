/*
 * Declares Assign, which takes one value of the generic type T.
 */
namespace TeltaZo
{
	public interface IAssignable<T>
	{
		void Assign(T o);
	}
}
