/*
 * Wraps one reference object as a one-item bindable list so a property grid can show and edit
 * chosen members of it. GetItemProperties scans the public instance members of T and keeps those
 * whose VisibleAttribute is true, wrapping each in a MemberDescriptor. The grid reads and writes
 * values through those descriptors, which go through ReflectUti and scale values with the member's
 * ScaleAttribute and the shared vScale table. Descriptor writes, indexer replacement, Reset and
 * Refresh raise ListChanged so bound views re-read. Insert, Add, Remove and Clear change nothing,
 * so Count stays 1.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Reflection;
using System.Windows.Forms;

namespace TeltaZo
{
    /// <summary>
    /// Allowed once per property or field; autoAdd is internal, so only code in this assembly can
    /// read it.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property|AttributeTargets.Field, AllowMultiple = false)]
    public class BindingExpandableAttribute : System.Attribute
    {
        internal bool autoAdd;

        public BindingExpandableAttribute(bool autoAdd = false)
        {
            this.autoAdd = autoAdd;
        }
    }

    /**
     * 不可修改只读的BindingList
     * 它的作用时用来驱动propertyGridControl，使用起来比较困难
     * 他的执行顺是：
     * 1.为属性GetItemProperties 
     *          构造一个对象Descriptor，返回该对象
     * 2.调用DescriptorGetValue
     * 3.调用DescriptorGetReadOnly
     * 
     * T 要求是一个引用，一旦绑定元素以后，其成员不能改变
     */
    public class BindingObject<T> : IList<T>, IList
                                  , ITypedList, IBindingList
                                    where T:class 
    {
        /// <summary>
        /// obj may be null; vScale is optional and is handed to ScaleValue on every descriptor read
        /// and write.
        /// </summary>
        public BindingObject(T obj, Dictionary<object, double> vScale = null)
		{
            _item = obj;
            this.vScale = vScale;
		}

        public int count => 12;

        /// <summary>
        /// The single bound object; index arguments are ignored, so every position maps to it.
        /// </summary>
        private T _item = null;

        public Dictionary<object, double> vScale;

        #region Components of BindingList

        /// <summary>
        /// Backing delegates for the events below, whose add and remove accessors combine handlers
        /// into them.
        /// </summary>
        private event ListChangedEventHandler _listChanged;
        private event EventHandler _onAdd;
        private event EventHandler _onRemove;
        private event EventHandler _onReplace;

        #region ListChanged 
        public event ListChangedEventHandler ListChanged
        {
            add { _listChanged = _listChanged + value; }
            remove { _listChanged = _listChanged - value; }
        }
        /// <summary>
        /// Swaps in a new object, or clears it when called with no argument, and raises
        /// PropertyDescriptorDeleted, a schema change that makes listeners query the properties
        /// again.
        /// </summary>
        public void Reset(T obj = null)
        {
            _item = obj;
            FireListChanged(ListChangedType.PropertyDescriptorDeleted);
        }

        /// <summary>
        /// newIndex defaults to 0 because the only item sits at index 0.
        /// </summary>
        private void FireListChanged(ListChangedType listChangedType, int newIndex = 0)
        {
		    _listChanged?.Invoke(this, new ListChangedEventArgs(listChangedType, newIndex));
        }
        /// <summary>
        /// Raises the same notice as a descriptor write, so the grid re-reads values without
        /// rebuilding descriptors.
        /// </summary>
        public void Refresh()
        {
            FireListChanged(ListChangedType.PropertyDescriptorChanged);
        }
        #endregion

        #region OnAdd,Remove,replace
        public event EventHandler OnAdd
        {
            add { _onAdd = _onAdd + value; }
            remove { _onAdd = _onAdd - value; }
        }
        public event EventHandler OnRemove
        {
            add { _onRemove = _onRemove + value; }
            remove { _onRemove = _onRemove - value; }
        }

        /// <summary>
        /// 当一个配置对象被替换后唤醒，调用者需要根据引用更新相应的显示和成员关系
        /// </summary>
        public event EventHandler OnReplace
        {
            add { _onReplace = _onReplace + value; }
            remove { _onReplace = _onReplace - value; }
        }
        #endregion
		#endregion

        #region ITypedList Members

        /// <summary>
        /// Returns the runtime type's name, so every T yields "BindingObject`1".
        /// </summary>
        public string GetListName(System.ComponentModel.PropertyDescriptor[] listAccessors)
        {
            return this.GetType().Name;
        }

        /// <summary>
        /// listAccessors is ignored and the order follows GetMembers. Members with no
        /// VisibleAttribute, or with visible set to false, are left out, and the grid shows the
        /// display name from ReflectUti.
        /// </summary>
        public PropertyDescriptorCollection GetItemProperties(PropertyDescriptor[] listAccessors)
        {
            List<PropertyDescriptor> descriptors = new List<PropertyDescriptor>();

            foreach (MemberInfo member in typeof(T).GetMembers(BindingFlags.Public|BindingFlags.Instance))
            {
                if (member.HasAttribute<VisibleAttribute>())
                {
                    if (member.Attribute<VisibleAttribute>().visible)
                    {
                        string displayName = ReflectUti.DisplayName(member, null, false);
                        descriptors.Add(new MemberDescriptor(this, displayName, member));
                    }
                }
            }
            return new PropertyDescriptorCollection(descriptors.ToArray());
        }
        #endregion

        #region MemberDescriptor描述器

        /// <summary>
        /// Exposes one member of T as a grid property; it keeps the owner to reach vScale and to
        /// raise ListChanged after a write.
        /// </summary>
        class MemberDescriptor : PropertyDescriptor
        {
            BindingObject<T> _owner;
            MemberInfo _info;
            /// <summary>
            /// An empty attribute array is passed, so the descriptor carries no attributes of its
            /// own.
            /// </summary>
            public MemberDescriptor(BindingObject<T> owner, string name, MemberInfo info)
                : base(name, new Attribute[0])
            {
                _owner = owner;
                _info = info;
            }

            public override Type ComponentType
            {
                get
                {
                    // The members come from typeof(T).GetMembers, so this is typeof(T).
                    return _info.ReflectedType;
                }
            }

            public override bool IsReadOnly
            {
                get { return ReflectUti.DescriptorGetReadOnly(_info); }
            }

            public override Type PropertyType
            {
                get { return ReflectUti.DescriptorGetType(_info); }
            }

            /// <summary>
            /// Reset is not offered; ResetValue below does nothing.
            /// </summary>
            public override bool CanResetValue(object component)
            {
                return false;

            }

            /// <summary>
            /// A null component yields null; otherwise the raw member value is read and then scaled
            /// with the inverting flag false, the opposite of SetValue.
            /// </summary>
            public override object GetValue(object component)
            {
                if (component == null) return null;
                object value = ReflectUti.ScaleValue(ReflectUti.DescriptorGetValue(_info, component), ReflectUti.Attribute<ScaleAttribute>(_info), _owner.vScale, false);
                return value;

            }

            public override void ResetValue(object component)
            {

            }

            public override void SetValue(object component, object value)
            {
                if (component == null) return;
                // The inverting flag (true) is passed, unlike GetValue, so a value is unscaled on
                // write and round-trips with what is read.
                ReflectUti.DescriptorSetValue(_info, component, ReflectUti.ScaleValue(value, ReflectUti.Attribute<ScaleAttribute>(_info), _owner.vScale, true));
                // Notifies listeners after each write so the grid refreshes any values that depend
                // on the changed one.
                _owner.FireListChanged(ListChangedType.PropertyDescriptorChanged);

            }

            /// <summary>
            /// Always true, so every value is treated as differing from its default.
            /// </summary>
            public override bool ShouldSerializeValue(object component)
            {
                return true;
            }
        }
        #endregion

        /**
         * 绑定的新建事件，某些按建需要唤醒外部的新建事件，参考增加新地物
         */
        public delegate void NewEvent(object sender, NewArgs e);
        public event NewEvent onNew;
        /// <summary>
        /// Event payload; newObject carries an object of type T.
        /// </summary>
        public class NewArgs
        {
            public T newObject;
        }


        #region IndexOf IList Members
        /**
         * 由于是只读的，新建、删除、复制都不会被触发
         */
        public int IndexOf(T item)
        {
            // Casting to object compares references, so overloaded == on T is bypassed; a match is
            // always index 0.
            return (object)_item == (object)item ? 0 : -1;
        }

        public void Insert(int index, T item)
        {
        }

        public void RemoveAt(int index)
        {
        }

        public void Add(T item)
        {
        }

        public void Clear()
        {
        }

        public bool Contains(T item)
        {
            return (object)_item == (object)item;
        }

        public void CopyTo(T[] array, int arrayIndex)
        {
            // Writes the one item at arrayIndex; a null array or an index past the end throws.
            array[arrayIndex] = _item;
        }

        public bool Remove(T item)
        {
            return false;
        }

        /// <summary>
        /// Yields exactly one element, even when the bound object is null.
        /// </summary>
        public IEnumerator<T> GetEnumerator()
        {
            yield return _item;
        }
        IEnumerator IEnumerable.GetEnumerator()
        {
            yield return _item;
        }

        public bool IsReadOnly => true;

        public bool IsFixedSize => true;

        public int Count => 1;

        public object SyncRoot => null;

        public bool IsSynchronized => false;

        /// <summary>
        /// The index is not checked. Setting replaces the object, raises OnReplace first, then
        /// ItemChanged with the caller's index.
        /// </summary>
        T IList<T>.this[int index]
        {
            get
            {
                return _item;
            }
            set
            {
                _item = value;

                _onReplace?.Invoke(this, EventArgs.Empty);
                FireListChanged(ListChangedType.ItemChanged, index);
            }
        }

        public object this[int index]
        {
            get
            {
                return _item;
            }
            set
            {
                // The value is cast with as, so null or a non-T value returns early; unlike the
                // typed indexer, this one cannot clear the item.
                T item = value as T;
                if (item == null) return;
                _item = item;
                _onReplace?.Invoke(this, EventArgs.Empty);
                FireListChanged(ListChangedType.ItemChanged, index);
            }
        }

        /// <summary>
        /// Returns index 0 without storing the value.
        /// </summary>
        public int Add(object value)
        {
            return 0;
        }

        public bool Contains(object value)
        {
            return (object)_item == value;
        }

        public int IndexOf(object value)
        {
            // Same reference test as the typed IndexOf, with the object cast on the other side.
            return value == (object)_item ? 0 : -1;
        }

        public void Insert(int index, object value)
        {
        }

        public void Remove(object value)
        {
        }

        public void CopyTo(System.Array array, int index)
        {
        }

        #endregion


        #region IBindingList Members

        /// <summary>
        /// New, edit and remove are all reported as unavailable, which fits AddNew returning null.
        /// </summary>
        public bool AllowNew => false;

        public bool AllowEdit => false;

        public bool AllowRemove => false;

        public bool SupportsChangeNotification => false;

        public bool SupportsSearching => false;

        public bool SupportsSorting => false;

        public bool IsSorted => false;

        public PropertyDescriptor SortProperty => null;

        /// <summary>
        /// Fixed value, since sorting is not supported.
        /// </summary>
        public ListSortDirection SortDirection => ListSortDirection.Ascending;

        public object AddNew()
        {
            return null;
        }

        public void AddIndex(PropertyDescriptor property)
        {
        }

        public void ApplySort(PropertyDescriptor property, ListSortDirection direction)
        {
        }

        /// <summary>
        /// Returns 0, the only index, for any property and key.
        /// </summary>
        public int Find(PropertyDescriptor property, object key)
        {
            return 0;
        }

        public void RemoveIndex(PropertyDescriptor property)
        {
        }

        public void RemoveSort()
        {
        }
        #endregion
    }
}
