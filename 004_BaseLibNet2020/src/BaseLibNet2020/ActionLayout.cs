/*
 * Yields the runtime type handle of System.Object from one stateless static method;
 * Type.GetTypeFromHandle maps it back to a Type.
 */
using System;
using System.Security;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using DevExpress.Utils;
using DevExpress.Utils.Drawing;
using DevExpress.XtraLayout;

namespace BaseLibNet2020
{
	internal sealed class ActionLayout
	{
		internal static RuntimeTypeHandle NavigateCondition()
		{
			return typeof(object).TypeHandle;
		}
	}
}
