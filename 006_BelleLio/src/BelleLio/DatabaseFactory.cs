namespace BelleLio
{
	internal sealed class DatabaseFactory
	{
		/// <summary>
		/// Static and shared across the AppDomain; null until assigned.
		/// </summary>
		internal static System.Drawing.Bitmap Value;
	}
}
