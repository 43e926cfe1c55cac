/*
 * Keeps items in a linked list sorted by ascending level from head to tail, and hands out the
 * highest level first. Enqueue walks back from the tail to insert each item after the last node
 * whose level is not greater; Dequeue removes the tail. The ICollection members and the nested
 * enumerator read the list from head to tail, so they see items in the reverse of dequeue order.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace TeltaZo
{
    public class PriorityQueue<T> : ICollection<T>
    {
        LinkedList<_QueueItem> _items = new LinkedList<_QueueItem>();
        public PriorityQueue()
        {

        }
        public void Enqueue(T element, int Level = 5)
        {
            _QueueItem _item = new _QueueItem();
            _item.Level = Level;
            _item.Value = element;

            if (_items.Count == 0)
            {
                _items.AddLast(_item);
                return;
            }

            var current = _items.Last;

            // Stops at the first node from the tail with level at most Level, so a new item goes
            // behind older items of equal level, nearer the tail. Levels [3, 5] plus a new 5 give
            // [3, 5, 5new], and Dequeue returns 5new first. A level below every other walks past
            // the head and lands first.
            while (current != null && current.Value.Level > Level)
            {
                current = current.Previous;
            }

            if (current == null)
            {
                _items.AddFirst(_item);
                return;
            }

            _items.AddAfter(current, _item);
        }
        public T Dequeue()
        {
            // An empty queue returns default(T) instead of throwing, so a stored null or zero
            // looks the same as no item.
            var last = _items.Last;
            if (last != null)
            {
                _items.Remove(last);
                return last.Value.Value;
            }
            else
            {
                return default(T);
            }
        }

        /// <summary>
        /// Uses default priority
        /// </summary>
        public void Add(T item)
        {
            Enqueue(item);
        }

        public void Clear()
        {
            _items.Clear();
        }

        public bool Contains(T item)
        {
            foreach (var internalItem in _items)
            {
                if (internalItem.Value.Equals(item))
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// A null array or a negative index returns quietly, and copying stops when the array fills
        /// rather than throwing.
        /// </summary>
        public void CopyTo(T[] array, int arrayIndex)
        {
            if (array == null || arrayIndex < 0)
                return;

            foreach (var internalItem in _items)
            {
                if (arrayIndex >= array.Length)
                    break;
                array[arrayIndex++] = internalItem.Value;
            }
        }

        public int Count
        {
            get { return _items.Count; }
        }

        public bool IsReadOnly
        {
            get { return false; }
        }

        public bool Remove(T item)
        {
            foreach (var internalItem in _items)
            {
                if (internalItem.Value.Equals(item))
                {
                    // Returns right after removing, so the foreach never advances over a changed
                    // list. LinkedList.Remove finds the node by reference, as _QueueItem has no
                    // Equals override.
                    _items.Remove(internalItem);
                    return true;
                }
            }
            return false;
        }

        public IEnumerator<T> GetEnumerator()
        {
            return new _Enumerator(this);
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        class _QueueItem
        {
            public int Level;
            public T Value;
        }

        class _Enumerator : IEnumerator<T>
        {
            PriorityQueue<T> BaseQueue;
            /// <summary>
            /// True only before the first MoveNext or after Reset; it tells the not-started null
            /// node apart from the end-of-list null.
            /// </summary>
            bool First;
            LinkedListNode<_QueueItem> CurrentNode;

            public _Enumerator(PriorityQueue<T> Queue)
            {
                First = true;
                this.BaseQueue = Queue;
            }

            public T Current
            {
                get
                {
                    if (this.CurrentNode == null)
                        return default(T);
                    else
                        return CurrentNode.Value.Value;
                }
            }

            public void Dispose()
            {
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }

            public bool MoveNext()
            {
                if (CurrentNode == null && First)
                {
                    First = false;
                    this.CurrentNode = this.BaseQueue._items.First;
                    return this.CurrentNode != null;
                }

                this.CurrentNode = this.CurrentNode.Next;
                return this.CurrentNode != null;
            }

            public void Reset()
            {
                this.First = true;
                CurrentNode = null;
            }
        }
    }
}
