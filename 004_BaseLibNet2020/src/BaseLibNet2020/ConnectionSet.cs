using System;

namespace BaseLibNet2020
{
	internal sealed class ConnectionSet
	{
		/// <summary>
		/// Returns the type handle for TeltaZo.Angle.
		/// </summary>
		internal static RuntimeTypeHandle NavigateCondition()
		{
			return typeof(TeltaZo.Angle).TypeHandle;
		}
	}
}
