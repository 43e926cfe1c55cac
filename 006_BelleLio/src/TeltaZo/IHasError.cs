/*
 * Combines four field interfaces and adds a read-only hasError flag.
 */
namespace TeltaZo
{
	public interface IHasError : IRWDataField, IRDataField, IRField, IRWField
	{
		bool hasError { get; }
	}
}
