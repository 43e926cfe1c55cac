/*
 * Casts an object to a DevExpress BarItemLink. A null passes through as null, and any other type
 * throws InvalidCastException.
 */
using System.Security;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using DevExpress.XtraBars;

namespace BaseLibNet2020
{
	internal sealed class ActionQueue
	{
		internal static BarItemLink NavigateCondition(object optionsHeader)
		{
			return (BarItemLink)optionsHeader;
		}
	}
}
