/*
 * Declares attribute classes that attach metadata to members: key-value parameters, replacement
 * and alternate names, a unit enum with optional decimals, visibility, and copy markers. Each
 * class only stores its constructor arguments, and ParamsAttribute alone adds lookup by key.
 */
using System;
using System.Collections.Generic;

namespace TeltaZo
{
    /// <summary>
    /// 多变量属性标识
    /// </summary>
    [AttributeUsageAttribute(AttributeTargets.Field, AllowMultiple = false)]
    public class ParamsAttribute : Attribute
    {
        /// <summary>
        /// Each chained constructor adds its pair after the shorter constructor's pairs, so a
        /// repeated key keeps its last value: keys a, a with values 1, 2 leave a = 2.
        /// </summary>
        private Dictionary<string, object> vParams = new Dictionary<string, object>();

        internal class ParamEntry
        {
            public string key;

            public object value;

            public ParamEntry(string key, object value)
            {
                this.key = key;
                this.value = value;
            }
        }

        public ParamsAttribute(string key1, object value1)
        {
            vParams[key1] = value1;
        }
        public ParamsAttribute(string key1, object value1, string key2, object value2)
            : this(key1, value1)
        {
            vParams[key2] = value2;
        }
        public ParamsAttribute(string key1, object value1, string key2, object value2, string key3, object value3)
            : this(key1, value1, key2, value2)
        {
            vParams[key3] = value3;
        }
        public ParamsAttribute(string key1, object value1, string key2, object value2, string key3, object value3, string key4, object value4)
            : this(key1, value1, key2, value2, key3, value3)
        {
            vParams[key4] = value4;
        }

        public bool HasParam(string name)
        {
            return vParams.ContainsKey(name);
        }

        /// <summary>
        /// 以名称取变量值
        /// </summary>
        public object this[string name]
        {
            get
            {
                // A missing key yields null, the same as a key stored with null; HasParam tells
                // the two apart.
                if (!HasParam(name)) return null;
                return vParams[name];
            }
        }
    }


    /// <summary>
    /// 可重复参数属性
    /// </summary>
    [AttributeUsageAttribute(AttributeTargets.Field, AllowMultiple = true)]
    public class ParamAttribute : Attribute
    {
        /// <summary>
        /// AllowMultiple lets several of these sit on one field with one pair each, while
        /// ParamsAttribute allows one per field with up to four pairs.
        /// </summary>
        internal string key;
        internal object value;

        public ParamAttribute(string key, object value)
        {
            this.key = key;
            this.value = value;
        }
    }


    /// <summary>
    /// 序列化属性名称替换
    /// </summary>
    public class NameAttribute : Attribute
    {
        public string name;
        public NameAttribute(string name) { this.name = name; }
    }

    /// <summary>
    /// 代码中备用名称
    /// </summary>
    public class AlternateNamesAttribute : Attribute
    {
        public string[] names;
        /// <summary>
        /// Splits on semicolons: "a;b" gives a and b, and "a;;b" keeps an empty name between them.
        /// </summary>
        public AlternateNamesAttribute(string names) { this.names = names.Split(';'); }
    }

    /// <summary>
    /// 显示单位转换属性
    /// </summary>
    public class ScaleAttribute : Attribute,IScaleAttribute
    {
        private object _type;

        public object unitType { get { return _type; } }
        /// <summary>
        /// Stays null unless the two-argument constructor supplies a count.
        /// </summary>
        int? decimals = null;

        /// <summary>
        /// 传入的类型必须是枚举类型
        /// </summary>
        public ScaleAttribute(object type)
        {
            // The cast throws InvalidCastException unless the argument is a boxed enum value or
            // null.
            _type = (Enum)type;
        }
        /// <summary>
        /// 传入的类型必须是枚举类型，并指定小数位数
        /// </summary>
        public ScaleAttribute(object type, int decimals) : this(type)
        {
            this.decimals = decimals;
        }
    }

    /// <summary>
    /// 可见性设置属性
    /// </summary>
    public class VisibleAttribute : Attribute
    {
        public string name;
        public bool visible;

        public VisibleAttribute(bool visible)
        {
            this.visible = visible;
        }
        /// <summary>
        /// Used with no arguments, this overload applies, giving no name and visible true.
        /// </summary>
        public VisibleAttribute(string name = null, bool visible = true)
        {
            this.name = name;
            this.visible = visible;
        }
    }
    /// <summary>
    /// 深度拷贝属性
    /// </summary>
    [AttributeUsageAttribute(AttributeTargets.Field | AttributeTargets.Property)]
    public class DeepCopyAttribute : Attribute
    {
        /// <summary>
        /// Only fields and properties can carry it; the attributes here without AttributeUsage may
        /// go on any target.
        /// </summary>
        public DeepCopyAttribute() { }
    }

    /// <summary>
    /// 属性值可空属性
    /// </summary>
    public class NullableAttribute : Attribute
    {
        /// <summary>
        /// A marker with no data; only its presence on a member matters.
        /// </summary>
        public NullableAttribute(){}
    }

    /// <summary>
    /// 不拷贝标识
    /// </summary>
    public class NotCopyAttribute : Attribute
    {
        /// <summary>
        /// A marker with no data, like NullableAttribute.
        /// </summary>
        public NotCopyAttribute() { }
    }
}
