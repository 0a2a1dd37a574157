/*
 * Computes the Adler-32 checksum of f bytes of c starting at index e, continuing from an earlier
 * checksum b; a null array returns 1.
 */
namespace Adler32
{
	internal sealed class Adler32Checksum
	{
		static Adler32Checksum()
		{
		}

		internal long ComputeChecksum(long b, byte[] c, int e, int f)
		{
			if (c == null)
			{
				return 1L;
			}
			// b packs two running sums: the low 16 bits hold the byte sum, the high 16 bits the
			// sum of those sums.
			long num = b & 65535L;
			long num2 = b >> 16 & 65535L;
			while (f > 0)
			{
				// Blocks of at most 5552 bytes bound the sums before each reduction modulo the
				// prime 65521.
				int num3 = (f < 5552) ? f : 5552;
				f -= num3;
				for (; num3 >= 16; num3 -= 16)
				{
					num += (long)((ulong)c[e++]);
					num2 += num;
					num += (long)((ulong)c[e++]);
					num2 += num;
					num += (long)((ulong)c[e++]);
					num2 += num;
					num += (long)((ulong)c[e++]);
					num2 += num;
					num += (long)((ulong)c[e++]);
					num2 += num;
					num += (long)((ulong)c[e++]);
					num2 += num;
					num += (long)((ulong)c[e++]);
					num2 += num;
					num += (long)((ulong)c[e++]);
					num2 += num;
					num += (long)((ulong)c[e++]);
					num2 += num;
					num += (long)((ulong)c[e++]);
					num2 += num;
					num += (long)((ulong)c[e++]);
					num2 += num;
					num += (long)((ulong)c[e++]);
					num2 += num;
					num += (long)((ulong)c[e++]);
					num2 += num;
					num += (long)((ulong)c[e++]);
					num2 += num;
					num += (long)((ulong)c[e++]);
					num2 += num;
					num += (long)((ulong)c[e++]);
					num2 += num;
				}
				if (num3 != 0)
				{
					do
					{
						num += (long)((ulong)c[e++]);
						num2 += num;
						num3--;
					}
					while (num3 != 0);
				}
				num %= 65521L;
				num2 %= 65521L;
			}
			// For b = 1 and the single byte 97, both sums become 98, giving 98 << 16 | 98.
			return num2 << 16 | num;
		}

		private const int Modulus = 65521;

		private const int BlockSize = 5552;
	}
}
