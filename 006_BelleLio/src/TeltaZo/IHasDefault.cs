/*
 * Pairs a read-write default name with a write-only defaultFieldValue that has no getter.
 */
namespace TeltaZo
{
	public interface IHasDefault
	{
		string FieldNameDefaultValue { get; set; }

		object defaultFieldValue { set; }
	}
}
