using System;
using DevExpress.Data.Filtering;

namespace BaseLibNet2020
{
	internal sealed class ConditionInfo
	{
		/// <summary>
		/// Returns the type handle for TeltaZo.GeoUti.
		/// </summary>
		internal static RuntimeTypeHandle NavigateCondition()
		{
			return typeof(TeltaZo.GeoUti).TypeHandle;
		}
	}
}
