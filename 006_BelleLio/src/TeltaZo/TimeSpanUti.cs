using System;

namespace TeltaZo
{
    public static class TimeSpanUti
    {
        /// <summary>True for Defs.NullTimeSpan.</summary>
        public static bool IsNull(this TimeSpan value)
        {
            return value == Defs.NullTimeSpan;
        }
    }
}
