/*
 * Signature for handlers taking a sender and ContinueEventArgs, returning nothing.
 */
namespace TeltaZo
{
	public delegate void ContinueEventDelegate(object sender, ContinueEventArgs e);
}
