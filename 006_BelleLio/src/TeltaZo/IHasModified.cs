/*
 * Declares one read-write modified flag for implementers to keep.
 */
namespace TeltaZo
{
	public interface IHasModified
	{
		bool modified { get; set; }
	}
}
