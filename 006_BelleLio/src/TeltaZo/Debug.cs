using System;
using System.IO;

namespace TeltaZo
{
    /// <summary>
    /// Writes the library's diagnostics to TeltaZo.log in the temporary folder. A log that cannot
    /// be written is skipped, so logging never throws.
    /// </summary>
    internal static class Debug
    {
        internal static string LogFile => Path.Combine(Path.GetTempPath(), "TeltaZo.log");

        internal static void File(string text)
        {
            try
            {
                System.IO.File.AppendAllText(LogFile, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " " + text + Environment.NewLine);
            }
            catch
            {
            }
        }

        internal static void Error(string text)
        {
            File("Error: " + text);
        }

        internal static string Format(Exception e)
        {
            return e == null ? string.Empty : e.ToString();
        }
    }
}
