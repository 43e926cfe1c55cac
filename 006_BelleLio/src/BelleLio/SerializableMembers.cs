/*
 * Builds the table of a type's serializable fields and readable properties, keyed by serialized
 * name, and caches one table per type and flag pair. Read walks the type and its base types. It
 * picks members either by their SerializeAttribute name or by a derived name. For each member it
 * records whether it is a Nullable value type and whether it uses a native serializer. The result
 * goes into a static cache that all threads share under one lock.
 */
using TeltaZo;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace BelleLio
{
    class SerializableMembers
    {
        internal Type type;
        internal Dictionary<string, SerializableMember> dict = new Dictionary<string, SerializableMember>();

        private static Dictionary<CacheKey, SerializableMembers> cache = new Dictionary<CacheKey, SerializableMembers>();
        /// <summary>
        /// Base types at which the upward walk stops; if this starts out null, the first cache miss
        /// fills it with object and MarshalByRefObject.
        /// </summary>
        private static HashSet<Type> vSkips = NullTypeSet.Value;
        private static object threadSafe = new object();

        internal static SerializableMembers Read(Type type, bool nameTable = true, bool createTable = false)
        {
            var key = new CacheKey { type = type, nameTable = nameTable, createTable = createTable };
            // The lookup takes the lock too, as another thread may be writing the cache; only a
            // miss builds the entry.
            SerializableMembers data;
            lock (threadSafe) data = ReflectUti.GetOrDefault(cache, key, null);

            // On a miss the table is built inside the lock; two threads that both miss each build
            // one, and the second store replaces the first.
            if (data == null) lock (threadSafe) if (data == null)
                    {
                        if (vSkips == null)
                        {
                            vSkips = new HashSet<Type>();
                            var ignore1 = vSkips.Add(Type.GetTypeFromHandle(ObjectTypeHandle.GetTypeHandle()));
                            var ignore2 = vSkips.Add(Type.GetTypeFromHandle(MarshalByRefObjectTypeHandle.GetTypeHandle()));
                        }

                        data = new SerializableMembers();
                        var fieldNames = new HashSet<string>();

                        // Walks from the given type toward its bases, derived members first, so
                        // with a name table a derived member claims a name before any base member
                        // can.
                        for (var t = type; t != null && t != Type.GetTypeFromHandle(ObjectTypeHandle.GetTypeHandle()) && !vSkips.Contains(t); t = t.BaseType)
                        {
                            // Members with a SerializeAttribute sort by its order and others count
                            // as 0; OrderBy is stable, so orders 2, none, -1 come out as -1, none,
                            // 2.
                            foreach (var field in ReflectUti.EnumFields(t, BindingFlags.FlattenHierarchy | BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public, false).OrderBy(u => ReflectUti.HasAttribute<SerializeAttribute>(u) ? ReflectUti.Attribute<SerializeAttribute>(u).order : 0))
                            {
                                var property = field as PropertyInfo;
                                // Skips properties that have no getter, public or not, and
                                // properties whose getter takes parameters, such as indexers.
                                if (property != null && (property.GetGetMethod(true) == null || property.GetGetMethod(true).GetParameters().Length > 0)) continue;

                                string name;
                                SerializeAttribute attribute;
                                if (nameTable)
                                {
                                    var data1 = ReflectUti.Attribute<SerializeAttribute>(field);
                                    // Only attributed members count in this mode, and the first
                                    // member to claim a name keeps it.
                                    if (data1 == null || fieldNames.Contains(data1.name)) continue;

                                    name = data1.name;
                                    attribute = data1;
                                }
                                else
                                {
                                    name = ReflectUti.Name(field, null, !createTable, false);

                                    // Members the name helper gives no usable name for are
                                    // dropped; this mode makes no duplicate check, so a later
                                    // member with the same name overwrites the earlier entry.
                                    if (StringUti.IsNull(name)) continue;
                                    attribute = ReflectUti.Attribute<SerializeAttribute>(field);
                                }

                                var ignore = fieldNames.Add(name);
                                var member = new SerializableMember() { field = field, attribute = attribute };

                                var type1 = ReflectUti.FieldType(field);
                                if (type1.IsValueType)
                                {
                                    // An int? member becomes int with nullable set, so the native
                                    // test below sees the underlying type.
                                    var type2 = Nullable.GetUnderlyingType(type1);
                                    if (type2 != null)
                                    {
                                        member.nullable = true;
                                        type1 = type2;
                                    }
                                }

                                // A member is native when its attribute asks for it or when
                                // Serializer.IsAttribute accepts the underlying type.
                                member.native = (null != attribute && attribute.nativeSerializer) || Serializer.IsAttribute(type1);

                                data.dict[name] = member;
                            }
                        }

                        // The key holds both flags, so reading the same type with different flags
                        // builds separate entries.
                        cache[key] = data;
                    }

            // Reads the cache again, under the lock, not the local, so the caller gets whatever
            // entry is stored last.
            lock (threadSafe) return ReflectUti.GetOrDefault(cache, key, null);
        }

        internal class SerializableMember
        {
            //成员
            internal MemberInfo field;

            internal SerializeAttribute attribute;

            internal bool native;

            internal bool nullable;
        }
        /// <summary>
        /// Compared with the default struct equality over all three fields.
        /// </summary>
        private struct CacheKey
        {
            internal Type type;

            internal bool nameTable;

            internal bool createTable;
        }
    }
}
