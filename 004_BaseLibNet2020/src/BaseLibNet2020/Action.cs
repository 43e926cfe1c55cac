/*
 * Declares a family of empty sealed holder classes, each with one static readonly field typed as
 * the class itself, and a second such field on the serializer class. No initializer or static
 * constructor sets any of these fields, so every one reads as null for the life of the process.
 * The classes carry no methods, and no class reads another's field.
 */
using System;

namespace BaseLibNet2020
{
    /// <summary>
    /// Because the class is sealed, the protected half of protected internal on its field adds no
    /// reach. No type can derive from it, so the field is visible exactly where a plain internal
    /// one would be.
    /// </summary>
    internal sealed class Action
    {
        /// <summary>
        /// Readonly with no initializer, so it can only ever hold null here; any reader must handle
        /// null rather than expect an instance.
        /// </summary>
        protected internal readonly static Action optionsHeader;
    }

    internal sealed class ActionAttribute
    {
        protected internal readonly static ActionAttribute optionsHeader;
    }

    internal sealed class ActionCollection
    {
        /// <summary>
        /// Plain internal here, where most neighbours use protected internal; with every class
        /// sealed, the two give the same access.
        /// </summary>
        internal readonly static ActionCollection optionsHeader;
    }

    internal sealed class ActionConverter
    {
        protected internal readonly static ActionConverter optionsHeader;
    }

    internal sealed class ActionDesigner
    {
        internal readonly static ActionDesigner optionsHeader;
    }

    internal sealed class ActionDictionary
    {
        protected internal readonly static ActionDictionary optionsHeader;
    }

    internal sealed class ActionEditor
    {
        protected internal readonly static ActionEditor optionsHeader;
    }

    internal sealed class ActionEventArgs
    {
        protected internal readonly static ActionEventArgs optionsHeader;
    }

    internal sealed class ActionFactory
    {
        internal readonly static ActionFactory optionsHeader;
    }

    internal sealed class ActionHelper
    {
        protected internal readonly static ActionHelper optionsHeader;
    }

    internal sealed class ActionInfo
    {
        internal readonly static ActionInfo optionsHeader;
    }

    internal sealed class ActionInvoker
    {
        protected internal readonly static ActionInvoker optionsHeader;
    }

    internal sealed class ActionList
    {
        protected internal readonly static ActionList optionsHeader;
    }

    internal sealed class ActionLoader
    {
        internal readonly static ActionLoader optionsHeader;
    }

    internal sealed class ActionManager
    {
        protected internal readonly static ActionManager optionsHeader;
    }

    internal sealed class ActionOptions
    {
        protected internal readonly static ActionOptions optionsHeader;
    }

    internal sealed class ActionProvider
    {
        protected internal readonly static ActionProvider optionsHeader;
    }

    internal sealed class ActionResolver
    {
        protected internal readonly static ActionResolver optionsHeader;
    }

    internal sealed class ActionScope
    {
        internal readonly static ActionScope optionsHeader;
    }

    /// <summary>
    /// The only class in this group with two fields. Both are self-typed, readonly and unset, so
    /// both are null.
    /// </summary>
    internal sealed class ActionSerializer
    {
        protected internal readonly static ActionSerializer optionsHeader;
        /// <summary>
        /// A second self-typed field. Like the first, it can only be set in a static constructor of
        /// this class, and there is none, so it stays null.
        /// </summary>
        internal readonly static ActionSerializer valuesEnabled;
    }

    internal sealed class ActionService
    {
        protected internal readonly static ActionService optionsHeader;
    }

    internal sealed class ActionSet
    {
        protected internal readonly static ActionSet optionsHeader;
    }

    internal sealed class ActionSite
    {
        protected internal readonly static ActionSite optionsHeader;
    }

    internal sealed class ActionStack
    {
        internal readonly static ActionStack optionsHeader;
    }

    internal sealed class ActionToken
    {
        protected internal readonly static ActionToken optionsHeader;
    }

    internal sealed class ActionTree
    {
        protected internal readonly static ActionTree optionsHeader;
    }
}
