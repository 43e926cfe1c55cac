/*
 * Signature for handlers taking a sender and DateTimeEventArgs, returning nothing.
 */
namespace TeltaZo
{
	public delegate void DateTimeEventDelegate(object sender, DateTimeEventArgs e);
}
