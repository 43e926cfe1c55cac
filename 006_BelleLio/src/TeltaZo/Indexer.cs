/*
 * Exposes an int-indexed get and set whose behaviour comes from two delegates assigned through get
 * and set; the delegates can be replaced but not read back from outside.
 */
using System;

namespace TeltaZo
{
    public class Indexer<T>
    {
        private Func<int, T> getter;
        private Action<int, T> setter;

        public Func<int, T> @get
        {
            private get
            {
                return getter;
            }
            set
            {
                getter = value;
            }
        }

        public Action<int, T> @set
        {
            private get
            {
                return setter;
            }
            set
            {
                setter = value;
            }
        }

        /// <summary>
        /// Reading with no getter gives default(T), and writing with no setter is silently ignored;
        /// indices reach the delegates unchecked.
        /// </summary>
        public T this[int index]
        {
            get
            {
                if (@get == null)
                {
                    return default(T);
                }
                return @get(index);
            }
            set
            {
                if (@set != null)
                {
                    @set(index, value);
                }
            }
        }
    }
}
