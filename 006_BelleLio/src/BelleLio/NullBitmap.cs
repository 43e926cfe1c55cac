namespace BelleLio
{
	internal sealed class NullBitmap
	{
		/// <summary>
		/// Nothing assigns it, so every read gives null.
		/// </summary>
		internal static System.Drawing.Bitmap Value;
	}
}
