using System;
using System.Collections.Generic;

#pragma warning disable CS1570
#pragma warning disable CS1591

namespace BaseLibNet2020
{
    internal  sealed class Drive
    {
        protected internal static  readonly Drive optionsHeader=default;
    }

    internal  sealed class DriveAttribute
    {
        protected internal  static readonly DriveAttribute optionsHeader = default;
    }

    internal  sealed class DriveCollection
    {
        /// <summary>
        /// The set is not created here, so it is null. Code must assign a new HashSet&lt;string&gt;
        /// before calling Add or Contains, or a NullReferenceException follows. Once created with
        /// the default comparer, the set compares strings by ordinal value, so "C" and "c" count as
        /// two distinct entries. Because the field is static and not readonly, any code in the
        /// assembly can replace the whole set.
        /// </summary>
        internal  static  System.Collections.Generic.HashSet<
                                                    System.String> optionsHeader=default;
    }

    internal  sealed class DriveContext
    {
        protected internal static readonly DriveContext optionsHeader = default;
    }

    internal  sealed class DriveConverter
    {
        internal  static readonly DriveConverter optionsHeader = default;
    }

    internal sealed class DriveDesigner
    {
        internal static readonly DriveDesigner optionsHeader = default;
    }

    internal sealed class DriveDictionary
    {
        internal static readonly DriveDictionary optionsHeader = default;
    }

    internal  sealed class DriveEditor
    {
        protected internal static readonly DriveEditor optionsHeader = default;
    }

    internal  sealed class DriveEventArgs
    {
        protected internal static readonly DriveEventArgs optionsHeader=default;
    }

    internal  sealed class DriveFactory
    {
        protected internal static readonly DriveFactory optionsHeader = default;
        /// <summary>
        /// A second null field in DriveFactory, stored apart from optionsHeader. readonly and the
        /// absence of a static constructor keep it null.
        /// </summary>
        internal static readonly DriveFactory valuesEnabled = default;
    }

    internal  sealed class DriveHelper
    {
        protected internal static readonly DriveHelper optionsHeader=default;
    }

    /// <summary>
    /// Inside namespace BaseLibNet2020, a bare DriveInfo resolves to this class rather than
    /// System.IO.DriveInfo, so code here that needs drive data must use the full System.IO name.
    /// The field is null.
    /// </summary>
    internal sealed class DriveInfo
    {
        internal static readonly DriveInfo optionsHeader = default;
    }

    internal  sealed class DriveInvoker
    {
        protected internal static readonly DriveInvoker optionsHeader=default;
    }

    internal  sealed class DriveLayout
    {
        internal  static readonly DriveLayout optionsHeader = default;
    }

    internal sealed class DriveList
    {
        /// <summary>
        /// The field is a single null reference of type DriveList, not a list of drives.
        /// </summary>
        internal static readonly DriveList optionsHeader = default;
    }
}
