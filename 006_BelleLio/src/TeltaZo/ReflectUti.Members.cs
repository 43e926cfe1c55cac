using System;
using System.Collections.Generic;
using System.Linq;

namespace TeltaZo
{
    public static partial class ReflectUti
    {
        /// <summary>
        /// Whether LoadTypes also loads every assembly file (Defs._dll) of the program folders. Off:
        /// the assemblies already loaded are registered, and each one loaded later is registered
        /// as it loads.
        /// </summary>
        static bool d_ = false;

        /// <summary>The key column: DataInterfaceBase never copies it between a record and members.</summary>
        internal const string _datamodel = CommonField.Id;

        public static bool HasAttribute(this object o, Type attr)
        {
            return o != null && HasAttribute(o.GetType(), attr);
        }

        /// <summary>True when the type or one of its bases carries attr or an attribute derived from it.</summary>
        public static bool HasAttribute(this Type type, Type attr)
        {
            return type != null && type.IsDefined(attr, true);
        }

        /// <summary>A copy of the collection, safe to enumerate while others change it.</summary>
        public static List<T> Secure<T>(this ICollection<T> collection)
        {
            return collection.ToList();
        }
    }
}
