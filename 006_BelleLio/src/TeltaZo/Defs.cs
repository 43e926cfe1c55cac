using System;
using System.Drawing;

namespace TeltaZo
{
    /// <summary>
    /// Shared constants and the "null" value of each simple type: a number, date or span that holds
    /// it means "no value" (int, long, float, double and decimal: their MaxValue; float and double
    /// also NaN, as ReflectUti.SetNull writes; DateTime: MinValue, the default; TimeSpan: MaxValue; Color: Color.Empty).
    /// </summary>
    public static class Defs
    {
        /// <summary>The type of Null: it converts to the null value of the type it is used as.</summary>
        public sealed class TNull
        {
            internal TNull()
            {
            }

            public static implicit operator int(TNull n) { return int.MaxValue; }
            public static implicit operator long(TNull n) { return long.MaxValue; }
            public static implicit operator float(TNull n) { return float.MaxValue; }
            public static implicit operator double(TNull n) { return double.MaxValue; }
            public static implicit operator decimal(TNull n) { return decimal.MaxValue; }
            public static implicit operator DateTime(TNull n) { return NullDateTime; }
            public static implicit operator TimeSpan(TNull n) { return NullTimeSpan; }
            public static implicit operator Color(TNull n) { return Color.Empty; }
        }

        public static readonly TNull Null = new TNull();

        /// <summary>Stands for a missing value in a text field list; DataInterfaceBase writes it as "NULL".</summary>
        public const string NullValue = "NULL";

        public static readonly DateTime NullDateTime = DateTime.MinValue;
        public static readonly TimeSpan NullTimeSpan = TimeSpan.MaxValue;

        /// <summary>What a text dump shows for a value that is null.</summary>
        public const string nullstring = "(null)";

        /// <summary>Message of the exceptions thrown on a call the code cannot honour.</summary>
        public const string BusinessError = "Business error";

        /// <summary>Pattern of the assemblies that ReflectUti loads from the program folders.</summary>
        public const string _dll = "*.dll";

        /// <summary>Separator of a member path ("a.b") that ReflectUti.FindField follows.</summary>
        public const char fontMap = '.';

        public static bool IsNull(this int value) { return value == int.MaxValue; }
        public static bool IsNull(this long value) { return value == long.MaxValue; }
        public static bool IsNull(this float value) { return float.IsNaN(value) || value == float.MaxValue; }
        public static bool IsNull(this double value) { return double.IsNaN(value) || value == double.MaxValue; }
        public static bool IsNull(this decimal value) { return value == decimal.MaxValue; }
    }
}
