namespace BelleLio
{
	internal sealed class ActivityOptions
	{
		/// <summary>
		/// Sets type and name to null and trim to false.
		/// </summary>
		internal static void Reset(ref StubContext value)
		{
			value = default(StubContext);
		}
	}
}
