/*
 * Declares more empty sealed holder classes for two families. Most have a single static readonly
 * field typed as the class itself, and with nothing assigning it, it is always null. Three classes
 * hold other types instead: a string list, a byte array and an IEnumerator. These are plain static
 * fields, so any code in the assembly may assign them, and the values are shared process-wide.
 * They have no synchronisation, so threads that write and read them must coordinate among
 * themselves.
 */
using System.Collections.Generic;

namespace BaseLibNet2020
{
    /// <summary>
    /// Sealed, so protected internal on its field reaches no further than internal; no subclass can
    /// exist to use the protected part.
    /// </summary>
    internal sealed class ActivatorAttribute
    {
        protected internal readonly static ActivatorAttribute optionsHeader;
    }

    internal sealed class ActivatorCollection
    {
        protected internal readonly static ActivatorCollection optionsHeader;
    }

    internal sealed class ActivatorContext
    {
        protected internal readonly static ActivatorContext optionsHeader;
    }

    internal sealed class ActivatorConverter
    {
        protected internal readonly static ActivatorConverter optionsHeader;
    }

    internal sealed class ActivatorDesigner
    {
        protected internal readonly static ActivatorDesigner optionsHeader;
    }

    /// <summary>
    /// Plain internal where most siblings use protected internal; for a sealed class the access is
    /// the same.
    /// </summary>
    internal sealed class ActivatorDictionary
    {
        internal readonly static ActivatorDictionary optionsHeader;
    }

    internal sealed class ActivatorEditor
    {
        protected internal readonly static ActivatorEditor optionsHeader;
    }

    internal sealed class ActivatorEventArgs
    {
        protected internal readonly static ActivatorEventArgs optionsHeader;
    }

    internal sealed class ActivatorFactory
    {
        internal readonly static ActivatorFactory optionsHeader;
    }

    internal sealed class ActivatorHelper
    {
        internal readonly static ActivatorHelper optionsHeader;
    }

    internal sealed class ActivatorInfo
    {
        protected internal readonly static ActivatorInfo optionsHeader;
    }

    internal sealed class ActivatorInvoker
    {
        protected internal readonly static ActivatorInvoker optionsHeader;
    }

    internal sealed class ActivatorLayout
    {
        protected internal readonly static ActivatorLayout optionsHeader;
    }

    /// <summary>
    /// Unlike its neighbours, this class's field is neither self-typed nor readonly.
    /// </summary>
    internal sealed class ActivatorList
    {
        /// <summary>
        /// Because it is not readonly, any internal code can replace the list object itself, not
        /// only change its contents. It starts null, so the first user must assign a new list
        /// before calling Add, or the call throws NullReferenceException. Code that holds a
        /// reference to an earlier list keeps seeing that list after a replacement.
        /// </summary>
        internal static System.Collections.Generic.List<string> optionsHeader;
    }

    internal sealed class ActivatorLoader
    {
        internal readonly static ActivatorLoader optionsHeader;
    }

    internal sealed class ActivatorOptions
    {
        internal readonly static ActivatorOptions optionsHeader;
    }

    internal sealed class ActivatorProvider
    {
        protected internal readonly static ActivatorProvider optionsHeader;
    }

    internal sealed class ActivatorQueue
    {
        protected internal readonly static ActivatorQueue optionsHeader;
    }

    /// <summary>
    /// Holds a byte array rather than an instance of the class.
    /// </summary>
    internal sealed class ActivatorResolver
    {
        /// <summary>
        /// A mutable static array shared by every caller. Swapping the reference and writing into
        /// its elements are both seen process-wide. It starts null, so reading Length before
        /// assignment throws NullReferenceException.
        /// </summary>
        internal static byte[] optionsHeader;
    }

    internal sealed class ActivatorScope
    {
        internal readonly static ActivatorScope optionsHeader;
    }

    internal sealed class ActivatorSerializer
    {
        protected internal readonly static ActivatorSerializer optionsHeader;
    }

    internal sealed class ActivatorService
    {
        internal readonly static ActivatorService optionsHeader;
    }

    internal sealed class ActivatorSet
    {
        internal readonly static ActivatorSet optionsHeader;
    }

    internal sealed class ActivatorSettings
    {
        internal readonly static ActivatorSettings optionsHeader;
    }

    internal sealed class ActivatorStack
    {
        internal readonly static ActivatorStack optionsHeader;
    }

    internal sealed class ActivatorStream
    {
        protected internal readonly static ActivatorStream optionsHeader;
    }

    internal sealed class ActivatorTable
    {
        protected internal readonly static ActivatorTable optionsHeader;
    }

    internal sealed class ActivatorToken
    {
        protected internal readonly static ActivatorToken optionsHeader;
    }

    internal sealed class ActivatorType
    {
        protected internal readonly static ActivatorType optionsHeader;
    }

    /// <summary>
    /// From here on, the same holder pattern repeats for a second family; each self-typed field is
    /// again unset and null.
    /// </summary>
    internal sealed class Activity
    {
        internal readonly static Activity optionsHeader;
    }

    internal sealed class ActivityAttribute
    {
        protected internal readonly static ActivityAttribute optionsHeader;
    }

    internal sealed class ActivityCollection
    {
        protected internal readonly static ActivityCollection optionsHeader;
    }

    internal sealed class ActivityContext
    {
        internal readonly static ActivityContext optionsHeader;
    }

    /// <summary>
    /// Holds an enumerator instead of a self-typed instance.
    /// </summary>
    internal sealed class ActivityConverter
    {
        /// <summary>
        /// Starts null and is not readonly. An enumerator is single-pass: once MoveNext has
        /// returned false on the stored instance, reading on through that same instance yields no
        /// further items.
        /// </summary>
        internal static System.Collections.IEnumerator optionsHeader;
    }

    internal sealed class ActivityDesigner
    {
        protected internal readonly static ActivityDesigner optionsHeader;
    }

    internal sealed class ActivityDictionary
    {
        internal readonly static ActivityDictionary optionsHeader;
    }

    internal sealed class ActivityEditor
    {
        internal readonly static ActivityEditor optionsHeader;
    }

    internal sealed class ActivityEventArgs
    {
        internal readonly static ActivityEventArgs optionsHeader;
    }

    internal sealed class ActivityFactory
    {
        internal readonly static ActivityFactory optionsHeader;
    }

    internal sealed class ActivityHelper
    {
        protected internal readonly static ActivityHelper optionsHeader;
    }

    internal sealed class ActivityInfo
    {
        internal readonly static ActivityInfo optionsHeader;
    }

    internal sealed class ActivityInvoker
    {
        internal readonly static ActivityInvoker optionsHeader;
    }

    internal sealed class ActivityLayout
    {
        protected internal readonly static ActivityLayout optionsHeader;
    }

    internal sealed class ActivityList
    {
        internal readonly static ActivityList optionsHeader;
    }

    internal sealed class ActivityOptions
    {
        protected internal readonly static ActivityOptions optionsHeader;
    }

    internal sealed class ActivityProvider
    {
        protected internal readonly static ActivityProvider optionsHeader;
    }

    internal sealed class ActivityQueue
    {
        protected internal readonly static ActivityQueue optionsHeader;
    }

    internal sealed class ActivityResolver
    {
        internal readonly static ActivityResolver optionsHeader;
    }

    internal sealed class ActivityScope
    {
        protected internal readonly static ActivityScope optionsHeader;
    }

    internal sealed class ActivitySerializer
    {
        internal readonly static ActivitySerializer optionsHeader;
    }

    internal sealed class ActivityService
    {
        internal readonly static ActivityService optionsHeader;
    }

    internal sealed class ActivitySettings
    {
        internal readonly static ActivitySettings optionsHeader;
    }

    internal sealed class ActivitySite
    {
        internal readonly static ActivitySite optionsHeader;
    }

    internal sealed class ActivityStack
    {
        internal readonly static ActivityStack optionsHeader;
    }

    internal sealed class ActivityStream
    {
        protected internal readonly static ActivityStream optionsHeader;
    }

    internal sealed class ActivityTable
    {
        internal readonly static ActivityTable optionsHeader;
    }

    internal sealed class ActivityToken
    {
        protected internal readonly static ActivityToken optionsHeader;
    }

    internal sealed class ActivityTree
    {
        protected internal readonly static ActivityTree optionsHeader;
    }

    /// <summary>
    /// The only class in this second family with two fields.
    /// </summary>
    internal sealed class ActivityType
    {
        protected internal readonly static ActivityType optionsHeader;
        /// <summary>
        /// Like the first field it is readonly with no initializer, so it is null; treat both as
        /// absent.
        /// </summary>
        internal readonly static ActivityType valuesEnabled;
    }
}
