namespace TeltaZo
{
	/// <summary>
	/// Declares a Copy method returning a value of the generic type T.
	/// </summary>
	public interface ICopyable<T>
	{
		T Copy();
	}
}
