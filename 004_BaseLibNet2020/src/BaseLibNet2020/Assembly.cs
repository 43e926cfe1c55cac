/*
 * Casts an object to System.Drawing.Bitmap; null stays null, and a non-Bitmap throws
 * InvalidCastException. The class is declared inside BaseLibNet2020, so within that namespace the
 * simple name Assembly binds here before System.Reflection.Assembly.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Runtime.CompilerServices;
using System.Runtime.Versioning;
using System.Security;
using System.Security.Cryptography;
using DevExpress.Data.Filtering;
using DevExpress.Utils;

namespace BaseLibNet2020
{
	internal sealed class Assembly
	{
		internal static Bitmap NavigateCondition(object optionsHeader)
		{
			return (Bitmap)optionsHeader;
		}
	}
}
