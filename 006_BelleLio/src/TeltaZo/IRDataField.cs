/*
 * Extends IRField with read-only TableName and FieldName strings.
 */
namespace TeltaZo
{
	public interface IRDataField : IRField
	{
		string TableName { get; }

		string FieldName { get; }
	}
}
