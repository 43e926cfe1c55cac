/*
 * Numeric helpers: clamping, min and max that skip null-valued arguments, gcd and lcm, tolerant
 * rounding and comparison around 1e-8, fractions, integer powers, factorization, divisors, and
 * scaling of values by unit factors looked up in a dictionary. In the double and decimal paths, a
 * value for which Defs.IsNull is true is treated as absent and is usually passed through
 * unchanged. FindScale supplies the factor used by ScaleValue and ScaleDecimals. Factorize feeds
 * GetAllDivisors and extends a static prime cache that persists across calls.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace TeltaZo
{
    public static class MathUti
    {
        /// <summary>
        /// Clamps v to Min..Max using CompareTo; Range(5, 0, 3) gives 3. Min is tested first, so
        /// when Min exceeds Max, a v below Min returns Min: Range(2, 5, 1) gives 5.
        /// </summary>
        public static T Range<T>(T v, T Min, T Max) where T : IComparable
        {
            if (v.CompareTo(Min) < 0) return Min;
            if (v.CompareTo(Max) > 0) return Max;
            return v;
        }

        public static void Swap<T>(ref T v1, ref T v2)
        {
            T _v = v2; v2 = v1; v1 = _v;
        }

        /// <summary>
        /// An argument for which ReflectUti.IsNull is true is skipped, so the other argument is
        /// returned. On a tie, v1 is returned.
        /// </summary>
        public static T Min<T>(T v1, T v2) where T : IComparable
        {
            if (ReflectUti.IsNull(v1)) return v2;
            if (ReflectUti.IsNull(v2)) return v1;
            if (v1.CompareTo(v2) > 0) return v2;
            return v1;
        }

        /// <summary>
        /// The wider overloads fold pairwise through the two-argument form, so null skipping
        /// applies at every step.
        /// </summary>
        public static T Min<T>(T v1, T v2, T v3) where T : IComparable { return Min<T>(v1, Min<T>(v2, v3)); }
        public static T Min<T>(T v1, T v2, T v3, T v4) where T : IComparable { return Min<T>(Min<T>(v1, v2), Min<T>(v3, v4)); }

        public static T Max<T>(T v1, T v2) where T : IComparable
        {
            if (ReflectUti.IsNull(v1)) return v2;
            if (ReflectUti.IsNull(v2)) return v1;
            if (v1.CompareTo(v2) < 0) return v2;
            return v1;
        }

        /// <summary>
        /// Compares magnitudes but returns the signed value: MinSgn(-2, 3) gives -2 and MaxSgn(-5,
        /// 3) gives -5. When the magnitudes are equal, both return v2.
        /// </summary>
        public static double MinSgn(double v1, double v2)
        {
            if (Defs.IsNull(v1)) return v2;
            if (Defs.IsNull(v2)) return v1;
            if (Math.Abs(v1) < Math.Abs(v2)) return v1;
            return v2;
        }

        public static double MaxSgn(double v1, double v2)
        {
            if (Defs.IsNull(v1)) return v2;
            if (Defs.IsNull(v2)) return v1;
            if (Math.Abs(v1) > Math.Abs(v2)) return v1;
            return v2;
        }

        public static double MaxSgn(double v1, double v2, double v3) { return MaxSgn(MaxSgn(v1, v2), v3); }
        public static double MaxSgn(double v1, double v2, double v3, double v4) { return MaxSgn(MaxSgn(v1, v2), MaxSgn(v3, v4)); }

        public static T Max<T>(T v1, T v2, T v3) where T : IComparable { return Max<T>(v1, Max<T>(v2, v3)); }
        public static T Max<T>(T v1, T v2, T v3, T v4) where T : IComparable { return Max<T>(Max<T>(v1, v2), Max<T>(v3, v4)); }

        public static T Max<T>(T v1, T v2, T v3, T v4, T v5) where T : IComparable
        { return Max<T>(Max<T>(Max<T>(v1, v2), Max<T>(v3, v4)), v5); }

        public static T Max<T>(T v1, T v2, T v3, T v4, T v5, T v6) where T : IComparable
        { return Max<T>(Max<T>(Max<T>(v1, v2), Max<T>(v3, v4)), Max<T>(v5, v6)); }

        /// <summary>
        /// Euclid's algorithm by repeated remainder on absolute values. For MCD(12, 18): 18 % 12
        /// leaves 6, then 12 % 6 leaves 0, and the nonzero side, 6, is returned. Equal inputs skip
        /// the loop, and MCD(0, n) gives n.
        /// </summary>
        public static int MCD(int v1, int v2)
        {
            if (v1 < 0) v1 = -v1;
            if (v2 < 0) v2 = -v2;
            while ((v1 != v2) && (v1 != 0) && (v2 != 0)) {
                if (v1 > v2) v1 %= v2;
                else v2 %= v1;
            }
            if (v1 == 0) return v2;
            return v1;
        }

        public static long MCD(long v1, long v2)
        {
            if (v1 < 0) v1 = -v1;
            if (v2 < 0) v2 = -v2;
            while ((v1 != v2) && (v1 != 0) && (v2 != 0)) {
                if (v1 > v2) v1 %= v2;
                else v2 %= v1;
            }
            if (v1 == 0) return v2;
            return v1;
        }

        /// <summary>
        /// Divides both values by the gcd before multiplying, which keeps intermediates smaller.
        /// For MCM(4, 6): gcd 2, then 2 * 3 * 2 = 12.
        /// </summary>
        public static int MCM(int v1, int v2)
        {
            int _MCD = MCD(v1, v2);
            return (v1 / _MCD) * (v2 / _MCD) * _MCD;
        }

		/// <summary>
		/// An exact test with no tolerance, so 2.0000000001 is not an integer here.
		/// </summary>
		public static bool IsInteger(this decimal Value) { return Math.Truncate(Value) == Value; }
		public static bool IsInteger (this double Value) { return Math.Truncate(Value) == Value; }

		public static int ToInteger(this double Value)
		{
			// The 0.01 nudges a rounded value such as 2.9999999 away from zero, so the cast truncates to 3
			// and not 2. Values beyond the int range do not fit.
			return (int)(Math.Round(Value) + (Value < 0 ? -0.01 : 0.01));
		}

        /// <summary>
        /// Math.Round uses banker's rounding by default, so midpoints go to the even neighbour. 2.5
        /// rounds to 2, becomes 2.01, and casts to 2; -3.5 rounds to -4, becomes -4.01, and
        /// truncates to -4.
        /// </summary>
        public static int ToInteger(this decimal Value)
        {
            return (int)(Math.Round(Value) + (Value < 0 ? -0.01m : 0.01m));
        }

        public static long ToLong(this double Value)
        {
			return (long)(Math.Round(Value) + (Value < 0 ? -0.01 : 0.01));
		}


        public static long ToLong(this decimal Value)
        {
            return (long)(Math.Round(Value) + (Value < 0 ? -0.01m : 0.01m));
        }

        public static double ToDouble(this decimal value) { return (double)value; }
        public static decimal ToDecimal(this double value) { return (decimal)value; }

        /// <summary>
        /// The 1e-8 is added before flooring, so 2.9999999999 floors to 3 rather than 2. The side
        /// effect is that -1e-9 floors to 0.
        /// </summary>
        public static double Floor (this double Value) { return Math.Floor(Value + 1e-8); }
		/// <summary>
		/// Computed through double, so precision beyond double is lost. The 1e-8 absorbs
		/// representation error before flooring.
		/// </summary>
		public static decimal Floor (this decimal Value) { return (decimal)Math.Floor((double)Value + 1e-8); }

		/// <summary>
		/// Floors v minus 1e-8 and adds one, so whole numbers stay put and tiny excesses are
		/// absorbed. Ceil(3) and Ceil(3.0000000001) both give 3, while Ceil(3.2) gives 4.
		/// </summary>
		public static double Ceil (this double Value) { return Math.Floor(Value - 1e-8) + 1; }
        public static decimal Ceil(this decimal Value) { return (decimal)(Math.Floor((double)Value - 1e-8) + 1); }

        /// <summary>
        /// Uses the tolerant Floor, so a value within 1e-8 below a whole number yields a tiny
        /// negative result instead of nearly 1.
        /// </summary>
        public static double Fractional (this double value) { return value - value.Floor(); }
		public static decimal Fractional (this decimal value) { return value - value.Floor(); }

        /// <summary>
        /// A non-integer is scaled by one million, truncated by the cast, and then reduced. So 0.75
        /// becomes 750000/1000000 and then 3/4, while 1/3 keeps only six digits, as 333333/1000000.
        /// A magnitude above about 2147.48 cannot fit n after scaling, and the decimal-to-int
        /// conversion then throws OverflowException.
        /// </summary>
        public static void NumberToFraction (decimal value, out int n, out int d)
        {
            if (value.IsInteger()) {
                n = (int)value;
                d = 1;
                return;
            }

            n = (int)(value * 1000000);
            d = 1000000;
            bool _Simplify = FractionSimplify(ref n, ref d);
        }

        /// <summary>
        /// Works on the magnitude of n so the gcd is computed on non-negative values, then restores
        /// the sign. For -6/4, n becomes 6, is divided by 2 to give 3/2, and is negated back to
        /// -3/2, returning true. A zero numerator normalizes d to 1, and d equal to 1 is left
        /// untouched. Both of those cases return false.
        /// </summary>
        public static bool FractionSimplify(ref int n, ref int d)
        {
            if (n == 0) {
                d = 1;
                return false;
            }
            if (d == 1) return false;
            int _n = n;
            bool _minus = n < 0;
            if (_minus) n = -n;
            int _mcd = MCD(n, d);
            if (_mcd != 1) {
                n /= _mcd;
                d /= _mcd;
            }
            if (_minus) n = -n;
            return _n != n;
        }

        /// <summary>
        /// Same rules as the int form, applied to long values.
        /// </summary>
        public static bool FractionSimplify(ref long n, ref long d)
        {
            if (n == 0) {
                d = 1;
                return false;
            }
            if (d == 1) return false;
            long _n = n;
            bool _minus = n < 0;
            if (_minus) n = -n;
            long _mcd = MCD(n, d);
            if (_mcd != 1) {
                n /= _mcd;
                d /= _mcd;
            }
            if (_minus) n = -n;
            return _n != n;
        }


        /// <summary>
        /// Square-and-multiply over the bits of e. For 3^5 (e = 101 in binary), the result picks up
        /// 3, then 81, giving 243. The zero-base test comes before the zero-exponent test, so
        /// PowInt(0, 0) returns 0. A negative exponent throws.
        /// </summary>
        public static int PowInt(int b, int e)
        {
            if (e < 0) throw new Exception(StringUtiLight.LS(StringUtiLight.SLT.NonNegative));
            if (b == 0) return 0;
            if (e == 0) return 1;
            if (e == 1) return b;
            int _R = 1;
            while (e > 0) {
                if ((e & 1) != 0) _R *= b;
                e >>= 1;
                b *= b;
            }
            return _R;
        }

        public static long PowInt(long b, long e)
        {
            if (e < 0) throw new Exception(StringUtiLight.LS(StringUtiLight.SLT.NonNegative));
            if (b == 0) return 0;
            if (e == 0) return 1;
            if (e == 1) return b;
            long _R = 1;
            while (e > 0) {
                if ((e & 1) != 0) _R *= b;
                e >>= 1;
                b *= b;
            }
            return _R;
        }

        /// <summary>
        /// Shared cache of primes, kept in increasing order. primesLimit is the highest number
        /// already tested, and it only grows.
        /// </summary>
        private static List<long> primes = new List<long>(); private static long primesLimit = 1;

        /// <summary>
        /// Tests each number from primesLimit + 1 to max by trial division against the primes found
        /// so far, so a max at or below the limit does nothing. A first call with 10 stores 2, 3, 5
        /// and 7 and sets the limit to 10.
        /// </summary>
        private static void ComputePrimes(long max)
        {
            for (long _No = primesLimit + 1; _No <= max; _No++) {
                bool _IsPrimo = true;
                for (int _Primo = 0; (_Primo < primes.Count) && _IsPrimo; _Primo++) if (_No % primes[_Primo] == 0) _IsPrimo = false;
                if (_IsPrimo) primes.Add(_No);
                primesLimit = _No;
            }
        }

        /// <summary>
        /// Divides out each cached prime up to the square root of the original number, counting how
        /// many times it divides. Whatever remains above 1 must be a single prime and is appended
        /// with exponent 1. For 360 the result is 2^3, 3^2 and 5^1. For 14, the primes up to 3
        /// leave 7, which is appended. An input of 1 yields an empty list.
        /// </summary>
        public static List<TwoInteger> Factorize (int Number)
        {
            List<TwoInteger> _R = new List<TwoInteger>();
            int _Number = (int)Math.Sqrt(Number);
            ComputePrimes(_Number);
            // The cache can hold primes beyond the square root from earlier calls, so the bound
            // test stops the loop.
            for (int _No = 0; (_No < primes.Count) && (primes[_No] <= _Number); _No++) {
                TwoInteger _Exponent = null;
                for (int _Val = (int)primes[_No]; Number % _Val == 0; Number /= _Val) {
                    if (_Exponent == null) {
                        _Exponent = new TwoInteger();
                        _Exponent.i1 = _Val;
                        _Exponent.i2 = 1;
                    } else _Exponent.i2++;
                }
                if (_Exponent != null) _R.Add(_Exponent);
            }

            if (Number != 1) {
                TwoInteger _Fact = new TwoInteger();
                _Fact.i1 = Number;
                _Fact.i2 = 1;
                _R.Add(_Fact);
            }

            return _R;
        }

        /// <summary>
        /// Same method as the int form, computed in long and drawing on the same prime cache.
        /// </summary>
        public static List<TwoLong> Factorize (long Number)
        {
            List<TwoLong> _R = new List<TwoLong>();
            long _Number = (long)Math.Sqrt(Number);
            ComputePrimes(_Number);
            for (int _No = 0; (_No < primes.Count) && (primes[_No] <= _Number); _No++) {
                TwoLong _Exponent = null;
                for (long _Val = primes[_No]; Number % _Val == 0; Number /= _Val) {
                    if (_Exponent == null) {
                        _Exponent = new TwoLong();
                        _Exponent.i1 = _Val;
                        _Exponent.i2 = 1;
                    } else _Exponent.i2++;
                }
                if (_Exponent != null) _R.Add(_Exponent);
            }

            if (Number != 1) {
                TwoLong _Fact = new TwoLong();
                _Fact.i1 = Number;
                _Fact.i2 = 1;
                _R.Add(_Fact);
            }

            return _R;
        }

        /// <summary>
        /// Starts from the divisor 1. For each prime, and once per unit of its exponent, multiplies
        /// every divisor present before that pass by the prime and appends new products. For 12
        /// (2^2 * 3), the list grows 1; 1, 2; 1, 2, 4; 1, 2, 4, 3, 6, 12, so the order is not
        /// sorted. The sign of Value is dropped first.
        /// </summary>
        public static List<int> GetAllDivisors(int Value)
        {
            List<int> _R = new List<int>();
            if (Value < 0) Value = -Value;

            List<TwoInteger> _Fact = Factorize(Value);
            _R.Add(1);
            foreach (TwoInteger _F in _Fact) {
                int _Base = _F.i1;
                for (int _Exp = 0; _Exp < _F.i2; _Exp++) {
                    int _N = _R.Count;
                    for (int _i = 0; _i < _N; _i++) {
                        int _Num = _Base * _R[_i];
                        if (!_R.Contains(_Num)) _R.Add(_Num);
                    }
                }
            }

            return _R;
        }

        /// <summary>
        /// Same construction as the int form, using the long factorization.
        /// </summary>
        public static List<long> GetAllDivisors(long Value)
        {
            List<long> _R = new List<long>();
            if (Value < 0) Value = -Value;

            List<TwoLong> _Fact = Factorize(Value);
            _R.Add(1);
            foreach (TwoLong _F in _Fact) {
                long _Base = _F.i1;
                for (int _Exp = 0; _Exp < _F.i2; _Exp++) {
                    int _N = _R.Count;
                    for (int _i = 0; _i < _N; _i++) {
                        long _Num = _Base * _R[_i];
                        if (!_R.Contains(_Num)) _R.Add(_Num);
                    }
                }
            }

            return _R;
        }


		public static bool IsNaN(this double v) { return double.IsNaN(v); }

		/// <summary>
		/// A negative decimals value rounds to the nearest multiple of its magnitude, not of a
		/// power of ten. Round(1234, -5) computes 5 * Math.Round(246.8), which is 1235. Midpoints
		/// follow Math.Round's default banker's rounding.
		/// </summary>
		public static double Round(this double v, int decimals)
		{
            if (Defs.IsNull(v)) return v;
            if (decimals < 0) return -decimals * Math.Round(v / -decimals);
			return Math.Round(v, decimals);
		}

        public static decimal Round(this decimal v, int decimals)
        {
            if (Defs.IsNull(v)) return v;
            if (decimals < 0) return -decimals * Math.Round(v / -decimals);
            return Math.Round(v, decimals);
        }

        /// <summary>
        /// Scales by 10^decimals, adds 0.5 and truncates toward zero through int. 1.25f with 1
        /// decimal becomes 13 and gives 1.3. For -1.26f, -12.6 + 0.5 truncates to -12 and gives
        /// -1.2. This overload has no Defs.IsNull check.
        /// </summary>
        public static float Round(this float v, int decimals)
		{
			float _p = (float)Math.Pow(10, decimals);
			return (int)(v * _p + 0.5f) / _p;
		}

		/// <summary>
		/// NumberStyles.AllowDecimalPoint alone admits no sign, whitespace, thousands separator or
		/// exponent, so "-1.5" fails to parse.
		/// </summary>
		public static bool TryParseUSA(this string text, out double v) { return double.TryParse(text, System.Globalization.NumberStyles.AllowDecimalPoint, CultureUti.ciUSA, out v); }
        public static bool TryParseUSA(this string text, out decimal v) { return decimal.TryParse(text, System.Globalization.NumberStyles.AllowDecimalPoint, CultureUti.ciUSA, out v); }

        // IsZero / IsEqualTo

        public static bool IsZero(this double v) { return Math.Abs(v) < 1e-8; }
        /// <summary>
        /// The default tolerances are all 1e-8 (0.00000001m for decimal). The test is strict, so a
        /// magnitude exactly equal to the tolerance does not count as zero.
        /// </summary>
        public static bool IsZero(this double v, double tollerance) { return Math.Abs(v) < tollerance; }
        public static bool IsZero(this float v) { return Math.Abs(v) < 1e-8; }
        public static bool IsZero(this float v, float tollerance) { return Math.Abs(v) < tollerance; }
        public static bool IsZero(this decimal v) { return Math.Abs(v) < 0.00000001m; }
        public static bool IsZero(this decimal v, decimal tollerance) { return Math.Abs(v) < tollerance; }

        /// <summary>
        /// The tolerance is absolute, not relative to the size of the values. The float and decimal
        /// forms convert to double before comparing.
        /// </summary>
        public static bool IsEqualTo (this double v1, double v2) { return Math.Abs(v1 - v2) < 1e-8; }
        public static bool IsEqualTo (this float v1, float v2) { return IsEqualTo((double)v1, (double)v2); }
        public static bool IsEqualTo (this decimal v1, decimal v2) { return IsEqualTo((double)v1, (double)v2); }

        // Scale

        public static object ScaleValue (object value, ScaleAttribute sa, Dictionary<object, double> vScale, bool invert)
        { return ScaleValue(value, sa?.unitType, vScale, invert); }

        /// <summary>
        /// A null attribute yields a null unitType, so no scale is found and the value comes back
        /// unchanged.
        /// </summary>
        public static object ScaleValue(object value, IScaleAttribute sa, Dictionary<object, double> vScale, bool invert)
        { return ScaleValue(value, sa?.unitType, vScale, invert); }

        /// <summary>
        /// Returns 1 when no scale is found, so callers can multiply without checking.
        /// </summary>
        public static double ScaleValue(object unitType, Dictionary<object, double> vScale)
        {
            Double _S = FindScale(unitType, vScale);
            if (Defs.IsNull(_S)) return 1;
            return _S;
        }

        /// <summary>
        /// When invert is set, the value is divided by the scale instead of multiplied. An int
        /// result is rounded by adding 0.5 and casting: 10 with scale 2.54 gives 25. A missing
        /// input is mapped to that type's missing marker: int.MaxValue for int, NaN for double,
        /// Defs.Null for decimal. Other types are returned unchanged.
        /// </summary>
        public static object ScaleValue(object value, object unitType, Dictionary<object, double> vScale, bool invert)
        {
            if (value == null) return value;
            double _S = FindScale(unitType, vScale);
            if (Defs.IsNull(_S)) return value;
            if (invert) _S = 1 / _S;
            if (value is int) {
                int _V = (int)value;
                value = Defs.IsNull(_V) ? int.MaxValue : (int)(_V * _S + 0.5);
            } else if (value is double) {
                double _V = (double)value;
                value = Defs.IsNull(_V) ? Double.NaN : _V * _S;
            } else if (value is decimal) {
                decimal _V = (decimal)value;
                value = Defs.IsNull(_V) ? Defs.Null : _V * (decimal)_S;
            }
            return value;
        }

        /// <summary>
        /// An int input comes back as a decimal: 3 with scale 1.5 gives 4.5m, and a missing int
        /// gives decimal.MaxValue. Inverting a zero scale throws DivideByZeroException.
        /// </summary>
        public static object ScaleValue(object value, decimal scale, bool invert)
        {
            if (value == null) return value;
            decimal _S = scale;
            if (invert) _S = 1.0m / _S;
            if (value is int) {
                value = Defs.IsNull((int)value) ? decimal.MaxValue : (int)value * _S;
            } else if (value is double) {
                value = Defs.IsNull((double)value) ? double.NaN : (double)value * (double)_S;
            } else if (value is decimal) {
                value = Defs.IsNull((decimal)value) ? Defs.Null : (decimal)value * _S;
            }
            return value;
        }

        /// <summary>
        /// Tries the exact key first, then compares names. An enum unit is turned into its
        /// ToName(true) text and matched against enum keys' ToName(true) or against string keys, so
        /// enums and strings with the same name match each other. The first match in dictionary
        /// enumeration order wins. Units that are neither enum nor string, null inputs, and no
        /// match all return (double)Defs.Null.
        /// </summary>
        public static double FindScale(object unitType, Dictionary<object, double> vScale)
        {
            if ((vScale == null) || (unitType == null)) return (double)Defs.Null;
            if (vScale.ContainsKey(unitType)) return vScale[unitType];
            Enum _e = unitType as Enum;
            if (_e != null) unitType = _e.ToName(true); else {
                string _s1 = unitType as string;
                if (_s1 != null) unitType = _s1;
            }
            string uType = unitType as string;
            if (uType == null) return (double)Defs.Null;
            foreach (var _k in vScale.Keys) {
                Type _T = _k.GetType();
                if (_T.IsEnum) {
                    Enum _e1 = (Enum)_k;
                    if (_e1.ToName(true) == uType) return vScale[_k];
                } else if (_T == typeof(string)) {
                    string _s1 = _k as string;
                    if (_s1 == uType) return vScale[_k];
                }
            }

            return (double)Defs.Null;
        }

        /// <summary>
        /// Inverts the found scale when asked, then delegates. If no scale is found, decimals is
        /// returned unchanged.
        /// </summary>
        public static int ScaleDecimals(int decimals, object unitType, Dictionary<object, double> vScale, bool invert)
        {
            double _S = FindScale(unitType, vScale);
            if (Defs.IsNull(_S)) return decimals;
            if (invert) _S = 1 / _S;
            return ScaleDecimals(decimals, _S);
        }

        public static int ScaleDecimals (int decimals, decimal scale) { return ScaleDecimals(decimals, (double)scale); }

        /// <summary>
        /// Computes the displayed step, 10^-decimals times scale, and returns how many decimals
        /// show that step. With decimals 2 and scale 0.001 the step is 1e-5, which gives 5. With
        /// decimals 2 and scale 1000 the step is 10, which gives 0, or -1 when negative decimals
        /// are allowed. Results run from 8 down to -5.
        /// </summary>
        public static int ScaleDecimals(int decimals, double scale, bool canUseNegativeDecimals = false)
        {
            double _scale = Math.Pow(10, -decimals) * scale;
            int _D;
            if (_scale < 0.000000099) _D = 8;
            else if (_scale < 0.000000999) _D = 7;
            else if (_scale < 0.00000999) _D = 6;
            else if (_scale < 0.000099999) _D = 5;
            else if (_scale < 0.000999999) _D = 4;
            else if (_scale < 0.009999999) _D = 3;
            else if (_scale < 0.099999999) _D = 2;
            else if (_scale < 0.999999999) _D = 1;
            else if (canUseNegativeDecimals && (_scale > 99999.999999999)) _D = -5;
            else if (canUseNegativeDecimals && (_scale > 9999.999999999)) _D = -4;
            else if (canUseNegativeDecimals && (_scale > 999.999999999)) _D = -3;
            else if (canUseNegativeDecimals && (_scale > 99.999999999)) _D = -2;
            else if (canUseNegativeDecimals && (_scale > 9.999999999)) _D = -1;
            else _D = 0;
            return _D;
        }

        /// <summary>
        /// A bound for which Defs.IsNull is true is left open. Each bound is widened by 1e-8, so
        /// IsInside(5.000000005, 0, 5) is true.
        /// </summary>
        public static bool IsInside(this double v, double min, double max)
        {
            if (Defs.IsNull(v)) return false;
            if (!Defs.IsNull(min) && (v < min - 1e-8)) return false;
            if (!Defs.IsNull(max) && (v > max + 1e-8)) return false;
            return true;
        }

        /// <summary>
        /// The weights are the reciprocals of Importance, so a larger importance counts less. Any
        /// importance at or below 1e-8 gets weight 1e10 and dominates. For (1, 10) and (3, 20), the
        /// weights 1 and 1/3 give (10 + 20/3) / (4/3) = 12.5. An empty list gives 0/0, which is
        /// NaN.
        /// </summary>
        public static double Interpolate (List<(double Importance, double Value)> values)
        {
            List<(double Importance, double Value)> _wValues = new List<(double Importance, double Value)>();
            foreach (var (Importance, Value) in values) _wValues.Add(((Importance > 1e-8) ? (1 / Importance) : 1e10, Value));

            double _Tot = _wValues.Sum(x => x.Importance);
            double _R = 0;
            foreach (var (Importance, Value) in _wValues) _R += Importance * Value;
            _R /= _Tot;

            return _R;
        }

        /// <summary>
        /// Unlike Ceil and Floor, these conversions apply no 1e-8 tolerance before converting.
        /// </summary>
        public static int CeilingInt (double value) { return (int)Math.Ceiling(value); }
        public static int FloorInt(double value) { return (int)Math.Floor(value); }

        /// <summary>
        /// Subtracts the power of ten of the leading digit from significant. With the default of 3,
        /// 1234.5 gives 0 and 0.00123 gives 6.
        /// </summary>
        public static int SignificantFigures(this double value, int significant = 3)
        {
            return -(int)Math.Floor(Math.Log10(Math.Abs(value))) + significant;
        }
    }
}
