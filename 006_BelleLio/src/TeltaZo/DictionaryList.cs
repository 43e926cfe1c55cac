using System.Collections.Generic;

namespace TeltaZo
{
    /// <summary>A dictionary filled from a list by a key member (ReflectUti.ToDictionaryList).</summary>
    public class DictionaryList<TKey, TValue> : Dictionary<TKey, TValue>
    {
    }
}
