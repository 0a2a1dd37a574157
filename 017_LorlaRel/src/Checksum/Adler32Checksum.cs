/*
 * Computes an Adler-32 checksum over part of a byte array. It starts from a previous checksum
 * value, so a long stream can be fed in several calls, each passing the result of the one before.
 */
namespace Checksum
{
  internal sealed class Adler32Checksum
  {
    private const int Modulus = 65521;
    /// <summary>
    /// 5552 is the longest run of bytes Adler-32 can sum before the totals would overflow 32 bits;
    /// reducing after each run keeps low and high below Modulus.
    /// </summary>
    private const int MaxChunk = 5552;

    public Adler32Checksum()
    {
    }

    internal long UpdateChecksum(long adler, byte[] buffer, int offset, int length)
    {
      // A null buffer returns 1, the Adler-32 starting value, and discards the incoming adler.
      if (buffer == null)
        return 1L;
      // The low 16 bits hold the byte sum and the next 16 hold the running sum of those sums; a
      // fresh checksum passes 1, so low starts at 1 and high at 0.
      long low = adler & (long) ushort.MaxValue;
      long high = adler >> 16 & (long) ushort.MaxValue;
      while (length > 0)
      {
        // Splits the input into runs of at most MaxChunk bytes, e.g. length 6000 gives a run of
        // 5552 and then one of 448.
        int chunk = length < MaxChunk ? length : MaxChunk;
        length -= chunk;
        // Handles 16 bytes per pass; the bytes left over, fewer than 16, go through the
        // single-byte loop below.
        for (; chunk >= 16; chunk -= 16)
        {
          low += (long) buffer[offset++] & (long) byte.MaxValue;
          high += low;
          low += (long) buffer[offset++] & (long) byte.MaxValue;
          high += low;
          low += (long) buffer[offset++] & (long) byte.MaxValue;
          high += low;
          low += (long) buffer[offset++] & (long) byte.MaxValue;
          high += low;
          low += (long) buffer[offset++] & (long) byte.MaxValue;
          high += low;
          low += (long) buffer[offset++] & (long) byte.MaxValue;
          high += low;
          low += (long) buffer[offset++] & (long) byte.MaxValue;
          high += low;
          low += (long) buffer[offset++] & (long) byte.MaxValue;
          high += low;
          low += (long) buffer[offset++] & (long) byte.MaxValue;
          high += low;
          low += (long) buffer[offset++] & (long) byte.MaxValue;
          high += low;
          low += (long) buffer[offset++] & (long) byte.MaxValue;
          high += low;
          low += (long) buffer[offset++] & (long) byte.MaxValue;
          high += low;
          low += (long) buffer[offset++] & (long) byte.MaxValue;
          high += low;
          low += (long) buffer[offset++] & (long) byte.MaxValue;
          high += low;
          low += (long) buffer[offset++] & (long) byte.MaxValue;
          high += low;
          low += (long) buffer[offset++] & (long) byte.MaxValue;
          high += low;
        }
        if (chunk != 0)
        {
          int remaining;
          do
          {
            low += (long) buffer[offset++] & (long) byte.MaxValue;
            high += low;
            remaining = chunk - 1;
            chunk = remaining;
          }
          while (remaining != 0);
        }
        low %= Modulus;
        high %= Modulus;
      }

      // Packs high above low, e.g. the byte 97 from a start of 1 gives low 98, high 98, result
      // 6422626.
      return high << 16 | low;
    }
  }
}
