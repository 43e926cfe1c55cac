/*
 * Converts double arrays to and from one pipe-separated string, formatting and parsing each
 * element with the USA-named helpers. Any type other than double[] yields null in both directions,
 * so callers can check IsSupportedType first.
 */
using System;
using System.Text;
using System.Linq;
using TeltaZo;

namespace BelleLio
{
  static class DoubleArrayConverter
  {
    public static bool IsSupportedType(System.Type type)
    {
      if (type == typeof(double[]))
        return true;
      return false;
    }

    public static string ConvertToString(Type type, object value)
    {
      if (value == null)
        return null;
      if (type == typeof(double[]))
      {
        var sb = new StringBuilder();
        foreach (var d in (double[])value)
        {
          // The separator goes before every element but the first, so the string never ends with a
          // pipe.
          if (sb.Length != 0)
            sb.Append('|');
          sb.Append(CultureUti.ToStringUSA(d, false));
        }
        return sb.ToString();
      }
      return null;
    }

    public static object ConvertFromString(Type type, string value)
    {
      if (StringUti.IsNull(value))
        return null;
      if (type == typeof(double[]))
      {
        // Split keeps empty pieces, so "1||2" gives a three-element array.
        var values = value.Split('|');
        var res = new double[values.Length];
        for (int i = 0; i < values.Length; i++)
        {
          res[i] = StringUti.ToDoubleUSA(values[i], 0d);
        }
        return res;
      }
      return null;
    }
  }
}
