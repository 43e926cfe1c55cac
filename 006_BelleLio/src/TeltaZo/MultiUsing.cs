/*
 * Lets one using block dispose several objects, and offers lock-free addition to shared double and
 * int fields. MultiUsing gathers objects from its constructors or Add and disposes them in
 * insertion order; ParallelUti.Add repeats a compare-and-swap until it lands.
 */
using System;
using System.Collections.Generic;
using System.Threading;

namespace TeltaZo
{
  public class MultiUsing : IDisposable
  {
    List<IDisposable> objectList = new List<IDisposable>();

    public MultiUsing(IDisposable o)
    {
      if (o != null)
        objectList.Add(o);
    }
    /// <summary>
    /// Each larger constructor chains to the next smaller one, so objects keep argument order and
    /// nulls are skipped: (a, null, c) gives the list [a, c].
    /// </summary>
    public MultiUsing(IDisposable o1, IDisposable o2) : this(o1)
    {
      if (o2 != null)
        objectList.Add(o2);
    }
    public MultiUsing(IDisposable o1, IDisposable o2, IDisposable o3) : this(o1, o2)
    {
      if (o3 != null)
        objectList.Add(o3);
    }

    public MultiUsing(IDisposable o1, IDisposable o2, IDisposable o3, IDisposable o4) : this(o1, o2, o3)
    {
      if (o4 != null)
        objectList.Add(o4);
    }
    public MultiUsing(IDisposable o1, IDisposable o2, IDisposable o3, IDisposable o4, IDisposable o5) : this(o1, o2, o3, o4)
    {
      if (o5 != null)
        objectList.Add(o5);
    }

    public MultiUsing(IDisposable[] vObjects)
    {
      if (vObjects == null)
        return;

      foreach (IDisposable _o in vObjects)
        if (_o != null)
          objectList.Add(_o);
    }

    public void Add(IDisposable o)
    {
      objectList.Add(o);
    }

    /// <summary>
    /// Yields straight from the live list, so adding while a caller enumerates makes the List
    /// enumerator throw.
    /// </summary>
    public IEnumerable<IDisposable> objects
    {
      get
      {
        foreach (var o in objectList)
          yield return o;
      }
    }


    public void Dispose()
    {
      foreach (var o in objectList)
        o.Dispose();
    }

  }

  public static class ParallelUti
  {
    public static void Add(ref double location, double value)
    {
      double newCurrentValue = location; // non-volatile read, so may be stale
      SpinWait spinWait = new SpinWait();

      while (true)
      {
        double currentValue = newCurrentValue;
        double newValue = currentValue + value;
        // CompareExchange returns what location held. If that equals the value the sum was built
        // from, the write landed; otherwise the returned value seeds the next try. For example,
        // location is 5, another thread makes it 7, the exchange returns 7, and the retry writes 7
        // + value.
        newCurrentValue = Interlocked.CompareExchange(ref location, newValue, currentValue);

        // Compared by bits, as CompareExchange does, so a location holding NaN still matches itself.
        if (BitConverter.DoubleToInt64Bits(newCurrentValue) == BitConverter.DoubleToInt64Bits(currentValue))
          break;

        spinWait.SpinOnce();
      }
    }

    public static void Add(ref int location, int value)
    {
      int newCurrentValue = location; // non-volatile read, so may be stale
      SpinWait spinWait = new SpinWait();

      while (true)
      {
        int currentValue = newCurrentValue;
        int newValue = currentValue + value;
        newCurrentValue = Interlocked.CompareExchange(ref location, newValue, currentValue);

        if (newCurrentValue == currentValue)
          break;

        spinWait.SpinOnce();
      }
    }
  }
}
