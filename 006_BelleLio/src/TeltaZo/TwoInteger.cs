namespace TeltaZo
{
    /// <summary>A pair of ints, e.g. a prime and its exponent from MathUti.Factorize.</summary>
    public class TwoInteger
    {
        public int i1;
        public int i2;
    }

    /// <summary>A pair of longs, e.g. a prime and its exponent from MathUti.Factorize.</summary>
    public class TwoLong
    {
        public long i1;
        public long i2;
    }
}
