using System;

namespace TeltaZo
{
    /// <summary>Arguments of a ContinueEventDelegate.</summary>
    public class ContinueEventArgs : EventArgs
    {
    }

    /// <summary>Arguments of a DateTimeEventDelegate.</summary>
    public class DateTimeEventArgs : EventArgs
    {
    }
}
