/*
 * Loads a byte table once from an embedded assembly resource. It then reads interned strings out
 * of that table, each stored as a length prefix followed by UTF-16 bytes.
 */
using System;
namespace BaseLibNet2020
{
	internal class PartitionType
	{
		internal static readonly byte[] stringData;

		static PartitionType()
		{
			if (stringData == null)
			{
				string s = "QmFzZUxpYk5ldDIwMjAk";
				byte[] bytes = System.Convert.FromBase64String(s);
				s = System.Text.Encoding.UTF8.GetString(bytes, 0, bytes.Length);
				System.IO.Stream manifestResourceStream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(s);
				stringData = ServerScope.NavigateCondition(97L, manifestResourceStream);
			}
		}

		public PartitionType()
		{
		}

		internal static string NavigateCondition(int offset)
		{
			// The top bits of the first byte set the prefix width. If 0x80 is clear, one byte
			// gives a length of 0 to 127. If the top bits are 10, two bytes give 14 bits.
			// Otherwise four bytes give 30 bits. For example, 0x81 0x02 means 258 bytes, which is
			// 129 characters.
			int num = 0;
			if ((PartitionType.stringData[offset] & 0x80) == 0)
			{
				num = PartitionType.stringData[offset];
				offset++;
			}
			else if ((PartitionType.stringData[offset] & 0x40) == 0)
			{
				num = ((int)PartitionType.stringData[offset] & 0x7F) << 8;
				num |= (int)PartitionType.stringData[offset + 1];
				offset += 2;
			}
			else
			{
				num = ((int)PartitionType.stringData[offset] & 0x3F) << 24;
				num |= (int)PartitionType.stringData[offset + 1] << 16;
				num |= (int)PartitionType.stringData[offset + 2] << 8;
				num |= (int)PartitionType.stringData[offset + 3];
				offset += 4;
			}
			if (num < 1)
			{
				return string.Empty;
			}
			string s = System.Text.Encoding.Unicode.GetString(PartitionType.stringData, offset, num);
			return string.Intern(s);
		}
	}
}
