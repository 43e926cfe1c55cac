/*
 * Combines four field interfaces and adds a parameterless Changed method.
 */
namespace TeltaZo
{
	public interface IFieldChanged : IRWDataField, IRDataField, IRField, IRWField
	{
		void Changed();
	}
}
