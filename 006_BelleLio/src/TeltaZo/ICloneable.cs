/*
 * Declares a Clone method returning the generic type T, not object.
 */
namespace TeltaZo
{
	public interface ICloneable<T>
	{
		T Clone();
	}
}
