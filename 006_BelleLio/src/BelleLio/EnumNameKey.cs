/*
 * Groups a type, a name and a case flag into one value; default leaves both references null, flag
 * false.
 */
namespace BelleLio
{
	internal struct EnumNameKey
	{
		public System.Type type;
		public string name;
		public bool ignoreCase;
	}
}
