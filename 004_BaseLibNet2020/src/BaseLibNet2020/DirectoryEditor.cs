/*
 * Three helpers: one resets a list enumerator of three-part tuples to its default through ref, one
 * returns the runtime type handle of float, and one downcasts with as, giving null on a mismatch.
 */
using System;
using System.Collections.Generic;

namespace BaseLibNet2020
{
    internal sealed class DirectoryEditor
    {
        internal static void NavigateCondition(ref List<(string, object, string)>.Enumerator optionsHeader)
        {
            optionsHeader = default;
        }
    }

    internal sealed class DirectoryList
    {
        internal static RuntimeTypeHandle NavigateCondition()
        {
            return typeof(float).TypeHandle;
        }
    }

    internal sealed class DirectorySet
    {
        internal static TeltaZo.CheckEdit NavigateCondition(object optionsHeader)
        {
			return optionsHeader as TeltaZo.CheckEdit;
        }
    }
}
