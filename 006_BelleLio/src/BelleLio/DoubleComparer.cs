/*
 * Orders doubles ascending but never returns 0, so equal values compare as smaller rather than
 * equal.
 */
using System.Collections.Generic;


namespace BelleLio
{
    class DoubleComparer : IComparer<double>
    {

        public int Compare(double x, double y)
        {
            if (x <= y)
                return -1;
            return 1;
        }
    }
}
