/*
 * Defines three small shared types: progress event arguments with a start and end position and a
 * settable abort flag, a view over a byte array with a base offset for reading and writing
 * integers and doubles, and a pair of doubles for complex numbers. Each class has a nested factory
 * that stores its type handle and builds instances through the matching constructors. Each static
 * constructor first forces a unit class's static initialization, so unit-level state exists before
 * the type is used. Every TGIS_Bytes read and write adds the stored offset to the caller's offset,
 * so callers address bytes relative to Position.
 */
namespace LorlaRel.NDK
{
	#region TGIS_BusyEventArgs
	[global::Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisDefs")]
	public class TGIS_BusyEventArgs
	: 
		global::System.EventArgs
	{
		internal int startPos;
		internal int endPos;
		/// <summary>
		/// The only field a handler can change, through Abort; the code that raised the event reads
		/// it back afterwards.
		/// </summary>
		internal bool abortFlag;
		/// <summary>
		/// Starts with abort cleared; the three-argument overload lets the caller preset it.
		/// </summary>
		public TGIS_BusyEventArgs(int _pos, int _end)
		{
			startPos = _pos;
			endPos = _end;
			abortFlag = false;
		}
		public TGIS_BusyEventArgs(int _pos, int _end, bool _abort)
		{
			startPos = _pos;
			endPos = _end;
			abortFlag = _abort;
		}
		static TGIS_BusyEventArgs()
		{
			// Forces the GisDefs unit's static constructor to run before this type is first used.
			global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.Units.GisDefs).TypeHandle);
		}
		/// <summary>
		/// Leaves both positions at 0 and abort false, the default field values.
		/// </summary>
		public TGIS_BusyEventArgs()
		{
		}
		[global::System.ComponentModel.Browsable(false)]
		public int Pos
		{
			get
			{
				return startPos;
			}
		}
		[global::System.ComponentModel.Browsable(false)]
		public int EndPos
		{
			get
			{
				return endPos;
			}
		}
		[global::System.ComponentModel.Browsable(false)]
		public bool Abort
		{
			get
			{
				return abortFlag;
			}
			set
			{
				abortFlag = value;
			}
		}
		/// <summary>
		/// Class-reference object whose FInstanceTypeHandle names TGIS_BusyEventArgs; its
		/// CreateInstance overloads mirror the three constructors and return object, so callers
		/// must cast the result.
		/// </summary>
		[global::System.Runtime.InteropServices.ComVisible(false)]
		[global::System.CLSCompliant(false)]
		public class BusyEventArgsFactory
		: 
			global::Elrevia.Delphi.ClassRef
		{
			public static global::LorlaRel.NDK.TGIS_BusyEventArgs.BusyEventArgsFactory Instance = new global::LorlaRel.NDK.TGIS_BusyEventArgs.BusyEventArgsFactory();
			public BusyEventArgsFactory()
			{
				FInstanceTypeHandle = typeof(global::LorlaRel.NDK.TGIS_BusyEventArgs).TypeHandle;
			}
			static BusyEventArgsFactory()
			{
				// Running the event-args static constructor in turn triggers the unit
				// initialization.
				global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.TGIS_BusyEventArgs).TypeHandle);
			}
			public virtual object CreateInstance(int _pos, int _end)
			{
				object args = new global::LorlaRel.NDK.TGIS_BusyEventArgs(_pos, _end);
				return args;
			}
			public virtual object CreateInstance(int _pos, int _end, bool _abort)
			{
				object args = new global::LorlaRel.NDK.TGIS_BusyEventArgs(_pos, _end, _abort);
				return args;
			}
			public virtual object CreateInstance()
			{
				object args = new global::LorlaRel.NDK.TGIS_BusyEventArgs();
				return args;
			}
		}
	}
	#endregion
	#region TGIS_Bytes
	[global::Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisDefs")]
	public class TGIS_Bytes
	{
		internal byte[] data;
		internal int offset;
		/// <summary>
		/// Mirrors data.Length, or 0 for null; it is not a count measured from offset.
		/// </summary>
		internal int length;
		/// <summary>
		/// Stores the caller's array by reference, so writes through this object change that array.
		/// </summary>
		public TGIS_Bytes(byte[] _mem, int _pos)
		{
			data = _mem;
			offset = _pos;
			length = data != null ? data.Length : 0;
		}
		static TGIS_Bytes()
		{
			global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.Units.GisDefs).TypeHandle);
		}
		public void Recreate(byte[] _mem, int _pos)
		{
			data = _mem;
			offset = _pos;
			length = data != null ? data.Length : 0;
		}
		public void Reset()
		{
			data = null;
			// -1 marks that no array is attached.
			offset = -1;
			length = 0;
		}
		/// <summary>
		/// Replaces data with a new array of _len bytes and keeps offset unchanged. With a 10-byte
		/// array, _len 4 keeps the first 4 bytes, _len 16 copies all 10 and zero-fills the rest,
		/// and a negative _len gives an empty array.
		/// </summary>
		public void ReallocMem(int _len)
		{
			byte[] oldData = data;
			byte[] newData = new byte[_len < 0 ? 0 : _len];
			if (_len > 0 && oldData != null)
			{
				int copyLength = global::System.Math.Min(oldData.Length, _len);
				if (copyLength > 0)
				{
					global::System.Array.Copy(oldData, newData, copyLength);
				}
			}
			data = newData;
			length = data != null ? data.Length : 0;
		}
		public byte[] CopyTo(byte[] _dst, int _off, int _count)
		{
			// Copies from offset up to length. For example, with length 100, offset 40 and _count
			// 80, 60 bytes are copied. Nothing is copied when either count is zero or less, and
			// _dst is returned either way.
			int available = length - offset;
			int copyCount = global::System.Math.Min(_count, available);
			if (copyCount > 0)
			{
				global::System.Buffer.BlockCopy(data, offset, _dst, _off, copyCount);
			}
			return _dst;
		}
		public int ReadInt32(int _off)
		{
			// Assembles a little-endian value: bytes 01 02 00 00 give 513. A top byte of 0x80 or
			// more makes the result negative.
			int value = data[offset + _off] | (data[offset + _off + 1] << 8) | (data[offset + _off + 2] << 16) | (data[offset + _off + 3] << 24);
			return value;
		}
		public double ReadDouble(int _off)
		{
			// BitConverter uses the machine's byte order, while ReadInt32 always assumes
			// little-endian.
			return global::System.BitConverter.ToDouble(data, offset + _off);
		}
		public void WriteInt32(int _off, int _val)
		{
			// Writes the low byte first, the inverse of ReadInt32; for example, 513 becomes 01 02
			// 00 00.
			data[offset + _off] = (byte)(_val & 255);
			data[offset + _off + 1] = (byte)((_val >> 8) & 255);
			data[offset + _off + 2] = (byte)((_val >> 16) & 255);
			data[offset + _off + 3] = (byte)((_val >> 24) & 255);
		}
		public void WriteDouble(int _off, double _val)
		{
			// Writes the 8 bytes produced by BitConverter.GetBytes, so the byte order matches
			// ReadDouble.
			global::System.Buffer.BlockCopy(global::System.BitConverter.GetBytes(_val), 0, data, offset + _off, 8);
		}
		/// <summary>
		/// Reads, adds one, writes back and returns the new value, as separate steps with no
		/// locking.
		/// </summary>
		public int Inc(int _off)
		{
			int value = ReadInt32(_off) + 1;
			WriteInt32(_off, value);
			return value;
		}
		public int Dec(int _off)
		{
			int value = ReadInt32(_off) - 1;
			WriteInt32(_off, value);
			return value;
		}
		[global::System.ComponentModel.Browsable(false)]
		public byte[] Memory
		{
			get
			{
				return data;
			}
		}
		[global::System.ComponentModel.Browsable(false)]
		public int Position
		{
			get
			{
				return offset;
			}
		}
		public void Free()
		{
			global::Elrevia.Delphi.TObjectHelper.Free(this);
		}
		[return: global::Elrevia.Delphi.TAliasType(typeof(global::Elrevia.Delphi.ClassRef))]
		public global::Elrevia.Delphi.ClassRef ClassType()
		{
			return global::Elrevia.Delphi.TObjectHelper.ClassType(this);
		}
		/// <summary>
		/// These static class-level helpers take the factory as Self and forward to TObjectHelper;
		/// the instance methods above pass this instead.
		/// </summary>
		[global::Elrevia.Delphi.TMethodAttribute(4)]
		public static string ClassName(global::LorlaRel.NDK.TGIS_Bytes.BytesFactory Self)
		{
			return global::Elrevia.Delphi.TObjectHelper.ClassName(Self);
		}
		[global::Elrevia.Delphi.TMethodAttribute(4)]
		public static bool ClassNameIs(global::LorlaRel.NDK.TGIS_Bytes.BytesFactory Self, [global::System.Runtime.InteropServices.In] string Name)
		{
			return global::Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
		}
		[global::Elrevia.Delphi.TMethodAttribute(4)]
		[return: global::Elrevia.Delphi.TAliasType(typeof(global::Elrevia.Delphi.ClassRef))]
		public static global::Elrevia.Delphi.ClassRef ClassParent(global::LorlaRel.NDK.TGIS_Bytes.BytesFactory Self)
		{
			return global::Elrevia.Delphi.TObjectHelper.ClassParent(Self);
		}
		[global::Elrevia.Delphi.TMethodAttribute(4)]
		public static global::System.Type ClassInfo(global::LorlaRel.NDK.TGIS_Bytes.BytesFactory Self)
		{
			return global::Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
		}
		[global::Elrevia.Delphi.TMethodAttribute(4)]
		public static bool InheritsFrom(global::LorlaRel.NDK.TGIS_Bytes.BytesFactory Self, global::Elrevia.Delphi.ClassRef AClass)
		{
			return global::Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
		}
		[global::Elrevia.Delphi.TMethodAttribute(4)]
		public static global::System.Reflection.MemberInfo MethodAddress(global::LorlaRel.NDK.TGIS_Bytes.BytesFactory Self, [global::System.Runtime.InteropServices.In] string AName)
		{
			return global::Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
		}
		[global::Elrevia.Delphi.TMethodAttribute(4)]
		public static string MethodName(global::LorlaRel.NDK.TGIS_Bytes.BytesFactory Self, global::System.Reflection.MemberInfo ACode)
		{
			return global::Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
		}
		public object FieldAddress([global::System.Runtime.InteropServices.In] string AName)
		{
			return global::Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
		}
		public void Dispatch(ref object Message)
		{
			global::Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
		}
		/// <summary>
		/// Factory for TGIS_Bytes with a single CreateInstance that takes the same array and offset
		/// as the constructor.
		/// </summary>
		[global::System.Runtime.InteropServices.ComVisible(false)]
		[global::System.CLSCompliant(false)]
		public class BytesFactory
		: 
			global::Elrevia.Delphi.ClassRef
		{
			public static global::LorlaRel.NDK.TGIS_Bytes.BytesFactory Instance = new global::LorlaRel.NDK.TGIS_Bytes.BytesFactory();
			public BytesFactory()
			{
				FInstanceTypeHandle = typeof(global::LorlaRel.NDK.TGIS_Bytes).TypeHandle;
			}
			static BytesFactory()
			{
				global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.TGIS_Bytes).TypeHandle);
			}
			public virtual object CreateInstance(byte[] _mem, int _pos)
			{
				object bytes = new global::LorlaRel.NDK.TGIS_Bytes(_mem, _pos);
				return bytes;
			}
		}
	}
	#endregion
	#region TGIS_Complex
	/// <summary>
	/// Auto layout lets the runtime order the two fields in memory. Its static constructor
	/// initializes the GisProjections unit rather than GisDefs.
	/// </summary>
	[global::System.Runtime.InteropServices.StructLayout(global::System.Runtime.InteropServices.LayoutKind.Auto)]
	public struct TGIS_Complex
	{
		public double Real;
		public double Imaginary;
		static TGIS_Complex()
		{
			global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.Units.GisProjections).TypeHandle);
		}
	}
	#endregion
}
