/*
 * Shared constants of the binary serializer format: a number written uncompressed ahead of the
 * GZip data, the text encoding, and the byte codes that tag structural tokens and value types.
 */
using System.Text;

namespace BelleLio
{
    internal static class BinaryFormat
    {
        internal const int compressStreamFlag = 1998681050;

        internal static System.Text.Encoding encoding = System.Text.Encoding.Unicode;
        /// <summary>
        /// Each token is written as a single byte cast from one of these values.
        /// </summary>
        internal enum NodeToken
        {
            BeginElement = 0,
            EndElement = 1,
            ElementName = 2,
            PropertyName = 3,
            NodeValue = 4,
            PropertyNode = 5,
        }
        internal enum ValueMarker
        {
            BoolValue = 0,
            IntValue = 1,
            LongValue = 2,
            FloatValue = 3,
            DoubleValue = 4,
            DecimalValue = 5,
            StringValue = 6,
            PointValue = 7,
            RectangleValue = 8,
            DoubleArrayValue = 9,
        }
    }


}
