/*
 * JSON child definition adding nothing to its TeltaZo base class.
 */
namespace BelleLio
{
	internal class JSonChildDef : TeltaZo.SerializableChildDef
	{
		public JSonChildDef()
		{   
		}
	}
}
