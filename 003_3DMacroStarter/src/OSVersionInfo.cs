using System;

namespace _3DMacroStarter
{
    /// <summary>
    /// The Windows version and bitness the installer chooses its prerequisite packages by.
    /// </summary>
    public static class OSVersionInfo
    {
        public enum SoftwareArchitecture
        {
            Unknown,
            Bit32,
            Bit64
        }

        public static SoftwareArchitecture OSBits
        {
            get { return Environment.Is64BitOperatingSystem ? SoftwareArchitecture.Bit64 : SoftwareArchitecture.Bit32; }
        }

        /// <summary>Windows XP: NT 5.1, or 5.2 (XP x64).</summary>
        public static bool IsWinXP()
        {
            OperatingSystem os = Environment.OSVersion;
            return os.Platform == PlatformID.Win32NT && os.Version.Major == 5 && os.Version.Minor >= 1;
        }

        /// <summary>Windows Vista: NT 6.0.</summary>
        public static bool IsWinVista()
        {
            OperatingSystem os = Environment.OSVersion;
            return os.Platform == PlatformID.Win32NT && os.Version.Major == 6 && os.Version.Minor == 0;
        }

        /// <summary>A 32-bit process on 64-bit Windows, where System32 is redirected to SysWOW64.</summary>
        public static bool Is32BitProcessOn64BitProcessor()
        {
            return Environment.Is64BitOperatingSystem && !Environment.Is64BitProcess;
        }
    }
}
