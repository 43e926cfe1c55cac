/*
 * Casts an object to TeltaZo.NewInstanceMessageEventHandler; an object of any other type makes the
 * cast throw InvalidCastException.
 */
using System.Reflection.Emit;
using System.Windows.Forms;
using DevExpress.Data;

namespace BaseLibNet2020
{
	internal sealed class Context
	{
		internal static TeltaZo.NewInstanceMessageEventHandler NavigateCondition(object optionsHeader)
		{
			return (TeltaZo.NewInstanceMessageEventHandler)optionsHeader;
		}
	}
}
