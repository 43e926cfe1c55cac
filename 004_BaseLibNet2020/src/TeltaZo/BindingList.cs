using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;

namespace TeltaZo
{
    /// <summary>
    /// Реализация стандартных интерфейсов биндинга на указанного типа
    /// </summary>
    /// <typeparam name="T"></typeparam>
    public partial class BindingList<T> : IBindingListBase, ITypedList, IList<T>, IBindingList where T : class
    {
        #region структуры
        /// <summary>
        /// Аргументы для события создания нового бинд-объекта
        /// </summary>
        public class NewArgs
        {
            /// <summary>
            /// Бинд-обхект
            /// </summary>
            public T newObject;
        }

        /// <summary>
        /// Аргументы для события перед созданием бинд-объекта
        /// </summary>
        public class BeforeNewArgs
        {
            /// <summary>
            /// Результат разрешения/запрета создания бинд-объекта
            /// </summary>
            public bool accept = false;
        }

        /// <summary>
        /// Аргументы для события после удаления бинд-объекта
        /// </summary>
        public class RemoveArgs
        {
            /// <summary>
            /// Бинд-объект
            /// </summary>
            public T obj;
        }

        /// <summary>
        /// Аргументы для события перед удалением бинд-объекта
        /// </summary>
        public class BeforeRemoveArgs
        {
            /// <summary>
            /// Бинд-объект
            /// </summary>
            public T obj;
            /// <summary>
            /// Результат разрешения/запрета удаления бинд-объекта
            /// </summary>
            public bool accept = false;
        }

        /// <summary>
        /// Аргументы для события после добавления бинд-объекта
        /// </summary>
        public class AfterAddArgs
        {
            /// <summary>
            /// бинд-объект
            /// </summary>
            public T obj;
        }
        #endregion

        /// <summary>
        /// Дескриптор свойства бинд-объекта
        /// </summary>
        private partial class PcitureTree
        {
            /// <summary>
            /// Текстовое описание свойства
            /// </summary>
            internal string name;

            /// <summary>
            /// Родитель
            /// </summary>
            internal PcitureTree parent;
            /// <summary>
            /// Информция о свойстве
            /// </summary>
            internal MemberInfo property;
            /// <summary>
            /// Серриализатор для визу. настройки
            /// </summary>
            internal BindingList<T>.DockingPaneSerializer dockingSerializer;
            /// <summary>
            /// Номер группы раскрытия списочного свойства
            /// </summary>
            internal int expandSection = int.MaxValue;
            /// <summary>
            /// Авто-добавление колонки в интерфейс
            /// </summary>
            internal bool autoAdd;

            /// <summary>
            /// Дети узла - свойства полей
            /// </summary>
            internal List<PcitureTree> childs = new List<PcitureTree>();
            /// <summary>
            /// This cache is filled by NodeList on first access.
            /// </summary>
            List<PcitureTree> nodes = null;

            /// <summary>
            /// Полный записи узла дерева свойств
            /// </summary>
            internal List<PcitureTree> NodeList
            {
                get
                {
                    // The ancestor chain is built once and then cached. Changing parent after the
                    // first read leaves the cached path stale.
                    if (nodes == null)
                    {
                        nodes = new List<PcitureTree>();
                        PcitureTree node = this;
                        while (node != null)
                        {
                            // Inserting at the front while walking up the parents leaves the list
                            // in root-to-leaf order, for example root, child, grandchild.
                            nodes.Insert(0, node);
                            node = node.parent;
                        }
                    }

                    return nodes;
                }
            }

            /// <summary>
            /// Преобразовать в строку
            /// </summary>
            /// <returns></returns>
            public override string ToString()
            {
                // The text is the chain of member descriptions joined with dots, starting from the
                // root member.
                return StuffUti.List(NodeList, ".", j => AttrUti.GetPropertyDescription(j.property));
            }
        }
        /// <summary>
        /// Серриализация визуальных настроек бинд-объекта
        /// </summary>
        private partial class DockingPaneSerializer : PropertyDescriptor
        {
            /// <summary>
            /// The descriptor keeps its tree node so that the type, the read-only state and the
            /// value type are all read from the member it describes.
            /// </summary>
            internal BindingList<T>.PcitureTree dtree;
            private BindingList<T> blist;
            private bool manualSerializer;

            public DockingPaneSerializer(BindingList<T> blist, BindingList<T>.PcitureTree dtree, string n, bool mserializ) : base(n, null)
            {
                this.blist = blist;
                manualSerializer = mserializ;
                this.dtree = dtree;
            }
            public override Type ComponentType
            {
                get
                {
                    return ReflectUti.GetReflectType(dtree.property);
                }
            }

            public override bool IsReadOnly
            {
                get
                {
                    return ReflectUti.IsReadOnly(dtree.property);
                }
            }

            public override Type PropertyType
            {
                get
                {
                    return ReflectUti.GetValueType(dtree.property);
                }
            }

            /// <summary>
            /// Reset is never offered, which matches the empty ResetValue below.
            /// </summary>
            public override bool CanResetValue(object component)
            {
                return false;
            }

            public override bool IsBrowsable
            {
                get
                {
                    // Browsability is fixed when the descriptor is constructed: true for
                    // expandable and Visible members, and otherwise whatever value the caller
                    // passed in.
                    return manualSerializer;
                }
            }


            public override void ResetValue(object component)
            {
            }

            /// <summary>
            /// Returning false means designers never persist values through this descriptor.
            /// </summary>
            public override bool ShouldSerializeValue(object component)
            {
                return false;
            }


        }

        #region списки
        /// <summary>
        /// Основной список
        /// </summary>
        protected List<T> _list;

        /// <summary>
        /// Список дескрипторов
        /// </summary>
        List<PcitureTree> ptree = new List<PcitureTree>();
        #endregion

        /// <summary>
        /// Тип создаваемого бинд-объекта
        /// </summary>
        Type newCreatorType;

        /// <summary>
        /// Коэфициенты зависимости между значениями различного типа
        /// </summary>
        public Dictionary<object, double> vScale;

        /// <summary>
        /// Количество групп раскрытия списочных свойств, если не задано - вычисляется по данным
        /// </summary>
        public int expandGrupsCount = Defs.Null;

        /// <summary>
        /// Конструктор класса
        /// </summary>
        /// <param name="list">Список с которым связывается интерфейс бинда</param>
        /// <param name="newType">Тип бинд-объекта</param>
        /// <param name="vScale">Коэфициенты зависимости между значениями различного типа</param>
        protected BindingList(List<T> list, Type newType, Dictionary<object, double> vScale, bool init)
        {
            _list = list;
            newCreatorType = newType;
            this.vScale = vScale;
            // The protected constructor can skip Init, so that a derived class can finish its own
            // setup first and then call Init itself.
            if (init) Init();
        }

        /// <summary>
        /// Конструктор класса
        /// </summary>
        /// <param name="list">Список с которым связывается интерфейс бинда</param>
        /// <param name="newType">Тип бинд-объекта</param>
        /// <param name="vScale">Коэфициенты зависимости между значениями различного типа</param>
        public BindingList(List<T> list = null, Type newType = null, Dictionary<object, double> vScale = null)  : this (list, newType, vScale, true)
        {
        }

        /// <summary>
        /// Инициализация списка свойств бинд-объектов, требуется
        /// при позднем связывании в клиенте провери внутри пользователя) - в этом случае нужно вызвать отложенние init() 
        /// </summary>
        protected void Init()
        {
            // The descriptor tree is rebuilt from nothing on each call. Because expansion depends
            // on the current rows, Init has to be called again after the data changes if the
            // column groups should follow.
            ptree.Clear();
            // One name list is shared by the whole recursion, so duplicate full names are detected
            // across all levels of the tree, not just among siblings.
            List<string> names = new List<string>();
            FindPlugin(null, typeof(T), ptree, names);
        }

        #region обработка свойств бинд-объекта
        /// <summary>
        /// Поиск свойства (рекурсивно) -> в pList складывать список дексприторов
        /// </summary>
        /// <param name="pList"></param>
        private void FindPlugin(PcitureTree parent, Type objType, List<PcitureTree> pList, List<string> names, int captureToken = int.MaxValue)
        {
            IEnumerable<MemberInfo> memArr = ReflectUti.GetMembers(objType, BindingFlags.Instance | BindingFlags.Public | BindingFlags.FlattenHierarchy, true);

            foreach (var member in memArr)
            {
                //проверим является ли свойство списком
                if (ReflectUti.GetValueType(member).GetInterface("") != null)
                {
                    //проверим наличие подстановочного типа
                    if (ReflectUti.HasAttribute<BindingExpandableAttribute>(member) && parent == null && _list != null)
                    {
                        //наибольшее количество элементов списков в бинд-объектах
                        int maxexp = 0;

                        // An explicit expandGrupsCount takes precedence; otherwise the group count
                        // is the largest nested list length over all rows, so rows of 2, 5 and 3
                        // items give 5.
                        if (Defs.IsNotNull(expandGrupsCount))
                        {
                            maxexp = expandGrupsCount;
                        }
                        else
                        {
                            foreach (var obj in _list)
                            {
                                IList eobj = CollectionUti.AsList(ReflectUti.GetMemberValue(member, obj));
                                if (eobj != null)
                                {
                                    maxexp = Math.Max(maxexp, eobj.Count);
                                }
                            }
                        }

                        //если списков в бинд-объектах нет - раскрывать нечего
                        if (maxexp < 1) return;

                        BindingExpandableAttribute attr = ReflectUti.Attribute<BindingExpandableAttribute>(member);
                        PcitureTree t = new PcitureTree
                        {
                            parent = parent,
                            property = member,
                            name = TextUti.GetSetNameToken(member, null, false, false),
                            autoAdd = attr.autoAdd
                        };
                            
                        names.Add(t.FullName);
                            
                        // Expandable descriptors are always browsable, because the last
                        // constructor argument is true here.
                        t.dockingSerializer = new DockingPaneSerializer(this, t, t.FullName, true);
                        pList.Add(t);
                            
                        Type objType2 = ReflectUti.GetReflectType(ReflectUti.GetMemberValueType(member));
                            
                        // One recursion per group gives each group index its own numbered group in
                        // childs; the index travels down as captureToken and ends up in
                        // expandSection.
                        int ind = 0;

                        // The number of groups follows maxexp, that is expandGrupsCount or the
                        // measured maximum nested list length.
                        for (int g = 0; g < maxexp; g++)
                        {
                            FindPlugin(t, objType2, t.childs, names, ind++);
                        }
                        // After the first expandable member has been expanded, the method returns
                        // and no further members of this type are described.
                        return;
                    }
                }

                if (ReflectUti.GetValueType(member).GetInterface("") == null)
                {
                    if (ReflectUti.GetValueType(member).GetInterface("") == null)
                    {
                        PcitureTree t = null;
                        bool visible = false;

                        // Attributes are checked in a fixed order of precedence, Visible, then
                        // Name, then Serialize, and an attribute with an empty name is skipped.
                        // Only VisibleAttribute can make a column browsable; members picked up
                        // through Name or Serialize stay hidden but are still listed.
                        if (ReflectUti.HasAttribute<VisibleAttribute>(member) && !string.IsNullOrEmpty(ReflectUti.Attribute<VisibleAttribute>(member).name))
                        {
                            VisibleAttribute attr = ReflectUti.Attribute<VisibleAttribute>(member);
                            visible = attr.visible;
                            t = new PcitureTree { parent = parent, property = member, name = attr.name, expandSection = captureToken };
                        }
                        else if (ReflectUti.HasAttribute<NameAttribute>(member) && !string.IsNullOrEmpty(ReflectUti.Attribute<NameAttribute>(member).name))
                        {
                            NameAttribute attr = ReflectUti.Attribute<NameAttribute>(member);
                            t = new PcitureTree { parent = parent, property = member, name = attr.name, expandSection = captureToken };
                        }
                        else if (ReflectUti.HasAttribute<SerializeAttribute>(member) && !string.IsNullOrEmpty(ReflectUti.Attribute<SerializeAttribute>(member).name))
                        {
                            SerializeAttribute attr = ReflectUti.Attribute<SerializeAttribute>(member);
                            t = new PcitureTree { parent = parent, property = member, name = attr.name, expandSection = captureToken };
                        }

                        // FullName works as a uniqueness key across the whole tree, so when a
                        // second member has the same full name the first one wins and the second
                        // is dropped together with its subtree.
                        if (t != null && !names.Contains(t.FullName))
                        {
                            names.Add(t.FullName);
                            t.dockingSerializer = new DockingPaneSerializer(this, t, t.FullName, visible);
                            pList.Add(t);
                            if (ReflectUti.IsAssociatedObject(ReflectUti.GetValueType(t.property)))
                            {
                                // Associated objects are only expanded into child descriptors
                                // outside numbered groups. Inside an expanded group, captureToken
                                // holds a row index, and the recursion would otherwise start again
                                // with the default token.
                                if (Defs.IsNotNull(captureToken))
                                    FindPlugin(t, ReflectUti.GetValueType(t.property), t.childs, names);
                            }
                        }
                    }
                }
            }
        }
        #endregion

        #region список
        /// <summary>
        /// Список данных
        /// </summary>
        public List<T> list
        {
            get { return _list; }
            set
            {
                _list = value;
                // Assigning a new list raises Reset so that bound controls reload. The descriptor
                // tree is not rebuilt by this assignment.
                Changed(ListChangedType.Reset, 0, default(T));
            }
        }

        int _minCount = 0;
        /// <summary>
        /// Минимальное количество элементов
        /// </summary>
        public int minCount
        {
            get { return _minCount; }
            set { _minCount = value; }
        }

        int _maxCount;
        /// <summary>
        /// Максимальное количество элементов
        /// </summary>
        public int maxCount
        {
            get { return _maxCount; }
            set { _maxCount = value; }
        }

        /// <summary>
        /// Возвращает количество
        /// </summary>
        public int count { get { return Count; } }
        #endregion

        #region события

        /// <summary>
        /// Событие возникает при различных операциях со списком
        /// </summary>
        public event ListChangedEventHandler ListChanged;

        /// <summary>
        /// Событие возникает при добавлении записи в список
        /// </summary>
        public event EventHandler OnAdd;

        /// <summary>
        /// Событие возникает при удалении записи из списка и при его очистке
        /// </summary>
        public event EventHandler OnRemove;

        /// <summary>
        /// Событие возникает при замене записи в списке
        /// </summary>
        public event EventHandler OnReplace;

        /// <summary>
        /// Аргументы события RecordChanged
        /// </summary>
        public class RecordChangedArgs : EventArgs
        {
            /// <summary>
            /// Тип операции над списком
            /// </summary>
            public ListChangedType type;
            /// <summary>
            /// Запись списка
            /// </summary>
            public object record;
        }

        /// <summary>
        /// Событие возникает при изменении записи в списке
        /// </summary>
        public event RecordChangedHandler OnRecordChanged;

        /// <summary>
        /// Обработчик события изменения записи списка
        /// </summary>
        /// <param name="sender">Список</param>
        /// <param name="e">Аргументы события</param>
        public delegate void RecordChangedHandler(object sender, RecordChangedArgs e);
        #endregion

        #region работа со списком
        /// <summary>
        /// Заменить список на новый
        /// </summary>
        /// <param name="list">Новый список, если не указан - то будет null</param>
        public void Reset(List<T> list = null)
        {
            // Passing no argument leaves the adapter with no list. After that, mutators do
            // nothing, IsReadOnly becomes true and Count is 0.
            _list = list;
            Changed(ListChangedType.Reset);
        }
        #endregion

        #region выдача событий

        /// <summary>
        /// Вызвать события в случае изменения списка
        /// </summary>
        /// <param name="type">Тип изменения</param>
        /// <param name="index">Индекс</param>
        protected void Changed(ListChangedType type, int index = 0, T obj = null)
        {
            if (ListChanged != null)
            {
                // ListChanged is raised before OnRecordChanged, so bound controls update first.
                ListChanged(this, new ListChangedEventArgs(type, index));
            }
            
            RecordChangedHandler ev = OnRecordChanged;
            if (ev != null)
            {
                // When no record is passed, the record is taken from the list at the given index,
                // or is null when the list is null or empty. Reset events use index 0, so they
                // report the first row.
                RecordChangedArgs re = new RecordChangedArgs() { type = type, record = obj ?? (_list != null ? (_list.Count > 0 ? _list[index] : default(T)) : default(T)) };
                ev(this, re);
            }
        }

        /// <summary>
        /// Заставить обновиться все, что связано с данным списком
        /// </summary>
        public virtual void Refresh()
        {
            Changed(ListChangedType.Reset);
        }
        #endregion

        #region ITypedList

        /// <summary>
        /// Получить имя списка
        /// </summary>
        /// <param name="listAccessors">Информация о имени</param>
        /// <returns>Имя списка</returns>
        public string GetListName(PropertyDescriptor[] listAccessors)
        {
            return AttrUti.GetClassDescription(ReflectUti.GetReflectType(this));
        }
        
        /// <summary>
        /// Поиск члена по имени
        /// </summary>
        /// <param name="name">имя члена класса</param>
        /// <returns></returns>
        public MemberInfo FindMember(string name)
        {
            // The lookup covers top-level descriptors only; child nodes are never searched.
            PcitureTree t = ptree.FirstOrDefault(j => StringUti.Equ(j.FullName, name, false));
            if (t == null) return null;
            return t.property;
        }

        /// <summary>
        /// Получить информацию об элементах
        /// </summary>
        /// <param name="listAccessors">Информация об элементах</param>
        /// <returns>Коллекция описаний</returns>
        public PropertyDescriptorCollection GetItemProperties(PropertyDescriptor[] listAccessors)
        {
            // Column descriptors are built from the tree as it was last initialised and are not
            // rebuilt here.
            return new PropertyDescriptorCollection(FindPlugin(ptree).ToArray());
        }
        #endregion

        /// <summary>
        /// Найти индекс элемента
        /// </summary>
        /// <param name="item">Искомый элемент</param>
        /// <returns>Найденный индекс</returns>
        public int IndexOf(T item)
        {
            if (_list == null) return -1;
            return _list.IndexOf(item);
        }

        /// <summary>
        /// Вставить в список элемент с указанным индексом
        /// </summary>
        /// <param name="index">Индекс нового элемента</param>
        /// <param name="item">Вставляемый элемент списка</param>
        public virtual void Insert(int index, T item)
        {
            if (_list == null) return;
            _list.Insert(index, item);
            
            DoAfterAdd(index, item);
        }

        /// <summary>
        /// Вызывается после добавления записи
        /// </summary>
        /// <param name="index"></param>
        /// <param name="item"></param>
        protected virtual void DoAfterAdd(int index, T item)
        {
            // Add events are raised in the order OnAdd, onAfterAdd, ListChanged. Passing null as
            // the object makes OnRecordChanged read the row at the index.
            if (OnAdd != null)
            {
                OnAdd(this, EventArgs.Empty);
            }
            if (_onAfterAdd != null)
            {
                _onAfterAdd(this, new AfterAddArgs { obj = item });
            }
            Changed(ListChangedType.ItemAdded, index, null);
        }

        /// <summary>
        /// Вызывается при удалении записи после
        /// </summary>
        /// <param name="obj">Запись удаляемая</param>
        protected virtual void EvRemoved(T obj)
        {
        }

        /// <summary>
        /// Удалить объект с указанным индексом
        /// </summary>
        /// <param name="index">Индекс удаляемого элемента</param>
        public virtual void RemoveAt(int index)
        {
            // Removal is refused silently once Count has reached minCount. With minCount 2 and two
            // rows, nothing is removed.
            if (Count <= minCount) return;

            // The row is read before any handler runs, so the before-remove and after-remove
            // handlers both see the same object even though it has already left the list by the
            // time the later events fire.
            T t = _list[index];
            
            if (onBeforeRemove != null)
            {
                BeforeRemoveArgs be = new BeforeRemoveArgs { obj = t };
                onBeforeRemove(this, be); 
                // With a handler attached, removal happens only if the handler sets accept, since
                // BeforeRemoveArgs starts as false. With no handler, removal goes ahead.
                if (!be.accept) return;
            }

            // The removal order is: take the row out of the list, call the EvRemoved hook, raise
            // OnRemove, raise onRemove, then raise ListChanged. Handlers run after the row is
            // already gone.
            _list.RemoveAt(index);
            EvRemoved(t);

            if (OnRemove != null)
                OnRemove(this, EventArgs.Empty);

            if (onRemove != null)
            {                    
                RemoveArgs re = new RemoveArgs { obj = t };
                onRemove(this, re);
            }
            // The removed row is passed explicitly because the index may now point at a different
            // row or be past the end of the list.
            Changed(ListChangedType.ItemDeleted, index, t);
        }

        /// <summary>
        /// Добавить в конец списка
        /// </summary>
        /// <param name="item">Новый элемент</param>
        public virtual void Add(T item)
        {
            if (_list == null) return;
            _list.Add(item);
            // The index passed on is the last slot, because Add always appends to the end.
            DoAfterAdd(_list.Count - 1, item);
        }

        /// <summary>
        /// Очистить список
        /// </summary>
        public virtual void Clear()
        {
            // Any minCount above zero blocks Clear completely, even when the list holds more rows
            // than the minimum.
            if (_list == null || minCount > 0) return;
            _list.Clear();
            if (OnRemove != null)
                OnRemove(this, EventArgs.Empty);
            // Clearing is reported as OnRemove followed by Reset; no per-item delete events are
            // raised.
            Changed(ListChangedType.Reset);
        }

        /// <summary>
        /// Определить входит ли в список указанный элемент
        /// </summary>
        /// <param name="item">Искомый элемент</param>
        /// <returns>Есть ли</returns>
        public bool Contains(T item)
        {
            if (_list == null) return false;
            return _list.Contains(item);
        }

        /// <summary>
        /// Скопировать в массив
        /// </summary>
        /// <param name="array">Массив</param>
        /// <param name="arrayIndex">Индекс в массиве</param>
        public void CopyTo(T[] array, int arrayIndex)
        {
            if (_list == null) return;
            _list.CopyTo(array, arrayIndex);
        }

        /// <summary>
        /// Удалить элемент
        /// </summary>
        /// <param name="item">Элемент для удаления</param>
        /// <returns>Результат выполнения операции</returns>
        public virtual bool Remove(T item)
        {
            // The minimum-count check is made here as well, before the search, so a refused
            // removal returns false without looking up the item.
            if (_list == null || Count <= minCount) return false;
            int index = _list.IndexOf(item);
            if (index < 0) return false;
            RemoveAt(index);
            return true;
        }
        /// <summary>
        /// Получить перечислитель
        /// </summary>
        /// <returns>Перечислитель</returns>
        public IEnumerator<T> GetEnumerator()
        {
            if (_list != null)
                foreach (var t in _list)
                {
                    yield return t;
                }
        }

        /// <summary>
        /// Получить нетипизированный перечислитель
        /// </summary>
        /// <returns>Перечислитель</returns>
        IEnumerator IEnumerable.GetEnumerator()
        {
            if (_list != null)
                foreach (var t in _list)
                {
                    yield return t;
                }
        }

        /// <summary>
        /// Доступ только для чтения
        /// </summary>
        public bool IsReadOnly
        {
            get { return _list == null; }
        }

        /// <summary>
        /// Не может быть фиксированного размера
        /// </summary>
        public bool IsFixedSize
        {
            get { return false; }
        }

        /// <summary>
        /// Возвращает количество в списке
        /// </summary>
        public virtual int Count
        {
            get { return _list != null ? _list.Count : 0; }
        }

        /// <summary>
        /// Возвращает базовомй объект
        /// </summary>
        public object SyncRoot
        {
            // Returning null means callers cannot lock on this collection.
            get { return null; }
        }

        /// <summary>
        /// Не синхронизирован список с вызывающим
        /// </summary>
        public bool IsSynchronized
        {
            get { return false; }
        }

        #region IList<T>
        T IList<T>.this[int i]
        {
            // Reading through this indexer with no list gives null instead of throwing, but an
            // out-of-range index on an existing list still throws.
            get { return _list != null ? _list[i] : null; }
            set
            {
                if (_list == null) return;
                _list[i] = value;
                if (OnReplace != null)
                    OnReplace(this, EventArgs.Empty);
                Changed(ListChangedType.ItemChanged, i);
            }
        }
        #endregion

        #region IList

        /// <summary>
        /// Доступ к элементу по индексу
        /// </summary>
        /// <param name="index">Индекс</param>
        /// <returns>Элемент списка</returns>
        public virtual object this[int index]
        {
            get { return _list != null ? _list[index] : null; }
            set
            {
                if (_list == null) return;
                // Values that are not of type T are ignored without any error.
                T item = value as T;
                if (item == null) return;
                _list[index] = item;
                if (OnReplace != null)
                    OnReplace(this, EventArgs.Empty);
                Changed(ListChangedType.ItemChanged, index);
            }
        }

        /// <summary>
        /// Добавить элемент
        /// </summary>
        /// <param name="value">Новый элемент</param>
        /// <returns>Индекс добавления</returns>
        public virtual int Add(object value)
        {
            if (_list == null) return -1;
            T item = value as T;
            if (item == null) return -1;
            Add(item);
            // The returned index assumes the item went to the end. A derived Add that inserts
            // somewhere else would make this value wrong.
            return _list.Count - 1;
        }

        /// <summary>
        /// Определить входит ли в список указанный элемент
        /// </summary>
        /// <param name="value">Искомый элемент</param>
        /// <returns>Есть ли</returns>
        public bool Contains(object value)
        {
            if (_list == null) return false;
            T item = value as T;
            if (item == null) return false;
            return _list.Contains(item);
        }

        /// <summary>
        /// Найти индекс элемента
        /// </summary>
        /// <param name="value">Искомый элемент</param>
        /// <returns>Найденный индекс</returns>
        public int IndexOf(object value)
        {
            if (_list == null) return -1;
            T item = value as T;
            if (item == null) return -1;
            return _list.IndexOf(item);
        }

        /// <summary>
        /// Вставить значение по индексу
        /// </summary>
        /// <param name="index">Индекс</param>
        /// <param name="value">Вставляемое значиение</param>
        public virtual void Insert(int index, object value)
        {
            if (_list == null) return;
            T item = value as T;
            if (item == null) return;
            Insert(index, item);
        }

        /// <summary>
        /// Удалить указанный элемент
        /// </summary>
        /// <param name="value">Удаляемый элемент</param>
        public virtual void Remove(object value)
        {
            if (_list == null || Count <= minCount) return;
            T item = value as T;
            if (item == null) return;
            bool res = Remove(item);
        }

        /// <summary>
        /// Скопировать в массив
        /// </summary>
        /// <param name="array">Массив</param>
        /// <param name="index"></param>
        public void CopyTo(Array array, int index)
        {

        }


        /// <summary>
        /// Разрешено ли пользователю создавать новые элементы
        /// </summary>
        public bool AllowNew
        {
            get { return true; }
        }

        /// <summary>
        /// Разрешено ли редактировать элементы
        /// </summary>
        public bool AllowEdit
        {
            get { return true; }
        }

        /// <summary>
        /// Разрешено ли пользователю удалять элементы
        /// </summary>
        public bool AllowRemove
        {
            get { return true; }
        }

        /// <summary>
        /// Поддерживает ли список уведомление об изменениях
        /// </summary>
        public bool SupportsChangeNotification
        {
            get { return true; }
        }

        /// <summary>
        /// Поддерживает ли список поиск
        /// </summary>
        public bool SupportsSearching
        {
            get { return false; }
        }

        /// <summary>
        /// Поддерживается ли сортировка
        /// </summary>
        public bool SupportsSorting
        {
            get { return false; }
        }

        /// <summary>
        /// Находится ли список в отсоритрованном состоянии
        /// </summary>
        public bool IsSorted
        {
            get { return false; }
        }

        /// <summary>
        /// По какому свойству сортирован список
        /// </summary>
        public PropertyDescriptor SortProperty
        {
            get { return null; }
        }

        /// <summary>
        /// Направление сортировки
        /// </summary>
        public ListSortDirection SortDirection
        {
            get { return ListSortDirection.Ascending; }
        }

        /// <summary>
        /// Создать новый элемент
        /// </summary>
        /// <returns>Новый элемент</returns>
        public virtual object AddNew()
        {
            return AddNew(true);
        }

        /// <summary>
        /// Создать новый элемент 
        /// </summary>
        /// <param name="genEvents">Генерировать ли события</param>
        /// <returns>Новый элемент</returns>
        public object AddNew(bool genEvents)
        {
            if (_list == null) return null;
            if (onBeforeNew != null)
            {
                // BeforeNewArgs starts out rejecting, so here it is switched to accept first, and
                // a handler has to clear it explicitly to veto creation.
                BeforeNewArgs e = new BeforeNewArgs { accept = true };
                onBeforeNew(this, e);
                if (!e.accept) return null;
            }
            // A new row comes from the first source that gives a non-null value, in this order:
            // the onNew handler, a public static NewRow method on T, then newCreatorType or the
            // default constructor of T.
            T newX = default(T);
            if (onNew != null)
            {
                NewArgs re = new NewArgs();
                onNew(this, re);
                newX = re.newObject;
            }
            if (newX == null)
            {
                MethodInfo info = typeof(T).GetMethod("NewRow", BindingFlags.Public | BindingFlags.Static);
                if (info != null)
                    newX = info.Invoke(null, null) as T;
            }

            if (newX == null)
            {
                // The cast to T throws when newCreatorType produces an object that is not a T.
                newX = newCreatorType == null ? ReflectUti.Create<T>() : (T)ReflectUti.NewObject(newCreatorType);
            }

            if (newX != null)
            {
                _list.Add(newX);
                // Even with genEvents false the row is still appended; only the notifications are
                // suppressed, so callers that pass false must raise them themselves.
                if (genEvents) DoAfterAdd(_list.Count - 1, newX);
            }
            return newX;
        }

        /// <summary>
        /// Добавить индекс для поиска по свойству
        /// </summary>
        /// <param name="property">Свойство</param>
        public void AddIndex(PropertyDescriptor property)
        {
        }

        /// <summary>
        /// Установить сортировку
        /// </summary>
        /// <param name="property">Свойство сортировки</param>
        /// <param name="direction">Направление сортировки</param>
        public void ApplySort(PropertyDescriptor property, ListSortDirection direction)
        {
        }

        /// <summary>
        /// Найти по значению свойства
        /// </summary>
        /// <param name="property">Свойство</param>
        /// <param name="key">Образец</param>
        /// <returns>Индекс найденного</returns>
        public int Find(PropertyDescriptor property, object key)
        {
            return -1;
        }

        /// <summary>
        /// Удалить по свойству 
        /// </summary>
        /// <param name="property">Свойство</param>
        public void RemoveIndex(PropertyDescriptor property)
        {
        }

        /// <summary>
        /// Удалить сортировку
        /// </summary>
        public void RemoveSort()
        {
        }
        #endregion

        #region доопределение
        /// <summary>
        /// Обработчик события после добавления
        /// </summary>
        /// <param name="sender">Кто подал</param>
        /// <param name="e">Аргументы событияр</param>
        public delegate void AfterAddEvent(object sender, AfterAddArgs e);
        /// <summary>
        /// Обработчик события создания нового бинд-объекта
        /// </summary>
        /// <param name="sender">Список, инициализирующий событие</param>
        /// <param name="e">Аргументы события</param>
        public delegate void NewEvent(object sender, NewArgs e);
        /// <summary>
        /// Обработчик события перед созданием нового бинд-объекта
        /// </summary>
        /// <param name="sender">Список, инициализирующий событие</param>
        /// <param name="e">Аргументы события</param>
        public delegate void BeforeNewEvent(object sender, BeforeNewArgs e);
        /// <summary>
        /// Обработчик события удаления записи из списка
        /// </summary>
        /// <param name="sender">Список, инициализирующий событие</param>
        /// <param name="e">Аргументы события</param>
        public delegate void RemoveEvent(object sender, RemoveArgs e);
        /// <summary>
        /// Обработчик события перед удалением записи из списка
        /// </summary>
        /// <param name="sender">Список, инициализирующий событие</param>
        /// <param name="e">Аргументы события</param>
        public delegate void BeforeRemoveEvent(object sender, BeforeRemoveArgs e);
        /// <summary>
        /// Обработчик события изменения поля бинд-объекта
        /// </summary>
        /// <param name="sender">Бинд-объект, инициализирующий событие</param>
        /// <param name="e">Аргументы события</param>
        public delegate void FieldChangedEvent(object sender, FieldChangedArgs e);

        /// <summary>
        /// Событие создания нового бинд - объекта
        /// </summary>
        public event NewEvent onNew;
        /// <summary>
        /// Событие перед созданием нового бинд - объекта
        /// </summary>
        public event BeforeNewEvent onBeforeNew;
        /// <summary>
        /// Событие удаления бинд - объекта
        /// </summary>
        public event RemoveEvent onRemove;
        /// <summary>
        /// Событие перед удалением бинд - объекта
        /// </summary>
        public event BeforeRemoveEvent onBeforeRemove;
        /// <summary>
        /// Событие изменения поля бинд - объекта
        /// </summary>
        public event FieldChangedEvent onFieldChanged;
        /// <summary>
        /// Событие добавления записи в список
        /// </summary>
        protected AfterAddEvent _onAfterAdd;
        /// <summary>
        /// Добавление обработчика события после добавления записи в список
        /// </summary>
        public event AfterAddEvent onAfterAdd
        {
            // The handler is combined by hand on a protected field so that derived classes can
            // invoke it directly.
            add { _onAfterAdd = (AfterAddEvent)Delegate.Combine(_onAfterAdd, value); }
            remove { _onAfterAdd = (AfterAddEvent)Delegate.Remove(_onAfterAdd, value); }
        }

        /// <summary>
        /// Descriptors come out level by level within each branch: all nodes of a list first, then
        /// the descendants of each node in turn. Grid column order follows this sequence.
        /// </summary>
        private static IEnumerable<PropertyDescriptor> FindPlugin(List<BindingList<T>.PcitureTree> ptree)
        {
            foreach (PcitureTree item in ptree)
            {
                yield return item.dockingSerializer;
            }
            foreach (PcitureTree item in ptree)
            {
                foreach (var it in FindPlugin(item.childs))
                {
                    yield return it;
                }
            }
        }
        #endregion

        /// <summary>
        /// Аргументы события изменения поля бинд-объекта
        /// </summary>
        public class FieldChangedArgs
        {
            /// <summary>
            /// Бинд-объект
            /// </summary>
            public T obj;
            /// <summary>
            /// Значение
            /// </summary>
            public object value;
            /// <summary>
            /// Имя поля
            /// </summary>
            public string fieldName;
        }
    }
}
