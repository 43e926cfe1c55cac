/*
 * Represents an angle stored in radians, with a sentinel from Defs standing for "no value" kept in
 * the same double field. Constructors take radians, degrees (chosen by the Deg/Rad tag arguments),
 * a cosine/sine pair or the null marker. Properties convert to degrees and trig values, and the
 * arithmetic operators give a null angle whenever an operand is null. Normalize folds the value
 * into [0, 2π) or [-π, π), and Dist builds on it to get the shortest separation. For serialization
 * the angle is written and read as a degree string with two decimals.
 */
using System;
using System.Linq;
using System.Xml.Serialization;

using BelleLio;

namespace TeltaZo
{
    [XmlRoot(ElementName = "TeltaZo.Angle")]
    [AlternateNames("TeltaZo.TAngle")]
    [Serialize()]
    public class Angle : ICopyable<Angle>, ISerializableAsValue, ICloneable<Angle>, IDeepCopy
    {
        /// <summary>
        /// Holds radians, or the Defs null sentinel when the angle has no value; isNull tests for
        /// that sentinel.
        /// </summary>
        double f_rad;

        /// <summary>
        /// ZeroFull keeps values in [0, 2π); AbsPGrec moves the upper half down so that values fall
        /// in [-π, π).
        /// </summary>
        public enum NormalizationType
        {
            ZeroFull,
            AbsPGrec
        }

        public Angle()
        {
            f_rad = 0;
        }

        /// <summary>
        /// sao chép
        /// </summary>
        public Angle(Angle a)
        {
            f_rad = a.f_rad;
        }

        /// <summary>
        /// The argument only selects this overload; the angle becomes null whatever is passed.
        /// </summary>
        public Angle(Defs.TNull Null)
        {
            f_rad = (double)Defs.Null;
        }

        /// <summary>
        /// These tag types serve only to choose between the degree and radian constructors; Deg and
        /// Rad are null, so only their static type matters, as in new Angle(90, Deg) versus new
        /// Angle(Math.PI / 2, Rad).
        /// </summary>
        public class DegType {};
        public class RadType {};

        public static DegType Deg = null;
        public static RadType Rad = null;

        public Angle(double v, DegType type)
        {
            // Goes through the deg setter, which converts to radians: 90 becomes π/2.
            deg = v;
        }

        public Angle(double v, RadType type)
        {
            f_rad = v;
        }

        /// <summary>
        /// Builds the angle pointing along (cos, sin); the pair need not have unit length, and a
        /// length under 1E-8 yields a null angle.
        /// </summary>
        public Angle(double cos, double sin)
        {
            double l = Math.Sqrt(cos * cos + sin * sin);
            if (l < 1E-8)
            {
                f_rad = (double)Defs.Null;
                return;
            }
            // A vector with cos near zero is taken as π/2 when sin is above 1E-8, otherwise as
            // 3π/2.
            if (Math.Abs(cos) < 1E-8)
            {
                f_rad = sin > 1E-8 ? Math.PI / 2 : 3 * Math.PI / 2;
                return;
            }
            double s = sin / l;
            double c = cos / l;
            // Acos of the normalized cosine gives 0 to π, and a negative sine reflects that to 2π
            // minus it: cos -1 and sin -1 give c ≈ -0.707, Acos 3π/4, result 5π/4 (225°).
            double a = Math.Asin(s) < 0 ? 2 * Math.PI - Math.Acos(c) : Math.Acos(c);
            f_rad = a;
        }

        public override bool Equals(object obj)
        {
            Angle @null = obj as Angle;
            // Null references and objects that are not Angles compare unequal.
            if (@null == null)
            {
                return false;
            }
            return this == @null;
        }

        public static implicit operator Angle(Defs.TNull @null)
        {
            return new Angle(@null);
        }

        public bool IsNull()
        {
            return isNull;
        }

        public override int GetHashCode()
        {
            // Hashes the raw radians, so 0 and 2π hash differently.
            return f_rad.GetHashCode();
        }

        public double deg
        {
            get
            {
                // The sentinel is returned unscaled, so a null angle stays recognisable in
                // degrees.
                if (isNull)
                    return f_rad; // just in case f_rad holds a null value
                return 180 * f_rad / Math.PI;
            }

            set
            {
                f_rad = Math.PI * value / 180;
            }
        }

        public void Assign(Defs.TNull dummy)
        {
            f_rad = (double)dummy;
        }

        public void Assign(Angle a)
        {
            // A null reference leaves this angle unchanged.
            if (a == null)
                return;
            f_rad = a.f_rad;
        }

        [Serialize()]
        public double rad
        {
            get
            {
                return f_rad;
            }

            set
            {
                f_rad = value;
            }
        }

        public override string ToString()
        {
            if (isNull)
                return "null";
            // Prints degrees rounded to two decimals, so π/3 radians prints as 60.
            return Math.Round(deg, 2).ToString();
        }

        public double sin
        {
            get
            {
                // As in cos and tan, a null angle yields the sentinel itself rather than a trig
                // value.
                if (isNull)
                    return f_rad; // just in case f_rad holds a null value
                return Math.Sin(f_rad);
            }
        }

        public double cos
        {
            get
            {
                if (isNull)
                    return f_rad; // just in case f_rad holds a null value
                return Math.Cos(f_rad);
            }
        }

        public double tan
        {
            get
            {
                if (isNull)
                    return f_rad; // just in case f_rad holds a null value
                return Math.Tan(f_rad);
            }
        }

        public Angle abs
        {
            get
            {
                // Takes the magnitude of the raw radian value without normalizing, so -π/2 becomes
                // π/2 and 3π/2 stays 3π/2.
                return new Angle(Math.Abs(rad), Rad);
            }
        }

        public static Angle operator +(Angle a1, Angle a2)
        {
            // If either side is null the sum is a new null angle; subtraction, scaling and
            // division follow the same rule.
            if (a1.isNull || a2.isNull)
                return new Angle(Defs.Null);
            return new Angle(a1.f_rad + a2.f_rad, Rad);
        }

        public static Angle operator -(Angle a)
        {
            // A null operand is returned as the same instance, not a new angle.
            if (a.isNull)
                return a;
            return new Angle(-a.f_rad, Rad);
        }

        public static Angle operator -(Angle a1, Angle a2)
        {
            if (a1.isNull || a2.isNull)
                return new Angle(Defs.Null);
            return new Angle(a1.f_rad - a2.f_rad, Rad);
        }

        public static Angle operator *(Angle a, double v)
        {
            // The factor is also checked against the null sentinel.
            if (a.isNull || Defs.IsNull(v))
                return new Angle(Defs.Null);
            return new Angle(a.f_rad * v, Rad);
        }

        public static Angle operator /(Angle a, double v)
        {
            if (a.isNull || Defs.IsNull(v))
                return new Angle(Defs.Null);
            // Dividing by zero follows double rules and gives infinity or NaN rather than
            // throwing.
            return new Angle(a.f_rad / v, Rad);
        }

        public static implicit operator double(Angle a)
        {
            return a.f_rad; // return null values as well, since they are double's
        }

        public bool isNull { get { return Defs.IsNull(f_rad); } }
        public bool isZero { get { return MathUti.IsZero(f_rad); } }

        public void Normalize()
        {
            Normalize(NormalizationType.ZeroFull);
        }

        public void Normalize(NormalizationType NormType)
        {
            if (isNull)
                return;
            // Adds or removes full turns until the value lies in [0, 2π): -π/2 becomes 3π/2.
            while (f_rad < 0)
                f_rad += 2 * Math.PI;
            while (f_rad >= 2 * Math.PI)
                f_rad -= 2 * Math.PI;

            // Values within 0.0001 below 2π snap to 0, so 2π - 0.00005 normalizes to 0.
            if (2 * Math.PI - rad < 0.0001)
                f_rad = 0;

            // AbsPGrec then maps [π, 2π) down by a full turn: 3π/2 becomes -π/2, and π itself
            // becomes -π.
            if (NormType == NormalizationType.AbsPGrec)
                if (f_rad >= Math.PI)
                    f_rad -= 2 * Math.PI;
        }

        public Angle Normalized()
        {
            return Normalized(NormalizationType.ZeroFull);
        }

        public Angle Normalized(NormalizationType NormType)
        {
            // Works on a copy, leaving this angle untouched.
            Angle res = Copy();
            res.Normalize(NormType);
            return res;
        }

        public Angle Copy()
        {
            return new Angle(this);
        }

        public Angle Clone()
        {
            // Gives the same result as Copy.
            return new Angle(this);
        }

        /// <summary>
        /// minimum distance between this and _Ang, where both angles are treated modulo 2*PI
        /// </summary>
        public Angle Dist(Angle _Ang)
        {
            if (isNull || _Ang.isNull)
                return new Angle(Defs.Null);
            // Each difference is normalized and then folded into [0, π]: this at 350° and the
            // other at 10° give a = 340° folded to 20°, b = 20°, so the distance is 20°.
            double a = (this - _Ang).Normalized().rad;
            if (a > Math.PI)
                a = 2 * Math.PI - a;
            double b = (_Ang - this).Normalized().rad;
            if (b > Math.PI)
                b = 2 * Math.PI - b;
            return new Angle(Math.Min(a, b), Rad);
        }

        #region ISerializableAsValue Members
        public string SerializableValue
        {
            get
            {
                // A null angle serializes as a null string; any other is written as degrees with
                // two decimals through CultureUti.
                if (!IsNull())
                    return CultureUti.ToStringUSA(deg, 2, false);
                else
                    return null;
            }

            set
            {
                // Reads degrees back using the culture from CultureUti; Double.Parse throws on
                // null or unparsable text.
                deg = Double.Parse(value, CultureUti.ciUSA);
            }
        }
        #endregion


        public static Angle Zero
        {
            get
            {
                return new Angle(0.0, Rad);
            }
        }

        public static Angle Full
        {
            get
            {
                // Holds 2π itself, not normalized; Normalize turns it into 0.
                return new Angle(2 * Math.PI, Rad);
            }
        }

        public static Angle PI
        {
            get
            {
                return new Angle(Math.PI, Rad);
            }
        }

        public static Angle PI_2
        {
            get
            {
                return new Angle(Math.PI / 2, Rad);
            }
        }

        public static Angle PI_4
        {
            get
            {
                return new Angle(Math.PI / 4, Rad);
            }
        }

        public static Angle ATan(double tan)
        {
            // Math.Atan returns values in (-π/2, π/2), so a negative tangent gives a negative
            // angle.
            return new Angle(Math.Atan(tan), Rad);
        }

        public static Angle ATan(double sin, double cos)
        {
            // Math.Atan2 takes the sine first and returns values in (-π, π]; Normalize maps
            // negative results into [0, 2π).
            return new Angle(Math.Atan2(sin, cos), Rad);
        }
    }
}
