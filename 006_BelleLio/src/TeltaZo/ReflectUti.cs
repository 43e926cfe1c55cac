using System;
using System.Collections;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using BelleLio;

namespace TeltaZo
{
    public static partial class ReflectUti
    {
        public const BindingFlags defaultPublicBindingFlags = BindingFlags.Instance | BindingFlags.Public | BindingFlags.FlattenHierarchy;
        public const BindingFlags defaultPrivateBindingFlags = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.FlattenHierarchy;

        /// Nome Tipo
        static Dictionary<string, Type> typesByName = new Dictionary<string, Type>();

        /// Tipo - Nome
        static Dictionary<Type, string> namesByType = new Dictionary<Type, string>();

        /// Nome - Assemblies
        static Dictionary<string, Assembly> assembliesByName;

        /// Ottimizza ricerca attributi
        static Dictionary<Type, object> attributeCache = new Dictionary<Type, object>();

        static Dictionary<EnumNameKey, object> enumNameCache = new Dictionary<EnumNameKey, object>();

        static HashSet<string> registeredAssemblies = new HashSet<string>();

        static bool isLoading = false;

        static Random random = new Random();

        static Type[] emptyTypes = new Type[0];

        static object[] emptyArgs = new object[0];

        static void EnsureTypes(bool force)
        {
            if (!force)
            {
                if (typesByName.Count > 0 || isLoading)
                    return;
            }

            lock (namesByType)
            {
                if (!force)
                {
                    if (typesByName.Count > 0 || isLoading)
                        return;
                }

                isLoading = true;

                try
                {
                    LoadTypes();
                }
                catch (Exception)
                { }
                finally
                {
                    isLoading = false;
                }
            }
        }

        class AssemblyCollector
        {
            public List<Assembly> assemblies;

            internal void LoadFromSearchPath(string path)
            {
                AssemblyName an;
                // a native library in the folder is no assembly: it is skipped, not the whole load
                try { an = AssemblyName.GetAssemblyName(path); }
                catch (BadImageFormatException) { return; }
                Assembly assembly = AppDomain.CurrentDomain.Load(an);

                this.assemblies.Add(assembly);
            }

            internal void LoadFromBaseDirectory(string path)
            {
                AssemblyName an;
                // a native library in the folder is no assembly: it is skipped, not the whole load
                try { an = AssemblyName.GetAssemblyName(path); }
                catch (BadImageFormatException) { return; }
                Assembly assembly = AppDomain.CurrentDomain.Load(an);

                this.assemblies.Add(assembly);
            }
        }

        static void LoadTypes()
        {
            AssemblyCollector collector = new AssemblyCollector();

            collector.assemblies = AppDomain.CurrentDomain.GetAssemblies().ToList();

            if (d_ && !AppDomain.CurrentDomain.RelativeSearchPath.IsNull())
                Directory.GetFiles(AppDomain.CurrentDomain.RelativeSearchPath, Defs._dll).ToList().ForEach(collector.LoadFromSearchPath);

            if (d_ && !AppDomain.CurrentDomain.BaseDirectory.IsNull())
                Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, Defs._dll).ToList().ForEach(collector.LoadFromBaseDirectory);

            AddType("CraDao", typeof(int));
            AddType("CraDataSet", typeof(long));
            AddType("CraDataSet_Editor", typeof(double));
            AddType("CraDataSet_DsDesc", typeof(float));
            AddType("CraDataSet_Web", typeof(decimal));
            AddType("CraDataSet_Db", typeof(long));
            AddType("CraDataSet_Str", typeof(string));

            Type extraType = Type.GetTypeFromHandle(BoolTypeHandle.GetTypeHandle());

            AddType(typeof(int).Name, typeof(int));
            AddType(typeof(long).Name, typeof(long));
            AddType(typeof(double).Name, typeof(double));
            AddType(typeof(float).Name, typeof(float));
            AddType(typeof(decimal).Name, typeof(decimal));
            AddType(typeof(string).Name, typeof(string));
            AddType(extraType.Name, extraType);

            if (Assembly.GetEntryAssembly() != null)
                RegisterAssembly(Assembly.GetEntryAssembly());

            RegisterAssembly(Assembly.GetExecutingAssembly());

            foreach (Assembly a in AppDomain.CurrentDomain.GetAssemblies())
                RegisterAssembly(a);

            foreach (var asmCaricato in collector.assemblies)
                RegisterAssembly(asmCaricato);

            AppDomain.CurrentDomain.AssemblyLoad += (o, args) => RegisterAssembly(args.LoadedAssembly);
        }

        public static void RegisterAssembly(Assembly assembly)
        {
            lock (namesByType)
            {
                if (assembly == null ||
                    assembly.FullName.StartsWith("System.") ||
                    assembly.FullName.StartsWith("Microsoft.") ||
                    assembly.FullName.StartsWith("AppCodeImp.Business.") ||
                    registeredAssemblies.Contains(assembly.FullName) || assembly.GlobalAssemblyCache)
                    return;

                if (!registeredAssemblies.Add(assembly.FullName))
                    return;

                foreach (var fi in assembly.GetTypesSecure(false))
                {
                    try { AddType(fi); }
                    catch { }
                }
            }
        }

        static void AddType(string name, Type type)
        {
            if (typesByName.ContainsKey(name)) return;
            typesByName[name] = type;

            if (type != null)
                namesByType[type] = name;
        }

        static void AddType(Type type)
        {
            if (type == null) return;

            string fullName = type.FullName;
            if (fullName.StartsWith("System.")) return;

            if (typesByName.ContainsKey(fullName)) return;

            try
            {
                var serAtt = type.Attribute<SerializeAttribute>();
                if (serAtt != null && !serAtt.name.IsNull())
                {
                    if (!typesByName.ContainsKey(serAtt.name))
                    {
                        typesByName[serAtt.name] = type;
                        namesByType[type] = serAtt.name;
                    }
                }
                else
                {
                    var nameAtt = type.Attribute<NameAttribute>();
                    if (nameAtt != null && !nameAtt.name.IsNull())
                    {
                        if (!typesByName.ContainsKey(nameAtt.name))
                        {
                            typesByName[nameAtt.name] = type;
                            namesByType[type] = nameAtt.name;
                        }
                    }
                }
            }
            catch { }

            try
            {
                var altAtt = type.Attribute<AlternateNamesAttribute>();
                if (altAtt != null)
                {
                    foreach (string name in altAtt.names)
                        if (!typesByName.ContainsKey(name))
                            typesByName[name] = type;
                }
            }
            catch { }
        }

        public static string FriendlyName(this Type type, bool onlyFriendly = false)
        {
            if (type == null)
            {
                if (!onlyFriendly)
                    return Defs.nullstring;
                return null;
            }

            NameAttribute att = type.Attribute<NameAttribute>();
            if (att != null && !att.name.IsNull())
                return att.name;

            SerializeAttribute ser = type.Attribute<SerializeAttribute>();
            if (ser != null && !ser.name.IsNull())
                return ser.name;

            if (onlyFriendly && !type.IsValueType && type != typeof(string))
                return null;

            return type.Name;
        }

        public static string TypeName(this Type type)
        {
            EnsureTypes(false);

            lock (namesByType)
            {
                if (namesByType.ContainsKey(type))
                    return namesByType[type];
            }

            return type.Name;
        }

        public static Type FindType(this string name)
        {
            if (name.IsNull()) return null;

            EnsureTypes(false);

            lock (namesByType)
            {
                if (!typesByName.ContainsKey(name))
                    EnsureTypes(true);

                if (typesByName.ContainsKey(name))
                    return typesByName[name];

                typesByName[name] = null;
                return typesByName[name];
            }
        }

        public static IEnumerable<Type> FindTypes(string search)
        {
            if (search.IsNull()) yield break;

            search = search.WildcardToRegex();

            EnsureTypes(false);

            KeyValuePair<string, Type>[] all;
            lock (namesByType)
                all = typesByName.ToArray();

            foreach (var ii in all)
            {
                if (!Regex.IsMatch(ii.Key, search)) continue;
                yield return ii.Value;
            }
        }

        public static Assembly FindAssembly(string Name)
        {
            if (assembliesByName == null)
            {
                assembliesByName = new Dictionary<string, Assembly>();

                foreach (Assembly aa in AppDomain.CurrentDomain.GetAssemblies())
                {
                    // NO Exception for Assemblies in CodeDom without AssemblyName,EX:
                    // System.Reflection.TargetInvocationException: Al destinatario della chiamata è stata generata un'eccezione. --->  System.InvalidOperationException: Non è stato possibile ottenere il nome dell'assembly per l'assembly dinamico.
                    try { assembliesByName[aa.FullName.Split(',')[0]] = aa; }
                    catch { }
                }
            }

            if (assembliesByName.ContainsKey(Name))
                return assembliesByName[Name];

            return null;
        }

        /// From *.Max(object.MinValue)
        public static T Max<T>(this IEnumerable<T> enumerable, T def)
        {
            if (enumerable == null) return def;
            return enumerable.DefaultIfEmpty(def).Max();
        }

        /// From *.Max(func,object.MinValue)
        public static TResult Max<T, TResult>(this IEnumerable<T> enumerable, Func<T, TResult> func, TResult def)
        {
            if (enumerable == null || !enumerable.Any()) return def;
            return enumerable.Max(func);
        }

        //---------------------------------------------------------------------
        public static bool IsOrSubclassOf(this Type type, Type parentType)
        {
            if (type.IsAssignableFrom(parentType)
                || type.IsSubclassOf(parentType))
                return true;

            return false;
        }

        //---------------------------------------------------------------------
        public static object Attribute(this MethodInfo mi, Type attr)
        {
            if (mi == null) return null;

            object[] attributes = mi.GetCustomAttributes(true);

            foreach (object attribute in attributes)
            {
                Type attrType = attribute.GetType();

                // if type is the same or is derived
                if (attrType.IsAssignableFrom(attr)
                    || attrType.IsSubclassOf(attr))
                    return attribute;
            }

            return null;
        }

        public static IEnumerable<Type> GetDerived(this Type type)
        {
            Type[] all;
            lock (namesByType)
                all = namesByType.Keys.ToArray();

            foreach (var ii in all)
            {
                if (!ii.IsSubclassOf(type))
                    continue;

                yield return ii;
            }
        }

        public static void SetNull(this MemberInfo mi, object o)
        {
            if (mi.FieldType() == typeof(int))
                mi.SetValue(o, int.MaxValue);
            else if (mi.FieldType() == typeof(long))
                mi.SetValue(o, long.MaxValue);
            else if (mi.FieldType() == typeof(float))
                mi.SetValue(o, float.NaN);
            else if (mi.FieldType() == typeof(double))
                mi.SetValue(o, double.NaN);
            else if (mi.FieldType() == typeof(decimal))
                mi.SetValue(o, decimal.MaxValue);
            else if (mi.FieldType() == typeof(DateTime))
                mi.SetValue(o, Defs.NullDateTime);
            else if (mi.FieldType() == typeof(TimeSpan))
                mi.SetValue(o, Defs.NullTimeSpan);
            else
            {
                try { mi.SetValue(o, null); }
                catch { }
            }
        }

        public static Object Attribute(this Type type, Type attr)
        {
            if (type == null) return null;

            if (attributeCache.ContainsKey(type))
                return attributeCache[type];

            object[] attributes = type.GetCustomAttributes(true);

            foreach (Attribute attribute in attributes)
            {
                Type attrType = attribute.GetType();

                // if type is the same or is derived
                if (attrType.IsAssignableFrom(attr)
                    || attrType.IsSubclassOf(attr))
                {
                    attributeCache[type] = attribute;
                    return attribute;
                }
            }

            attributeCache[type] = null;

            return null;
        }

        public static bool HasAttribute<T>(this object o) where T : Attribute
        {
            return HasAttribute(o, typeof(T));
        }

        public static bool HasAttribute<T>(this Type type) where T : Attribute
        {
            return HasAttribute(type, typeof(T));
        }

        public static bool HasAttribute<T>(this MemberInfo mi) where T : Attribute
        {
            return mi.Attribute<T>() != null;
        }

        public static T Attribute<T>(this Type type) where T : Attribute
        {
            Type attr = typeof(T);

            foreach (Attribute attribute in type.GetCustomAttributes(true))
            {
                Type attrType = attribute.GetType();

                // if type is the same or is derived
                if (attrType == attr
                    || attrType.IsAssignableFrom(attr)
                    || attrType.IsSubclassOf(attr))
                    return attribute as T;
            }

            return null;
        }

        [Obsolete("usa Attribute(...")]
        public static T FindAttribute<T>(this MethodInfo mi) where T : Attribute
        {
            return mi.Attribute<T>();
        }

        [Obsolete("usa Attribute(...")]
        public static T FindAttribute<T>(this FieldInfo fi) where T : Attribute
        {
            return ((MemberInfo)fi).Attribute<T>();
        }

        [Obsolete("usa Attribute(...")]
        public static T FindAttribute<T>(this PropertyInfo pi) where T : Attribute
        {
            return ((MemberInfo)pi).Attribute<T>();
        }

        public static T Attribute<T>(this MethodInfo mi) where T : Attribute
        {
            Type attr = typeof(T);

            foreach (Attribute attribute in mi.GetCustomAttributes(true))
            {
                Type attrType = attribute.GetType();

                // if type is the same or is derived
                if (attrType == attr
                    || attrType.IsAssignableFrom(attr)
                    || attrType.IsSubclassOf(attr))
                    return attribute as T;
            }

            return null;
        }

        public static T Attribute<T>(this MemberInfo mi) where T : class
        {
            if (!typeof(T).IsInterface)
            {
                Type attr = typeof(T);

                foreach (Attribute attribute in mi.GetCustomAttributes(true))
                {
                    Type attrType = attribute.GetType();

                    // if type is the same or is derived
                    if (attrType == attr
                        || attrType.IsAssignableFrom(attr)
                        || attrType.IsSubclassOf(attr))
                        return attribute as T;
                }
            }
            else
            {
                foreach (Attribute attribute in mi.GetCustomAttributes(true))
                {
                    if (attribute.GetType().HasInterface(typeof(T)))
                        return attribute as T;
                }
            }

            return null;
        }

        public static MethodInfo StaticMethod(this Type type, string name, BindingFlags flags = BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.FlattenHierarchy)
        {
            foreach (MethodInfo mi in type.GetMethods(flags))
            {
                if (mi.Name == name)
                    return mi;
            }
            return null;
        }

        //---------------------------------------------------------------------

        public static T GetValue<T>(this object obj, string fieldName, BindingFlags flags = BindingFlags.Instance
                    | BindingFlags.Public
                    | BindingFlags.NonPublic
                    | BindingFlags.FlattenHierarchy)
        {
            object oo = obj.GetValue(fieldName, flags);

            if (oo == null)
                return default;

            return (T)oo;
        }

        public static object GetValue(this object obj, string fieldName, BindingFlags flags = BindingFlags.Instance
                    | BindingFlags.Public
                    | BindingFlags.NonPublic
                    | BindingFlags.FlattenHierarchy)
        {
            if (obj == null) return null;

            MemberInfo fi = obj.GetType().FindField(fieldName);
            if (fi == null) return null;

            return fi.GetValue(obj);
        }

        public static T GetValue<T>(this MemberInfo mi, object obj)
        {
            if (obj != null)
                return (T)mi.GetValue(obj);

            return default(T);
        }

        public static void SetObjectValue(this object obj, string fieldName, object value, BindingFlags flags = BindingFlags.Instance
                    | BindingFlags.Public
                    | BindingFlags.NonPublic
                    | BindingFlags.FlattenHierarchy)
        {
            if (obj == null) return;

            MemberInfo fi = obj.GetType().FindField(fieldName);
            if (fi == null) return;

            fi.SetValue(obj, Convert.ChangeType(value, fi.FieldType()));
        }

        //---------------------------------------------------------------------
        public static bool CanRead(this MemberInfo mi)
        {
            try
            {
                switch (mi)
                {
                    case FieldInfo fi:
                        return true;
                    case PropertyInfo pi:
                        return pi.CanRead;
                }
            }
            catch
            { }

            return false;
        }

        public static bool CanWrite(this MemberInfo mi)
        {
            try
            {
                switch (mi)
                {
                    case FieldInfo fi:
                        return true;
                    case PropertyInfo pi:
                        return pi.CanWrite;
                }
            }
            catch
            { }

            return false;
        }
        public static object GetValue(this MemberInfo mi, object o)
        {
            try
            {
                switch (mi)
                {
                    case FieldInfo fi:
                        return fi.GetValue(o);
                    case PropertyInfo pi:
                        return pi.GetValue(o);
                }
            }
            catch
            { }

            return null;
        }

        public static bool IsReadOnly(this MemberInfo mi)
        {
            if (mi is FieldInfo fii)
                return false;
            if (mi is PropertyInfo pii)
                return !pii.CanWrite;

            return true;
        }

        public static void SetValue(this MemberInfo mi, object o, object value)
        {
            if (mi is FieldInfo fi)
                fi.SetValue(o, ConvertTo(value, mi.FieldType()));
            else if (mi is PropertyInfo pi)
            {
                if (pi.CanWrite)
                    pi.SetValue(o, ConvertTo(value, mi.FieldType()), null);
            }

            return;
        }

        public static T ConvertTo<T>(this object value)
        {
            return (T)value.ConvertTo(typeof(T));
        }

        public static T ConvertTo<T>(this object value, T defaultValue)
        {
            T out_obj = (T)value.ConvertTo(typeof(T));

            if (!out_obj.IsNull())
                return out_obj;

            return defaultValue;
        }

        public static object ConvertTo(this object value, Type target)
        {
            bool bNullable = Nullable.GetUnderlyingType(target) != null;
            target = Nullable.GetUnderlyingType(target) ?? target;

            if (value != null && value != DBNull.Value)
            {
                var type = value.GetType();
                if (type == target || target.IsAssignableFrom(type))
                    return value;

                if (target == typeof(int))
                {
                    if (value is double) return (int)(double)value;
                    if (value is decimal) return (int)(decimal)value;
                    if (value is float) return (int)(float)value;
                    if (value is long) return (int)(long)value;
                    if (value is int) return value;

                    if (value is String) return value.ToString().ToInt(0);

                    if (!bNullable) return int.MaxValue;

                    return null;
                }
                else if (target == typeof(long))
                {
                    if (value is double) return (long)(double)value;
                    if (value is decimal) return (long)(decimal)value;
                    if (value is float) return (long)(float)value;
                    if (value is long) return (long)value;
                    if (value is int) return (long)(int)value;

                    if (value is String) return value.ToString().ToLong(0);
                    if (!bNullable) return long.MaxValue;

                    return null;
                }
                else if (target == typeof(double))
                {
                    if (type == typeof(int)) return (double)(int)value;
                    if (type == typeof(long)) return (double)(long)value;
                    if (type == typeof(decimal)) return (double)(decimal)value;
                    if (type == typeof(float)) return (double)(float)value;
                    if (type == typeof(double)) return (double)value;
                    if (value is String) return value.ToString().ToDoubleUSA(0);
                    if (!bNullable) return double.NaN;

                    return null;
                }
                else if (target == typeof(decimal))
                {
                    if (type == typeof(int)) return (decimal)(int)value;
                    if (type == typeof(long)) return (decimal)(long)value;
                    if (type == typeof(double)) return (decimal)(double)value;
                    if (type == typeof(float)) return (decimal)(float)value;
                    if (type == typeof(decimal)) return (decimal)value;
                    if (value is String) return (decimal)value.ToString().ToDoubleUSA(0);
                    if (!bNullable) return decimal.MaxValue;

                    return null;
                }
                else if (target == typeof(float))
                {
                    if (type == typeof(int)) return (float)(int)value;
                    if (type == typeof(long)) return (float)(long)value;
                    if (type == typeof(decimal)) return (float)(decimal)value;
                    if (type == typeof(double)) return (float)(double)value;
                    if (type == typeof(float)) return (float)value;
                    if (value is String) return (float)value.ToString().ToDoubleUSA(0);
                    if (!bNullable) return float.NaN;

                    return null;
                }
                else if (target.IsEnum)
                {
                    if (value is string)
                        return EnumFromName(target, (string)value);
                }
                else if (target == typeof(TimeSpan))
                {
                    if (type == typeof(string))
                    {
                        object O = null;

                        try { O = Convert.ChangeType(value, target); }
                        catch { }

                        object DTO = O; /// NOT MANAGED NULL ==> ERROR!!!
                        if (O == null)
                        {
                            if (!bNullable) return Defs.NullTimeSpan;
                            DTO = null;
                        }

                        return DTO;
                    }
                }
                else if (target == typeof(DateTime))
                {
                    if (type == typeof(string))
                    {
                        object O = null;
                        try { O = Convert.ChangeType(value, target); }
                        catch { }

                        object DTO = O; /// NOT MANAGED NULL ==> ERROR!!!
                        if (O == null)
                        {
                            if (!bNullable) return Defs.NullDateTime;
                            DTO = null;
                        }

                        return DTO;
                    }
                }
            }

            if (bNullable) return null;

            if (target == typeof(int)) return int.MaxValue;
            else if (target == typeof(long)) return long.MaxValue;
            else if (target == typeof(double)) return double.NaN;
            else if (target == typeof(decimal)) return decimal.MaxValue;
            else if (target == typeof(float)) return float.NaN;
            else if (target == typeof(DateTime)) return Defs.NullDateTime;
            else if (target == typeof(TimeSpan)) return Defs.NullTimeSpan;

            return null;
        }

        public static Type FieldType(this MemberInfo mi)
        {
            if (mi is FieldInfo fi)
                return fi.FieldType;
            if (mi is PropertyInfo pi)
                return pi.PropertyType;

            return null;
        }


        public static MemberInfo FindField(this Type type, string field, BindingFlags flags = BindingFlags.Instance
            | BindingFlags.Public
            | BindingFlags.NonPublic
            | BindingFlags.FlattenHierarchy)
        {
            if (type == null) return null;

            int i = field.IndexOf(Defs.fontMap);
            if (i >= 0)
            {
                string varName = field.Substring(0, i);
                MemberInfo miSubVar = type.FindField(varName, flags);
                if (miSubVar == null) return null;

                Type tSubVar = FieldType(miSubVar);
                return FindField(tSubVar, field.Substring(i + 1), flags);
            }

            foreach (var item in type.EnumFields(flags))
            {
                if (item.Name(null, true) != field)
                    continue;

                return item;
            }

            return FindField(type.BaseType, field, flags);
        }

        public static IEnumerable<FieldInfo> GetFields(this Type type, BindingFlags flags = BindingFlags.Instance
                    | BindingFlags.Public
                    | BindingFlags.NonPublic
                    | BindingFlags.FlattenHierarchy, bool recursive = false)
        {
            while (type != null && type != typeof(object))
            {
                FieldInfo[] fields = type.GetFields(flags);

                for (int i = 0, ii = fields.Length; i < ii; ++i)
                {
                    FieldInfo fi = fields[i];
                    if (fi == null) continue;

                    yield return fi;
                }

                fields = null;

                if (!recursive) yield break;

                type = type.BaseType;
            }
        }

        public static IEnumerable<MemberInfo> EnumFields(this Type type, BindingFlags flags = BindingFlags.Instance
            | BindingFlags.Public
            | BindingFlags.NonPublic
            | BindingFlags.FlattenHierarchy, bool recursive = false)
        {
            while (type != null
                && type != typeof(object))
            {
                var members = type.GetMembers(flags).Where(x => x.FieldType() != null);

                foreach (var item in members)
                    yield return item;

                members = null;

                if (!recursive) yield break;

                type = type.BaseType;
            }
        }

        //---------------------------------------------------------------------
        public static T Clone<T>(this T source, BindingFlags flags = BindingFlags.Instance
                    | BindingFlags.Public
                    | BindingFlags.NonPublic
                    | BindingFlags.FlattenHierarchy,
                    bool recursive = true, bool deepCopy = false, bool onlyNamed = false) where T : class
        {
            object target = source.GetType().Create();

            source.CopyTo(target, flags, recursive, true, onlyNamed, deepCopy);

            return target as T;
        }

        public static void CopyTo(this object source, object target, BindingFlags flags = BindingFlags.Instance
                    | BindingFlags.Public
                    | BindingFlags.NonPublic
                    | BindingFlags.FlattenHierarchy,
                    bool recursive = true, bool onlySameObject = true, bool onlyNamed = true, bool deepCopy = false)
        {
            if (source == null
                || target == null
                || (onlySameObject && source.GetType() != target.GetType()))
                return;

            var ss = SerializableMembers.Read(source.GetType(), false, onlyNamed);
            var st = SerializableMembers.Read(target.GetType(), false, onlyNamed);

            foreach (var kv in ss.dict)
            {
                var ti = st.dict.GetOrDefault(kv.Key, null);
                if (ti == null) continue;

                if (kv.Value.field.HasAttribute<NotCopyAttribute>()) continue;

                object origin = kv.Value.field.GetValue(source);
                MemberInfo miSource = kv.Value.field;
                MemberInfo miTarget = ti.field;

                Type fType = miSource.FieldType();

                if (origin == null
                    || !fType.IsClass
                    || fType == typeof(string)
                    || deepCopy
                    || (!miSource.HasAttribute<DeepCopyAttribute>()
                        && !miSource.HasAttribute<SerializeAttribute>()
                        && !fType.HasInterface(typeof(ICollection))))
                {
                    if (!fType.IsClass || fType == typeof(string) || recursive)
                        miTarget.SetValue(target, origin);
                }
                else if (recursive)
                {
                    MethodInfo cloneMethod = fType.GetMethod("Clone");
                    if (cloneMethod != null)
                    {
                        miTarget.SetValue(target, cloneMethod.Invoke(origin, null));
                        continue;
                    }

                    if (fType.HasInterface(typeof(IList)))
                    {
                        IList listSource = (IList)origin;
                        IList listTarget = (IList)fType.Create();

                        foreach (var sso in listSource)
                        {
                            if (sso == null)
                                listTarget.Add(null);
                            else
                            {
                                object sItem = sso.GetType().Create();
                                if (sItem == null)
                                    continue;

                                sso.CopyTo(sItem, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.FlattenHierarchy,
                                        true, true, true, false);

                                listTarget.Add(sItem);
                            }
                        }

                        miTarget.SetValue(target, listTarget);
                        continue;
                    }

                    if (fType.HasInterface(typeof(IDictionary)))
                    {
                        IDictionary dictSource = (IDictionary)origin;
                        IDictionary dictTarget = (IDictionary)fType.Create();

                        foreach (var key in dictSource.Keys)
                        {
                            if (key == null)
                                continue;

                            var orisource = dictSource[key];
                            if (orisource == null)
                            {
                                dictTarget[key] = null;
                                continue;
                            }

                            Type ofType = orisource.GetType();
                            object cloned;

                            if (orisource is string)
                                cloned = orisource;
                            else if (!ofType.IsClass)
                                cloned = orisource;
                            else
                                cloned = ofType.Create();

                            if (cloned == null)
                                continue;

                            orisource.CopyTo(cloned, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.FlattenHierarchy,
                                    true, true, true, false);
                            dictTarget[key] = cloned;
                        }

                        miTarget.SetValue(target, dictTarget);
                        continue;
                    }

                    object clonedObject = origin.GetType().Create();
                    if (clonedObject == null)
                    {
                        miTarget.SetValue(target, null);
                        continue;
                    }

                    origin.CopyTo(clonedObject, flags, true, true, true, false);
                    miTarget.SetValue(target, clonedObject);
                }
            }

            var at = target as IAfterCopy;
            if (at != null)
                at.OnAfterCopy();
        }

        public static object Create(this Type type)
        {
            if (type.IsPrimitive)
                return Activator.CreateInstance(type);

#if _NET45
            var ctor = type.GetConstructors(BindingFlags.Instance
                    | BindingFlags.Public
                    | BindingFlags.NonPublic
                    | BindingFlags.FlattenHierarchy).FirstOrDefault(x =>
#else
                var ctor = type.GetConstructors(BindingFlags.Instance
                    | BindingFlags.Public
                    | BindingFlags.NonPublic
                    | BindingFlags.FlattenHierarchy).FirstOrDefault(new Func<ConstructorInfo, bool>(x =>
#endif
                    {
                        var a = x.GetParameters();
                        if (a == null || a.Length == 0)
                            return true;
                        if (a[0].IsOptional)
                            return true;

                        return false;
                    }
#if !_NET45
                        )
#endif
                );

            if (ctor == null)
                throw new Exception(Defs.BusinessError + "<ctor()>");

            var parInfo = ctor.GetParameters();

            if (parInfo == null
                || parInfo.Length == 0)
            {
                return Activator.CreateInstance(type, true);
            }

            object[] parentParams = new object[parInfo.Length];
            for (int i = 0; i < parInfo.Length; ++i)
                parentParams[i] = parInfo[i].DefaultValue;

            return ctor.Invoke(parentParams);
        }

        public static object Create(this Type type, params Object[] args)
        {
            if (type.IsPrimitive)
                return Activator.CreateInstance(type);

            return Activator.CreateInstance(type, args);
        }

        public static T Create<T>() where T : class
        {
            var ctor = typeof(T).GetConstructor(emptyTypes);

            if (ctor == null)
                return null;

            return (T)ctor.Invoke(emptyArgs);
        }

        //---------------------------------------------------------------------
        public static T FindPropertyByName<T>(object o, string name, BindingFlags flags = BindingFlags.Instance
                    | BindingFlags.Public
                    | BindingFlags.NonPublic
                    | BindingFlags.FlattenHierarchy)
        {
            if (o == null) return default(T);

            foreach (MemberInfo mi in o.GetType().EnumFields(flags))
            {
                if (mi.FieldType() != typeof(T)) continue;

                string fieldName = mi.Name;
                var att = mi.Attribute<SerializeAttribute>();
                if (att != null
                  && !att.name.IsNull())
                    fieldName = att.name;

                var attv = mi.Attribute<VisibleAttribute>();
                if (attv != null
                  && !attv.name.IsNull())
                    fieldName = attv.name;

                if (fieldName == name)
                    return (T)mi.GetValue(o);
            }

            return default(T);
        }

        public static string Name(this MemberInfo fi, string prefix = null, bool acceptDefault = true, bool preferSerialize = false)
        {
            string combinedName = acceptDefault ? fi.Name : null;

            var att = fi.Attribute<SerializeAttribute>();
            var attName = fi.Attribute<NameAttribute>();
            var attVis = fi.Attribute<VisibleAttribute>();

            if (preferSerialize)
            {
                if (att != null) combinedName = att.name;
                else if (attName != null) combinedName = attName.name;
                else if (attVis != null)
                {
                    if (!attVis.name.IsNull())
                        combinedName = attVis.name;
                }
            }
            else
            {
                if (attName != null) combinedName = attName.name;
                else if (att != null) combinedName = att.name;
                else if (attVis != null)
                {
                    if (!attVis.name.IsNull())
                        combinedName = attVis.name;
                }
            }

            if (!prefix.IsNull())
            {
                if (!combinedName.IsNull())
                    combinedName = prefix + combinedName;
            }

            return combinedName;
        }

        public static bool IsNull(this object obj)
        {
            if (obj == null || obj == DBNull.Value)
                return true;

            var type = obj.GetType();

            if (obj is int) return ((int)obj).IsNull();
            if (obj is double) return ((double)obj).IsNull();
            if (obj is decimal) return ((decimal)obj).IsNull();
            if (obj is float) return ((float)obj).IsNull();
            if (obj is DateTime) return ((DateTime)obj).IsNull();
            if (obj is TimeSpan) return ((TimeSpan)obj).IsNull();
            if (obj is Guid) return ((Guid)obj).Equals(Guid.Empty);

            var mi = type.GetMethod("IsNull");
            if (mi != null)
                return (bool)mi.Invoke(obj, null);

            return false;
        }

        public static string ToName(this Enum enumeration, bool useDefault = true)
        {
            return EnumToName(enumeration, useDefault);
        }

        public static string EnumToName(object enumeration, bool useDefault = true, bool textBeforeSerialize = false)
        {
            if (enumeration == null) return null;

            var type = enumeration.GetType();
            if (type == null || !type.IsEnum)
                return null;

            var memInfo = enumeration.GetType().GetMember(enumeration.ToString());
            if (memInfo != null && memInfo.Length > 0)
            {
                var att = memInfo[0].Attribute<NameAttribute>();
                if (att != null)
                {
                    var name = att.name;
                    if (!name.IsNull())
                        return name;
                }

                if (!textBeforeSerialize)
                {
                    var attribute = memInfo[0].Attribute<SerializeAttribute>();
                    if (attribute != null)
                    {
                        var name = attribute.name;
                        if (!name.IsNull())
                            return name;
                    }
                }

                var attribution = memInfo[0].Attribute<TextAttribute>();
                if (attribution != null)
                {
                    var name = attribution.text;
                    if (!name.IsNull())
                        return name;
                }

                if (textBeforeSerialize)
                {
                    var attribute = memInfo[0].Attribute<SerializeAttribute>();
                    if (attribute != null)
                    {
                        var name = attribute.name;
                        if (!name.IsNull())
                            return name;
                    }
                }
            }

            if (!useDefault)
                return null;

            return enumeration.ToString();
        }

        public static T Attribute<T>(this Enum enumeration) where T : Attribute
        {
            var memInfo = enumeration.GetType().GetMember(enumeration.ToString());
            if (memInfo == null || memInfo.Length <= 0) return null;

            return memInfo[0].Attribute<T>();
        }

        public static string EnumToText(object enumeration)
        {
            if (enumeration == null) return null;

            var type = enumeration.GetType();
            if (type == null || !type.IsEnum)
                return null;

            var memInfo = enumeration.GetType().GetMember(enumeration.ToString());
            if (memInfo != null && memInfo.Length > 0)
            {
                var attributionOnly = memInfo[0].Attribute<TextAttribute>();
                if (attributionOnly != null)
                {
                    var name = attributionOnly.text;
                    if (!name.IsNull())
                        return name;
                }

                var attribute = memInfo[0].Attribute<DescriptionAttribute>();
                if (attribute != null)
                {
                    var name = attribute.Description;
                    if (!name.IsNull())
                        return name;
                }

                var att = memInfo[0].Attribute<NameAttribute>();
                if (att != null)
                {
                    var name = att.name;
                    if (!name.IsNull())
                        return name;
                }

                var attr = memInfo[0].Attribute<SerializeAttribute>();
                if (attr != null)
                {
                    var name = attr.name;
                    if (!name.IsNull())
                        return name;
                }
            }

            return enumeration.ToString();
        }

        public static T FindEnumByParam<T>(string paramName, object oParam, T defaultValue) where T : struct, IConvertible
        {
            Type enumType = typeof(T);

            if (!enumType.IsEnum || paramName.IsNull()
                || oParam == null
                || !(oParam is IComparable))
                return defaultValue;

            foreach (Enum val in Enum.GetValues(enumType))
            {
                object oPrm = val.Param(paramName);
                if (oPrm != null)
                {
                    IComparable comparison = oPrm as IComparable;
                    if (comparison != null)
                    {
                        if (comparison.CompareTo(oParam) == 0)
                            return (T)(object)val;
                    }
                }
            }

            return defaultValue;
        }

        public static IEnumerable<T> EnumBrowse<T>() where T : struct, IConvertible
        {
            if (!typeof(T).IsEnum)
                yield break;

            foreach (var item in Enum.GetValues(typeof(T)))
            {
                Enum e = (Enum)item;
                yield return (T)(object)e;
            }
        }

        public static IEnumerable<Enum> EnumBrowse(Type type)
        {
            if (!type.IsEnum)
                yield break;

            foreach (var item in Enum.GetValues(type))
            {
                Enum e = (Enum)item;
                yield return e;
            }
        }

        public static int EnumIndex(this Enum enumeration)
        {
            if (enumeration == null) return -1;

            var type = enumeration.GetType();
            if (type == null || !type.IsEnum)
                return -1;

            int i = 0;
            foreach (var ii in Enum.GetValues(type))
            {
                if (ii.Equals(enumeration))
                    return i;

                ++i;
            }

            return -1;
        }

        public static IEnumerable<T> EnumValues<T>() where T : Enum
        {
            Type type = typeof(T);

            foreach (Enum e in ReflectUti.EnumValues(type))
                yield return (T)(object)e;
        }

        public static IEnumerable<Enum> EnumValues(Type type)
        {
            if (type == null || !type.IsEnum)
                yield break;

            foreach (var ii in Enum.GetValues(type))
            {
                var names = ii.GetType().GetMember(ii.ToString());
                if (names == null || names.Length == 0)
                    continue;

                if (names[0].HasAttribute<NameAttribute>())
                {
                    var att = names[0].Attribute<NameAttribute>();
                    if (att == null || att.name == null)
                        continue;

                    yield return (Enum)ii;
                    continue;
                }
                else if (names[0].HasAttribute<SerializeAttribute>())
                {
                    var att = names[0].Attribute<SerializeAttribute>();
                    if (att == null || att.name == null)
                        continue;

                    yield return (Enum)ii;
                    continue;
                }
            }
        }

        /// <summary>
        /// Language Extension
        /// </summary>
        /// <param name="type">The enum type</param>
        /// <param name="text">The string representation of the enum value</param>
        public static object EnumFromName(Type type, string text, bool forceValue = false, bool ignoreCase = false)
        {
            if (type == null || !type.IsEnum
                || text.IsNull())
                return null;

            if (ignoreCase)
                text = text.ToLower();

            EnumNameKey key = new EnumNameKey { type = type, name = text, ignoreCase = ignoreCase };

            object o;
            lock (enumNameCache)
                o = enumNameCache.GetOrDefault(key, null);

            if (o != null)
                return o;

            object defValue = null;

            foreach (Enum item in Enum.GetValues(type))
            {
                // first value as default
                if (defValue == null)
                    defValue = item;

                var name = item.ToName(false);
                if (name == null)
                    continue;

                if (ignoreCase)
                    name = name.ToLower();

                if (name.IsNull())
                    continue;

                if (name == text)
                {
                    lock (enumNameCache)
                        enumNameCache[key] = item;

                    return item;
                }
            }

            lock (enumNameCache)
                enumNameCache[key] = null;

            return forceValue ? defValue : null;
        }

        /// <summary>
        /// Language Extension
        /// </summary>
        /// <typeparam name="T">The generic enum type</typeparam>
        /// <param name="text">The string representation of the enum value</param>
        /// <param name="defaultValue">Default value to return if parse fails to if the text value is not a defined enum value</param>
        public static T EnumFromName<T>(string text, T defaultValue, bool ignoreCase = false)
        {
            Type type = typeof(T);
            if (!type.IsEnum)
                return defaultValue;

            object oo = EnumFromName(type, text, false, ignoreCase);
            if (oo != null)
                return (T)oo;
            else
                return defaultValue;
        }

        public static object EnumFromText(Type type, string text, bool forceValue = false)
        {
            if (type == null || !type.IsEnum)
                return null;

            foreach (var item in Enum.GetValues(type))
            {
                var memInfo = item.GetType().GetMember(item.ToString());
                if (memInfo == null || memInfo.Length == 0)
                    continue;

                if (!memInfo[0].HasAttribute<TextAttribute>())
                    continue;

                var att = memInfo[0].Attribute<TextAttribute>();
                if (att == null || att.text == null || att.text != text)
                    continue;

                return item;
            }

            // default is name
            if (Enum.IsDefined(type, text))
                return Enum.Parse(type, text);

            if (!forceValue)
                return null;

            return Enum.ToObject(type, 0);
        }

        public static T EnumFromText<T>(string text, T defaultValue)
        {
            Type type = typeof(T);
            if (!type.IsEnum)
                return defaultValue;

            object oo = EnumFromText(type, text);
            if (oo != null)
                return (T)oo;
            else
                return defaultValue;
        }

        public static bool IsEqualsTo(this object o1, object o2, BindingFlags flags = BindingFlags.Instance
            | BindingFlags.Public
            | BindingFlags.NonPublic
            | BindingFlags.FlattenHierarchy)
        {
            if (o1 == null)
            {
                if (o2 == null)
                    return true;
            }

            if (o1 == null
                || o2 == null)
                return false;

            if (o1.GetType() != o2.GetType())
                return false;

            HashSet<Type> ends = new HashSet<Type>();

            ends.Add(typeof(object));
            ends.Add(Type.GetTypeFromHandle(MarshalByRefObjectTypeHandle.GetTypeHandle()));

            var type = o1.GetType();

            while (!ends.Contains(type))
            {
                bool exitCondition = ends.Add(type);

                var fi = type.GetFields(flags);

                foreach (var ii in fi)
                {
                    object vOri = ii.GetValue(o1);
                    object vTst = ii.GetValue(o2);

                    if (ii.FieldType.IsClass
                        && ii.FieldType != typeof(string)
                        && (ii.HasAttribute<DeepCopyAttribute>() || ii.HasAttribute<SerializeAttribute>()))
                    {
                        if (!vOri.IsEqualsTo(vTst, flags))
                            return false;
                    }
                    else if (!object.Equals(vOri, vTst))
                        return false;
                }

                type = type.BaseType;
            }

            return true;
        }

        public static string ToText(this Enum enumeration)
        {
            return EnumToText(enumeration);
        }

        struct TextViewState
        {
            public List<object> visited;
            public bool saveAllNames;
            public StringBuilder builder;
        }

        static void AppendTextView(string name, object obj, int level, ref TextViewState state)
        {
            if (state.visited.Contains(obj) || obj == null) return;
            state.visited.Add(obj);

            var otype = obj.GetType();

            SerializeAttribute sa = otype.Attribute<SerializeAttribute>();

            if (level > 0)
            {
                if (name.IsNull())
                {
                    if (!state.saveAllNames && sa == null)
                    {
                        if (!otype.HasInterface(Type.GetTypeFromHandle(SerializableInterfaceHandle.GetTypeHandle())))
                            return;
                    }
                }
            }

            string tabs = new string('\t', level);
            if (level > 0)
            {
                if (name != null)
                    state.builder.AppendLine($"{tabs}{name}{(sa != null ? $" <{sa.name}>" : string.Empty)}");
                else if (sa != null)
                    state.builder.AppendLine($"{tabs}{sa.name}");
                ++level;
            }
            tabs += Defs.fontMap;

            foreach (var item in otype.EnumFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.FlattenHierarchy))
            {
                Type type = item.FieldType();

                object oValue = item.GetValue(obj);
                var bNull = oValue.IsNull();

                try
                {
                    if (type.IsClass && type != typeof(string) && !bNull) continue;
                }
                catch { continue; }

                var fieldName = item.Name(null, true);
                if (fieldName == null) continue;

                if (bNull)
                    oValue = Defs.nullstring;


                state.builder.AppendLine(string.Format("{0}{1} = {2}", tabs, fieldName, oValue));
            }

            foreach (var item in otype.EnumFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.FlattenHierarchy))
            {
                Type type = item.FieldType();

                object oValue = item.GetValue(obj);
                var bNull = oValue.IsNull();
                if (type.IsClass && type != typeof(string) && !bNull)
                {
                    var fieldName = item.Name(null, true);
                    if (fieldName == null) continue;

                    var ic = oValue as IList;
                    if (ic != null)
                    {
                        state.builder.AppendLine($"{tabs}{fieldName} [");

                        int ii = 0;
                        foreach (var o in ic)
                        {
                            AppendTextView($"ITEM({ii++})", o, level + 1, ref state);
                        }

                        state.builder.AppendLine($"{tabs}]");
                    }
                    else
                    {
                        state.builder.AppendLine($"{tabs}{fieldName}");
                        AppendTextView(null, oValue, level + 1, ref state);
                    }
                }
            }

            state.visited.Add(obj);
        }

        struct HtmlViewState
        {
            public List<object> visited;
            public bool saveAllNames;
            public StringBuilder builder;
        }

        static void AppendHtmlView(string name, object obj, ref HtmlViewState state)
        {
            if (state.visited.Contains(obj) || obj == null) return;
            state.visited.Add(obj);

            var otype = obj.GetType();

            SerializeAttribute sa = otype.Attribute<SerializeAttribute>();

            if (!state.saveAllNames
                && sa == null)
            {
                if (!otype.HasInterface(Type.GetTypeFromHandle(SerializableInterfaceHandle.GetTypeHandle())))
                    return;
            }

            state.builder.Append($"<ul>");

            if (name != null)
                state.builder.Append($"<li>{name}{(sa != null ? $" <{sa.name}>" : string.Empty)}:");

            foreach (var item in otype.EnumFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.FlattenHierarchy))
            {
                Type type = item.FieldType();

                try
                {
                    if ((type.IsClass && type != typeof(string))
                        || item.GetValue(obj) == null)
                        continue;
                }
                catch { continue; }

                string fieldName = item.Name(null, true);
                if (fieldName == null) continue;

                var oValue = item.GetValue(obj);
                if (oValue == null)
                    oValue = Defs.nullstring;

                state.builder.Append($"<ul><li>{fieldName} = {oValue?.ToString()}</li></ul>");
            }

            foreach (var item in otype.EnumFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.FlattenHierarchy))
            {
                Type type = item.FieldType();
                if (!type.IsClass || type == typeof(string)) continue;

                string fieldName = item.Name(null, true);
                if (fieldName == null) continue;

                state.builder.Append($"<li>{fieldName}</ul>");

                object oValue = item.GetValue(obj);
                if (oValue is IList)
                {
                    state.builder.Append("<ul>");
                    int i = 0;
                    foreach (var o in (IList)oValue)
                    {
                        state.builder.Append($"<li>ITEM({i++})");
                        AppendHtmlView(null, o, ref state);
                        state.builder.Append("</ul>");
                    }
                    state.builder.Append("</ul>");
                }
                else
                    AppendHtmlView(null, oValue, ref state);

            }

            state.builder.Append("</ul>");

            state.visited.Add(obj);
        }

        public static string ToTextView(this object obj, bool saveAllNames = false, int levelStart = 0)
        {
            TextViewState state = new TextViewState();
            state.saveAllNames = saveAllNames;

            if (obj == null)
                return Defs.nullstring;

            state.builder = new StringBuilder();
            state.visited = new List<object>();
            AppendTextView(null, obj, levelStart, ref state);
            state.visited.Clear();

            if (state.builder.Length > Environment.NewLine.Length)
                state.builder.Remove(state.builder.Length - Environment.NewLine.Length, Environment.NewLine.Length);

            return state.builder.ToString();
        }

        public static string ToHtmlView(this object obj, bool saveAllNames = false)
        {
            HtmlViewState state = new HtmlViewState();

            state.saveAllNames = saveAllNames;

            state.builder = new StringBuilder();
            state.builder.Append("<html>");
            state.builder.Append("<head><title>ToHtmlView</title></head>");
            state.builder.Append("<body>");

            state.visited = new List<object>();
            AppendHtmlView(null, obj, ref state);
            state.visited.Clear();

            state.builder.Append("</body>");
            state.builder.Append("</html>");

            return state.builder.ToString();
        }

        public static TKey KeyAtIndex<TKey, TValue>(this Dictionary<TKey, TValue> dict, int index)
        {
            int i = 0;
            foreach (var key in dict.Keys)
            {
                if (index == i++)
                    return key;
            }

            return default(TKey);
        }

        public static TValue ValueAtIndex<TKey, TValue>(this Dictionary<TKey, TValue> dict, int index)
        {
            int i = 0;
            foreach (var value in dict.Values)
            {
                if (index == i++)
                    return value;
            }

            return default(TValue);
        }

        public static int IndexOf<T>(this IEnumerable<T> enumerable, T value)
        {
            int i = 0;
            foreach (var item in enumerable)
            {
                if (EqualityComparer<T>.Default.Equals(item, value))
                    return i;

                ++i;
            }

            return -1;
        }

        public static int IndexOf<T>(this IEnumerable<T> enumerable, Func<T, bool> func)
        {
            int i = 0;
            foreach (var item in enumerable)
            {
                if (func(item))
                    return i;

                ++i;
            }

            return -1;
        }

        public static TValue ValueOrDefault<TKey, TValue>(this Dictionary<TKey, TValue> dict, TKey key, TValue defaultValue = default(TValue)) =>
            dict.ContainsKey(key) ? dict[key] : defaultValue;

        //---------------------------------------------------------------------

        public static Dictionary<TKey, TValue> Clone<TKey, TValue>(this Dictionary<TKey, TValue> source) where TValue : new()
        {
            Dictionary<TKey, TValue> out_obj = new Dictionary<TKey, TValue>();
            foreach (var ii in source)
            {
                TValue value = new TValue();
                ii.Value.CopyTo(value);
                out_obj[ii.Key] = value;
            }
            return out_obj;
        }

        public static int IndexOf<TKey, TValue>(this Dictionary<TKey, TValue> source, TValue o) where TValue : class
        {
            int i = 0;
            foreach (var ii in source.Values)
            {
                if (ii == o)
                    return i;
                ++i;
            }
            return -1;
        }

        public static void RemoveAt<TKey, TValue>(this Dictionary<TKey, TValue> source, int index) where TValue : class
        {
            TKey key = KeyAtIndex(source, index);
            source.Remove(key);
        }

        //---------------------------------------------------------------------

        public static List<T> Clone<T>(this List<T> list)
        {
            var out_obj = new List<T>();
            foreach (var item in list)
            {
                T clone = item;
                if (!typeof(T).IsPrimitive)
                {
                    if (item is ICloneable<T>)
                        clone = ((ICloneable<T>)clone).Clone();
                    else
                    {
                        clone = (T)typeof(T).Create();
                        item.CopyTo(clone);
                    }
                }
                out_obj.Add(clone);
            }
            return out_obj;
        }

        public static object GetField(this Type type, object o, string fieldName)
        {
            if (o == null)
                return null;

            MemberInfo fi = type.FindField(fieldName);
            if (fi == null)
                throw new Exception(Defs.BusinessError);

            return fi.GetValue(o);
        }

        public static T GetField<T>(this Type type, object o, string fieldName, T defaultValue = default(T))
        {
            if (o == null)
                return defaultValue;

            MemberInfo fi = type.FindField(fieldName);
            if (fi == null)
                return defaultValue;

            return (T)fi.GetValue(o);
        }

        public static bool AddSecure<T>(this List<T> list, T item) where T : class
        {
            if (item == null)
                return false;

            list.Add(item);
            return true;
        }

        public static bool IsNative(this Type type)
        {
            if (type.IsPrimitive || type.IsEnum || type == typeof(string))
                return true;

            return false;
        }

        public static TValue GetOrFirst<TKey, TValue>(this IDictionary<TKey, TValue> dict, TKey key)
        {
            if (dict.Count == 0)
                return default(TValue);

            if (!dict.ContainsKey(key))
                return dict[key = dict.Keys.First()];

            return dict[key];
        }

        public static TValue GetOrDefault<TKey, TValue>(this IDictionary<TKey, TValue> dict, TKey key, TValue defaultValue = default(TValue)) =>
            dict.TryGetValue(key, out TValue value) ? value : defaultValue;

        public static void RemoveOrSkip<TKey, TValue>(this IDictionary<TKey, TValue> dict, TKey key) =>
            _ = dict is ConcurrentDictionary<TKey, TValue> d
                ? d.TryRemove(key, out _)
                : dict.ContainsKey(key) && dict.Remove(key);

        public static void RemoveOrSkip<T>(this List<T> list, T o)
        {
            var i = list.IndexOf(o);
            if (i < 0)
                return;
            list.RemoveAt(i);
        }

        public static string Serialize(this object obj)
        {
            // Versione snella per solo vettore di bool.

            if (obj is bool[] b)
            {
                // 1 byte padding + Math.Ceiling(b.Length/8.0) bytes bits
                var arr = new byte[1 + (b.Length + 7) / 8];

                // num bit da saltare dall'ultimo byte
                byte pad = (byte)(b.Length % 8);

                arr[0] = pad > 0 ? (byte)(8 - pad) : (byte)0;

                int i = 0;
                foreach (bool ii in b)
                {
                    if (ii)
                        arr[1 + i / 8] |= (byte)(1 << (7 - (i % 8)));

                    ++i;
                }

                return Convert.ToBase64String(arr);
            }

            using (MemoryStream ms = new MemoryStream())
            {
                new BinaryFormatter().Serialize(ms, obj);

                return Convert.ToBase64String(ms.ToArray());
            }
        }

        /// <summary>
        /// Versione snella per vettore di bool.
        /// </summary>
        public static T Deserialize<T>(this string text) where T : class
        {
            if (typeof(T) == typeof(bool[]))
            {
                var arr = Convert.FromBase64String(text);
                var b = new bool[(arr.Length - 1) * 8 - arr[0]];

                for (int i = 0; i < (arr.Length - 1); ++i)
                {
                    for (int n = 0; n < 8; ++n)
                    {
                        // un byte + "resto"
                        int cellula = i * 8 + n;
                        if (cellula >= b.Length)
                            break;

                        b[cellula] = ((arr[1 + i] & (1 << (7 - n))) != 0);
                    }
                }

                return b as T;
            }
            else
                return Deserialize(text) as T;
        }

        public static object Deserialize(this string text)
        {
            using (MemoryStream ms = new MemoryStream(Convert.FromBase64String(text)))
            {
                return new BinaryFormatter().Deserialize(ms);
            }
        }

        public static HashSet<T> ToHashSet<T>(this List<T> list)
        {
            HashSet<T> hs = new HashSet<T>();
            foreach (var item in list)
                hs.Add(item);

            return hs;
        }

        public static Dictionary<int, TValue> ToDictionary<TValue>(this List<TValue> list, string keyName = "Id")
        {
            return list.ToDictionary<int, TValue>(keyName);
        }

        public static DictionaryList<int, TValue> ToDictionaryList<TValue>(this List<TValue> list, string keyName = "Id")
        {
            return list.ToDictionaryList<int, TValue>(keyName);
        }

        public static Dictionary<TKey, TValue> ToDictionary<TKey, TValue>(this IEnumerable<TValue> list, string keyName)
        {
            if (list == null)
                return null;

            var mi = typeof(TValue).FindField(keyName);
            if (mi == null)
                throw new Exception(Defs.BusinessError + "<keyName>");

            if (mi.FieldType() != typeof(TKey))
                throw new Exception(Defs.BusinessError + "<keyName>");

            Dictionary<TKey, TValue> dict = new Dictionary<TKey, TValue>();
            foreach (var item in list)
            {
                dict[mi.GetValue<TKey>(item)] = item;
            }

            return dict;
        }

        public static DictionaryList<TKey, TValue> ToDictionaryList<TKey, TValue>(this IEnumerable<TValue> list, string keyName)
        {
            if (list == null)
                return null;

            var mi = typeof(TValue).FindField(keyName);
            if (mi == null)
                throw new Exception(Defs.BusinessError + "<keyName>");

            if (mi.FieldType() != typeof(TKey))
                throw new Exception(Defs.BusinessError + "<keyName>");

            DictionaryList<TKey, TValue> dict = new DictionaryList<TKey, TValue>();
            foreach (var item in list)
            {
                dict[mi.GetValue<TKey>(item)] = item;
            }

            return dict;
        }

        public static IEnumerable<Type> GetTypesSecure(this Assembly asm, bool exportedOnly = false)
        {
            Type[] at;

            if (asm == null || asm.IsDynamic)
                yield break;

            List<Type> lt = new List<Type>();

            try
            {
                if (!exportedOnly)
                    at = asm.GetTypes();
                else
                    at = asm.GetExportedTypes();

                for (int i = 0, ii = at.Length; i < ii; ++i)
                {
                    var t = at[i];
                    lt.Add(t);
                }
            }
            catch (ReflectionTypeLoadException e)
            {
                try
                {
                    foreach (Type t in e.Types.Where(x => x != null))
                        lt.Add(t);
                }
                catch { }
            }
            catch { }

            foreach (var ii in lt)
                yield return ii;
        }

        public static FileVersionInfo VersionInfo(this Assembly assembly)
        {
            return FileVersionInfo.GetVersionInfo(assembly.Location);
        }

        public static object ChangeType(object value, Type type)
        {
            if (value == null)
                return null;

            if (type.IsEnum)
                return EnumFromName(type, value.ToString()) ?? null;

            switch (type)
            {
                case Type _ when type == typeof(int):
                    return SqlUti.GetValueAsInt(value, 0);
                case Type _ when type == typeof(long):
                    return SqlUti.GetValueAsLong(value, 0);
                case Type _ when type == typeof(double):
                    return SqlUti.GetValueAsReal(value, 0);
                case Type _ when type == typeof(decimal):
                    return SqlUti.GetValueAsDecimal(value);
                case Type _ when type == typeof(float):
                    return (float)SqlUti.GetValueAsReal(value, 0);
                case Type _ when type == typeof(string):
                    if (value.GetType().IsEnum)
                        return ((Enum)value).ToName();
                    else
                        return SqlUti.GetValueAsString(value);
                default:
                    return null;
            }
        }

        public static Type GetImplementedType(this IList list)
        {
            if (list == null)
                return null;

            foreach(var select in list.GetType().GetInterfaces())
            {
                if (!select.IsGenericType)
                    continue;


                if (select.GetGenericTypeDefinition() != typeof(IList<>))
                    continue;


                return select.GetGenericArguments()[0];
            }
            return null;
        }

        [Obsolete("Usa GetOrDefault")]
        public static V Find<K, V>(this IDictionary<K, V> d, K key)
        {
            return d.GetOrDefault(key, default(V));
        }

        public static MethodInfo GetMethod(this Type type, string name, BindingFlags flags = default(BindingFlags), Type[] types = null)
        {
            if (flags == default(BindingFlags))
                flags = BindingFlags.Instance
                    | BindingFlags.Public
                    | BindingFlags.NonPublic
                    | BindingFlags.InvokeMethod;

            if (types == null)
                return type.GetMethod(name, flags);

            return type.GetMethod(name, flags, null, types, null);
        }

        public static bool HasMethod(this Type type, string name, BindingFlags flags = default(BindingFlags), Type[] types = null)
        {
            return type.GetMethod(name, flags, types) != null;
        }

        public static MethodInfo GetMethod(this object obj, string name, BindingFlags flags = default(BindingFlags), Type[] types = null)
        {
            if (obj == null) return null;

            if (flags == default(BindingFlags))
                flags = BindingFlags.Instance
                    | BindingFlags.Public
                    | BindingFlags.NonPublic
                    | BindingFlags.FlattenHierarchy
                    | BindingFlags.InvokeMethod;

            var methods = obj.GetType().GetMethods(flags);

            foreach (var fi in methods)
            {
                var attName = fi.GetCustomAttribute<NameAttribute>();

                if (attName == null)
                    continue;

                if (attName.name != name)
                    continue;

                if (types != null)
                {
                    var par = fi.GetParameters();
                    if (par == null || par.Length < types.Length)
                        continue;

                    bool branch = true;
                    for (int i = 0; i < par.Length && branch; ++i)
                    {
                        var p = par[i];
                        var ti = types.Length > i ? types[i] : null;
                        if (ti == null)
                        {
                            if (p.IsOptional)
                                continue;

                            branch = false;
                            break;
                        }

                        if (!ti.IsOrSubclassOf(p.ParameterType))
                            branch = false;
                    }

                    if (!branch)
                        continue;
                }

                return fi;
            }

            if (types != null)
                return GetMethod(obj.GetType(), name, flags, types);

            return null;
        }

        public static EventInfo GetEvent(this object obj, string name, BindingFlags flags = default(BindingFlags))
        {
            if (obj == null) return null;

            if (flags == default(BindingFlags))
                flags = BindingFlags.Instance
                    | BindingFlags.Public
                    | BindingFlags.NonPublic
                    | BindingFlags.FlattenHierarchy
                    | BindingFlags.InvokeMethod;

            var events = obj.GetType().GetEvents(flags);

            foreach (var fi in events)
            {
                var attName = fi.GetCustomAttribute<NameAttribute>();

                if (attName == null)
                    continue;

                if (attName.name != name)
                    continue;

                return fi;
            }

            return obj.GetType().GetEvent(name, flags);
        }

        public static bool HasMethod(this object obj, string name, BindingFlags flags = default(BindingFlags), Type[] types = null)
        {
            return obj.GetMethod(name, flags, types) != null;
        }

        public static T Invoke<T>(this object obj, string name, params object[] parameters)
        {
            if (obj == null) return default(T);

            var pt = new Type[parameters.Length];
            int i = 0;
            foreach (var p in parameters)
                pt[i++] = p == null ? typeof(object) : p.GetType();

            var mi = obj.GetMethod(name, default(BindingFlags), pt);
            if (mi == null)
                throw new Exception("Methos <" + name + "> not found");

            return (T)mi.Invoke(obj, parameters);
        }

        public static void Invoke(this object obj, string name, params object[] parameters)
        {
            if (obj == null) return;

            var pt = new Type[parameters.Length];
            int i = 0;
            foreach (var p in parameters)
                pt[i++] = p == null ? typeof(object) : p.GetType();

            var mi = obj.GetMethod(name, default(BindingFlags), pt);
            if (mi == null)
                throw new Exception("Methos <" + name + "> not found");

            mi.Invoke(obj, parameters);
        }

        public static T InvokeIfExist<T>(this object obj, string name, params object[] parameters)
        {
            if (obj == null) return default(T);

            var pt = new Type[parameters.Length];
            int i = 0;
            foreach (var p in parameters)
                pt[i++] = p == null ? typeof(object) : p.GetType();

            var mi = obj.GetMethod(name, default(BindingFlags), pt);
            if (mi == null)
                return default(T);

            return (T)mi.Invoke(obj, parameters);
        }

        public static T Find<T>(this IEnumerable<T> source, Func<T, bool> predicate, T def = default(T))
        {
            foreach (var ii in source)
            {
                if (predicate(ii))
                    return ii;
            }

            return def;
        }

        public static bool Contains<T>(this IEnumerable<T> source, Func<T, bool> predicate)
        {
            foreach (var ii in source)
            {
                if (predicate(ii))
                    return true;
            }

            return false;
        }

        public static void Flush<T>(this IEnumerable<T> e)
        {
            foreach (var ii in e)
            { }
        }

        public static void Consume<T>(this IEnumerable<T> e)
        {
            foreach (var ii in e)
            { }
        }

        public static void Dim<T>(this List<T> list, int size, T defValue = default)
        {
            if (list.Count > size)
            {
                list.RemoveRange(size, list.Count - size);
                return;
            }

            if (list.Count < size)
                list.AddRange(Enumerable.Repeat(defValue, size - list.Count));
        }

        public static T SecureResult<T>(this Func<T> method, T def = default)
        {
            try
            {
                return method.Invoke();
            }
            catch
            {
                return def;
            }
        }

        public static T IsNull<T>(this Nullable<T> v, T defValue) where T : struct
        {
            if (!v.HasValue)
                return defValue;

            return v.Value;
        }
    }
}
