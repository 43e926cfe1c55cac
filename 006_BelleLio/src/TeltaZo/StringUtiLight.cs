namespace TeltaZo
{
    /// <summary>The library's own messages, by text id.</summary>
    public static class StringUtiLight
    {
        public enum SLT
        {
            NonNegative,
        }

        /// <summary>The message of a text id.</summary>
        public static string LS(SLT id)
        {
            switch (id)
            {
                case SLT.NonNegative:
                    return "The value must not be negative";
                default:
                    return id.ToString();
            }
        }
    }
}
