/*
 * Lets a SortedList keyed by double act as a priority queue: Push files each node under its
 * totalCost, Pop removes and returns the entry with the lowest key, and IsEmpty reports whether
 * any entries remain.
 */
using System.Collections.Generic;
using TeltaZo;

/// <summary>
/// https://rosettacode.org/wiki/A*_search_algorithm#C.23
/// SortedList
/// </summary>
namespace BelleLio
{
    static class SortedListExtensions
    {

        internal static bool IsEmpty<TKey, TValue>(this SortedList<TKey, TValue> a)
        {
            return a.Count == 0;
        }

        internal static void Push<T>(this SortedList<double, T> a, T node) where T : class, AStar2<T>.INode
        {
            a.Add(node.totalCost, node);
        }

        internal static AStar2<T>.INode Pop<T>(this SortedList<double, T> a) where T : class, AStar2<T>.INode
        {
            // Index 0 holds the smallest key, so this is the cheapest node; calling Pop on an
            // empty list throws.
            T c = a.Values[0];
            a.RemoveAt(0);
            return c;
        }

    }
}
