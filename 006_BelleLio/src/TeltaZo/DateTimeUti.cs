using System;

namespace TeltaZo
{
    public static class DateTimeUti
    {
        /// <summary>True for Defs.NullDateTime, the value a DateTime holds when none was given.</summary>
        public static bool IsNull(this DateTime value)
        {
            return value == Defs.NullDateTime;
        }
    }
}
