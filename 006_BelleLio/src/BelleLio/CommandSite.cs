/*
 * Holds one shared HtmlElement at its type's default until assigned.
 */
using TeltaZo;

namespace BelleLio
{
	internal sealed class CommandSite
	{
		internal static HtmlElement Value;
	}
}
