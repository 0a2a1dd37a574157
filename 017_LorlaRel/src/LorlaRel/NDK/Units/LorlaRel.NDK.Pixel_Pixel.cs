/*
 * Provides byte-order conversions for raster values and a parser that fills an int array with
 * colours taken from the tokens of a text. SwapWord and SwapCardinal reverse bytes inside the
 * caller's buffer and then read them low byte first. SwapSingle over an array copies into a
 * scratch buffer and leaves the input unchanged. The value overloads work on copies, so callers
 * must use the return value. The static constructor initializes the listed units in order before
 * InitializePixelLayer runs.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;

using Elrevia.Delphi.System;
using static Elrevia.Vcl.Units.SysUtils;
using static Elrevia.Vcl.Units.Classes;
using static Elrevia.Vcl.Units.Math;
using static Elrevia.Vcl.Units.Types;
using Elrevia.Vcl.WinUtils;

using LorlaRel.NDK;
using LorlaRel.RTL;

#pragma warning disable 1591
#region LorlaRel.NDK.Units
namespace LorlaRel.NDK.Units
{
	public sealed class GisLayerPixel
	{
		/// <summary>
		/// <para>
		/// defines maximum size allocated for a single strip buffer (in bytes),
		/// </para>
		/// <para>
		/// default is 1024 * 1000
		/// </para>
		/// </summary>
		public const uint MAX_STRIP_BUFFER_SIZE = 1024000u;
		
		/// <summary>
		/// Sets every entry of _colors to 0, tokenizes _text by passing ',' and '\"' to the
		/// tokenizer, converts token i with GisParams.ParamColor using colour 0 as the default, and
		/// stores the result in _colors[i]. Only min(token count, array length) entries are
		/// written; the rest stay 0 and extra tokens are ignored. Returns the number written, or -1
		/// when there are no tokens or the array is null or empty. Example: 3 tokens into 5 slots
		/// gives upper = min(2, 4) = 2, fills indices 0 to 2 and returns 3.
		/// </summary>
		internal static int ParseColorParams([In] string _text, ref int[] _colors)
		{
			int count;
			int i, last;
			TGIS_Tokenizer tokenizer;
			int result, tokenHigh, colorHigh, upper;
			int[] colors = _colors;
			count = (colors != null? colors.Length: 0) - 1;
			i = 0;
			int high = count;
			int low = 0;
			// count now equals the array length, and the loop clears entries from the last index
			// down to 0. For a null or empty array, high is -1 and the loop is skipped.
			count++;
			if (high >= low)
			{
				do
				{
					_colors[count - 1] = 0;
					count--;
				} while (count != 0);
			}
			tokenizer = new TGIS_Tokenizer();
			try
			{
				tokenizer.ExecuteEx(_text, ',', '\"');
				tokenHigh = tokenizer.Result.Count - 1;
				int[] target = _colors;
				colorHigh = (target != null? target.Length: 0) - 1;
				// Using the smaller of the two high indices keeps every read and write inside both
				// the token list and the array.
				upper = System.Math.Min(tokenHigh, colorHigh);
				result = upper;
				int first = 0;
				last = result;
				i = first;
				if (last >= i)
				{
					last++;
					do
					{
						_colors[i] = (int)(GisParams.ParamColor(tokenizer.Result.get_Strings(i), (Elrevia.Vcl.TColor)(0)));
						// After each write, result becomes i + 1, so after the last pass it equals
						// the number of colours stored.
						result = i + 1;
						i++;
					} while (i != last);
				}
			}
			finally
			{
				// Free runs in finally, so the tokenizer is released even if ParamColor throws.
				tokenizer.Free();
			}
			return result;
		}
		
		/// <summary>
		/// Reverses order of bytes and then returns integer value.
		/// </summary>
		/// <param name="_arr">array of bytes</param>
		/// <param name="_off">offset</param>
		/// <returns>
		/// exchanged value of ushort type
		/// </returns>
		public static ushort SwapWord([In] byte[] _arr, [In] int _off)
		{
			ushort SwapWordRet = default(ushort);
			byte b;
			// Swaps the two bytes in place, which changes the caller's array, and then reads them
			// low byte first. Example: bytes 12 34 become 34 12 and the method returns 0x1234. If
			// _off + 1 is past the end of the array, an IndexOutOfRangeException is thrown.
			b = _arr[_off];
			_arr[_off] = _arr[_off + 1];
			_arr[_off + 1] = b;
			SwapWordRet = (ushort)(_arr[_off] + (_arr[_off + 1] << 8));
			return SwapWordRet;
		}
		
		/// <summary>
		/// Reverses order of bytes and then returns integer value.
		/// </summary>
		/// <param name="_arr">buffer</param>
		/// <param name="_off">offset</param>
		/// <returns>
		/// exchanged value of cardinal type
		/// </returns>
		public static uint SwapCardinal([In] byte[] _arr, [In] int _off)
		{
			uint SwapCardinalRet = default(uint);
			byte b;
			// Reverses the four bytes at _off in place, outer pair first and then inner pair, and
			// reads the result low byte first. Example: 11 22 33 44 becomes 44 33 22 11 and
			// returns 0x11223344.
			b = _arr[_off];
			_arr[_off] = _arr[_off + 3];
			_arr[_off + 3] = b;
			b = _arr[_off + 1];
			_arr[_off + 1] = _arr[_off + 2];
			_arr[_off + 2] = b;
			SwapCardinalRet = (uint)_arr[_off] + ((uint)_arr[_off + 1] << 8) + ((uint)_arr[_off + 2] << 16) + ((uint)_arr[_off + 3] << 24);
			return SwapCardinalRet;
		}
		
		/// <summary>
		/// Reverses order of bytes and then returns single value.
		/// </summary>
		/// <param name="_arr">buffer</param>
		/// <param name="_off">offset</param>
		/// <returns>
		/// exchanged value of single type
		/// </returns>
		public static float SwapSingle([In] byte[] _arr, [In] int _off)
		{
			float SwapSingleRet = default(float);
			byte[] b;
			// Builds a reversed copy in a new array, so _arr itself is left unchanged.
			b = new byte[4];
			b[0] = _arr[_off + 3];
			b[1] = _arr[_off + 2];
			b[2] = _arr[_off + 1];
			b[3] = _arr[_off + 0];
			// BitConverter reads in the machine's byte order. On a little-endian machine, bytes 3F
			// 80 00 00 at _off give 1.0f.
			SwapSingleRet = System.BitConverter.ToSingle(b, 0);
			return SwapSingleRet;
		}
		
		/// <summary>
		/// Reverses order of bytes.
		/// </summary>
		/// <param name="_val">value to be exchanged</param>
		/// <returns>
		/// exchanged value
		/// </returns>
		public static uint SwapLongInt([In] uint _val)
		{
			uint SwapLongIntRet = default(uint);
			ushort Sval0;
			ushort Sval1;
			uint Ival = default(uint);
			Ival = _val;
			Sval0 = (ushort)(Ival >> 16);
			// XOR swap of the two bytes in a 16-bit half. t = low byte of (x ^ (x >> 8)) equals hi
			// ^ lo, and x ^ (t ^ t << 8) turns hi:lo into lo:hi, so 0x1122 becomes 0x2211.
			Sval0 = (ushort)(Sval0 ^ ((byte)((ushort)(Sval0 ^ ((ushort)(Sval0 >> 8)))) ^ ((uint)((byte)((ushort)(Sval0 ^ ((ushort)(Sval0 >> 8))))) << 8)));
			Sval1 = (ushort)Ival;
			Sval1 = (ushort)(Sval1 ^ ((byte)((ushort)(Sval1 ^ ((ushort)(Sval1 >> 8)))) ^ ((uint)((byte)((ushort)(Sval1 ^ ((ushort)(Sval1 >> 8))))) << 8)));
			// The former high half moves low and the former low half moves high, so all four bytes
			// are reversed: 0x11223344 gives 0x44332211.
			SwapLongIntRet = ((uint)Sval0 | ((uint)Sval1 << 16));
			return SwapLongIntRet;
		}
		
		/// <summary>
		/// Reverses order of bytes.
		/// </summary>
		/// <param name="_val">value to be exchanged</param>
		/// <returns>
		/// exchanged value
		/// </returns>
		public static uint SwapShort2LongInt([In] uint _val)
		{
			uint SwapShort2LongIntRet = default(uint);
			ushort Sval0;
			ushort Sval1;
			uint Ival = default(uint);
			Ival = _val;
			Sval0 = (ushort)(Ival >> 16);
			Sval0 = (ushort)(Sval0 ^ ((byte)((ushort)(Sval0 ^ ((ushort)(Sval0 >> 8)))) ^ ((uint)((byte)((ushort)(Sval0 ^ ((ushort)(Sval0 >> 8))))) << 8)));
			Sval1 = (ushort)Ival;
			Sval1 = (ushort)(Sval1 ^ ((byte)((ushort)(Sval1 ^ ((ushort)(Sval1 >> 8)))) ^ ((uint)((byte)((ushort)(Sval1 ^ ((ushort)(Sval1 >> 8))))) << 8)));
			// Unlike SwapLongInt, the two halves stay where they are, so only the bytes inside
			// each half are swapped: 0x11223344 gives 0x22114433.
			SwapShort2LongIntRet = ((uint)Sval1 | ((uint)Sval0 << 16));
			return SwapShort2LongIntRet;
		}
		
		/// <summary>
		/// Reverses order of bytes.
		/// </summary>
		/// <param name="_val">value to be exchanged</param>
		/// <returns>
		/// exchanged value
		/// </returns>
		public static float SwapSingle([In] float _val)
		{
			float SwapSingleRet = default(float);
			byte b;
			byte[] temp;
			float vol = default(float);
			temp = new byte[4];
			byte[] tem2 = System.BitConverter.GetBytes(_val);
			if (tem2 != null)
			{
				int cnt = tem2.Length;
				byte[] dest = temp;
				if (cnt > 4) cnt = 4;
				System.Array.Copy(tem2, dest, cnt);
			}
			// Reverses the four bytes and reads them back as a float, so the result's bit pattern
			// is the byte-reversed input. On a little-endian machine, 1.0f (bits 0x3F800000)
			// becomes the value with bits 0x0000803F.
			b = temp[0];
			temp[0] = temp[3];
			temp[3] = b;
			b = temp[1];
			temp[1] = temp[2];
			temp[2] = b;
			vol = System.BitConverter.ToSingle(temp, 0);
			SwapSingleRet = vol;
			return SwapSingleRet;
		}
		
		/// <summary>
		/// Swap value into big endian/little endian.
		/// </summary>
		/// <returns>
		/// swaped value
		/// </returns>
		public static short SwapSmallint([In] short _val)
		{
			short SwapSmallintRet = default(short);
			// The low byte moves to the high position and the high byte to the low one: 0x1234
			// gives 0x3412. A low byte of 0x80 or more makes the result negative, for example
			// 0x0080 gives -32768. The (byte) casts keep only 8 bits, so the sign of a negative
			// input does not spread.
			SwapSmallintRet = (short)((byte)(_val) << 8);
			SwapSmallintRet |= (byte)(_val >> 8);
			return SwapSmallintRet;
		}
		
		/// <summary>
		/// Makes the listed types' static initializers finish in this order before
		/// InitializePixelLayer is called. The first call names this class, which is already
		/// initializing on this thread, so it returns at once. If any of these throws, this class's
		/// initialization fails with a TypeInitializationException.
		/// </summary>
		static GisLayerPixel()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerPixel).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Math).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GdiInterop.GdiNative).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Types).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.WinUtils).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisIni).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisMappedFiles).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisParams).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisFileTAB).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisBaseObject).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisGDI).TypeHandle);
			InitializePixelLayer();
		}
		public static void InitializePixelLayer()
		{
		}
	}
}
#endregion
#pragma warning restore 1591
