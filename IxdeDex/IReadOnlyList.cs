/*
 * Read-only list and collection interfaces: a counted enumerable, and a list that adds an indexer
 * to it; both are covariant in T.
 */
using System.Collections.Generic;

// http://stackoverflow.com/questions/23424134/system-collections-generic-ireadonlylist-t-or-io-using-net-4-0

#pragma warning disable 1591

namespace IxdeDex
{
    public interface IReadOnlyList<out T> : IReadOnlyCollection<T>
    {
        T this[int index] { get; }
    }

    public interface IReadOnlyCollection<out T> : IEnumerable<T>
    {
        int Count { get; }
    }
}
