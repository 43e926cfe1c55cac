namespace BelleLio
{
	internal sealed class ActivityOptions
	{
		/// <summary>
		/// Sets type and name to null and ignoreCase to false.
		/// </summary>
		internal static void Reset(ref EnumNameKey value)
		{
			value = default(EnumNameKey);
		}
	}
}
