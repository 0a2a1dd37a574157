/*
 * Holds shared state and helper routines for the database layer: flag-mask constants for field
 * types and dataset states, static callback hooks and service interfaces that other code plugs in,
 * and lookup tables. Error reporting funnels through DatabaseError, which throws EDatabaseError on
 * every path; DatabaseErrorFmt, GetFieldProperty, RegisterFields and ThrowListIndexError all end
 * there on failure. A buffer list is created on first use by GetBufferList and released by
 * Finalization, so Finalization should run at shutdown, after its last user. Other helpers map
 * variant type codes to field types, format floats, split semicolon-separated field lists, compare
 * raw memory and pack or unpack a small record header.
 */
using System;
using System.ComponentModel;
using Elrevia.Delphi;
using Elrevia.Vcl;
using System.Runtime.InteropServices;
using Elrevia.Delphi.Units;
using Elrevia.Vcl.Units;

namespace Elrevia.Vcl.Units
{
	public sealed partial class Db
	{
		public const FieldTypeMaskHolder.FieldTypeMask ftNonTextTypes = (FieldTypeMaskHolder.FieldTypeMask)3964848UL;

		public const FixedSizeTypeHolder.FixedSizeTypeMask ftFixedSizeTypes = FixedSizeTypeHolder.FixedSizeTypeMask.ftSmallint | FixedSizeTypeHolder.FixedSizeTypeMask.ftInteger | FixedSizeTypeHolder.FixedSizeTypeMask.ftWord | FixedSizeTypeHolder.FixedSizeTypeMask.ftBoolean | FixedSizeTypeHolder.FixedSizeTypeMask.ftFloat | FixedSizeTypeHolder.FixedSizeTypeMask.ftCurrency | FixedSizeTypeHolder.FixedSizeTypeMask.ftDate | FixedSizeTypeHolder.FixedSizeTypeMask.ftTime | FixedSizeTypeHolder.FixedSizeTypeMask.ftDateTime | FixedSizeTypeHolder.FixedSizeTypeMask.ftAutoInc | FixedSizeTypeHolder.FixedSizeTypeMask.ftLargeint | FixedSizeTypeHolder.FixedSizeTypeMask.ftTimeStamp;

		public const EditModeHolder.EditModeMask dsEditModes = (EditModeHolder.EditModeMask.dsEdit | EditModeHolder.EditModeMask.dsInsert | EditModeHolder.EditModeMask.dsSetKey);

		/// <summary>
		/// Covers every state flag in dsEditModes plus the calculation, filter and new-value
		/// states.
		/// </summary>
		public const WriteModeHolder.WriteModeMask dsWriteModes = (((WriteModeHolder.WriteModeMask.dsEdit | WriteModeHolder.WriteModeMask.dsInsert) | WriteModeHolder.WriteModeMask.dsSetKey) | WriteModeHolder.WriteModeMask.dsCalcFields) | WriteModeHolder.WriteModeMask.dsFilter | WriteModeHolder.WriteModeMask.dsNewValue | WriteModeHolder.WriteModeMask.dsInternalCalc;

		public static TField.mn[] DefaultFieldClasses;

		public static readonly string[] FieldTypeNames;

		public static readonly int[] FieldTypeVarMap;

		public const ObjectFieldTypeHolder.ObjectFieldTypeMask ObjectFieldTypes = ((ObjectFieldTypeHolder.ObjectFieldTypeMask.ftADT | ObjectFieldTypeHolder.ObjectFieldTypeMask.ftArray) | ObjectFieldTypeHolder.ObjectFieldTypeMask.ftReference) | ObjectFieldTypeHolder.ObjectFieldTypeMask.ftDataSet;

		public const ushort dsMaxStringSize = 8192;

		/// <summary>
		/// Invoked by RegisterFields; while null, RegisterFields raises a database error instead of
		/// registering anything.
		/// </summary>
		public static RegisterFieldsCallback RegisterFieldsProc;

		public static LoginDialogCallback LoginDialogProc;

		public static LoginDialogExCallback LoginDialogExProc;

		public static RemoteLoginDialogCallback RemoteLoginDialogProc;

		public static ScreenCursorCallback ScreenCursorProc;

		public static PasswordDialogCallback PasswordDialog;

		public static IDBScreen DBScreen;

		public static IDBApplication DBApplication;

		/// <summary>
		/// Created lazily by GetBufferList and released by Finalization; code should obtain it
		/// through GetBufferList rather than read it directly.
		/// </summary>
		internal static TDBBufferList BufferList;

		internal static readonly byte[] ByteTable;

		internal static readonly TDataEvent[] DataEventTable;

		internal static readonly byte[][] ByteRowTable;

		internal static byte[] ByteBuffer;

		internal static readonly ushort[] UShortTable;

		internal static readonly TFieldType[] FieldTypeTable;

		/// <summary>
		/// Creates the list on the first call and returns the same instance on every later call.
		/// </summary>
		internal static TDBBufferList GetBufferList()
		{
			if (Db.BufferList == null)
			{
				Db.BufferList = new TDBBufferList();
			}

			TDBBufferList result = Db.BufferList;
			return result;
		}

		internal static void DeleteFromString(ref string value, int index, int count)
		{
			Elrevia.Delphi.Units.System.bdq(ref value, index, count);
		}

		internal static void InsertIntoString(string source, ref string target, int index)
		{
			Elrevia.Delphi.Units.System.bdv(source, ref target, index);
		}

		internal static void InitializeUnits()
		{
		}

		/// <summary>
		/// The buffer is as long as the record struct, and fields are written at fixed offsets:
		/// Kind at 0, Flags at 2 and Value at 4. BitConverter uses the machine's byte order, so the
		/// bytes can be read back only on a machine with the same order.
		/// </summary>
		internal static byte[] SerializeHeader(DatabaseInterop.DatabaseRecord record)
		{
			unsafe
			{
				uint size = (uint)sizeof(DatabaseInterop.DatabaseRecord);
				if ((int)size < 0)
				{
					size = (uint)0;
				}

				byte[] array = new byte[(int)size];
				BitConverter.GetBytes(record.Kind).CopyTo(array, 0);
				BitConverter.GetBytes(record.Flags).CopyTo(array, 2);
				BitConverter.GetBytes(record.Value).CopyTo(array, 4);
				return array;
			}
		}

		/// <summary>
		/// Reads the layout SerializeHeader writes: 16-bit values at offsets 0 and 2 and a 32-bit
		/// value at offset 4. Arrays shorter than 8 bytes make BitConverter throw.
		/// </summary>
		internal static DatabaseInterop.DatabaseRecord DeserializeHeader(byte[] data)
		{
			DatabaseInterop.DatabaseRecord result;
			result.Kind = BitConverter.ToUInt16(data, 0);
			result.Flags = BitConverter.ToUInt16(data, 2);
			// The unsigned 32-bit read is reinterpreted as a signed int, so stored negative values
			// come back unchanged.
			result.Value = (int)BitConverter.ToUInt32(data, 4);
			return result;
		}

		/// <summary>
		/// Never returns. When a component is given and its name passes the check, the message is
		/// formatted together with the component's name; otherwise the plain message is thrown.
		/// </summary>
		public static void DatabaseError([In] string AMessage, [Optional][DefaultParameterValue(null)] Component Component)
		{
			if (Component != null && Elrevia.Delphi.Units.System.bdb(TComponentHelper.get_Name(Component), "") != 0)
			{
				string format = TextHelpers.DecodeBase64Unicode("JQBzADoAIAAlAHMA");
				object[] args;
				args = new object[2];
				args[0] = TComponentHelper.get_Name(Component);
				args[1] = AMessage;
				throw new EDatabaseError(SysUtils.Format(format, args));
			}

			throw new EDatabaseError(AMessage);
		}

		public static void DatabaseErrorFmt([In] string AMessage, [In] object[] Args, [Optional][DefaultParameterValue(null)] Component Component)
		{
			Db.DatabaseError(SysUtils.Format(AMessage, Args), Component);
		}

		/// <summary>
		/// Returns only a non-null field, because a failed lookup reaches DatabaseErrorFmt, which
		/// always throws, with Control passed as the component for the message.
		/// </summary>
		public static TField GetFieldProperty(TDataSet DataSet, Component Control, [In] string FieldName)
		{
			TField field = DataSet.FindField(FieldName);
			if (field == null)
			{
				object[] args;
				args = new object[] { FieldName };
				Db.DatabaseErrorFmt(Elrevia.Delphi.Units.System.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBGAGkAZQBsAGQATgBvAHQARgBvAHUAbgBkAA==")), args, Control);
			}

			return field;
		}

		/// <summary>
		/// Compares byte by byte and stops at the first difference. A Size of zero or less never
		/// enters the loop, so the result is true.
		/// </summary>
		public static bool BuffersEqual(IntPtr Buf1, IntPtr Buf2, int Size)
		{
			bool result = true;
			for (int i = 0; i < Size; i ++)
			{
				if (Marshal.ReadByte(Buf1, i) != Marshal.ReadByte(Buf2, i))
				{
					result = false;
					break;
				}
			}

			return result;
		}

		/// <summary>
		/// Pos is 1-based and advances past the separator. For Fields "A;B" and Pos 1, the scan
		/// stops at I 2, the name is "A" and Pos becomes 3. The next call returns "B" and sets Pos
		/// to 4, past the end, which tells the caller the list is finished.
		/// </summary>
		public static string ExtractFieldName([In] string Fields, ref int Pos)
		{
			int I = Pos;
			while (I <= (Fields == null ? 0 : Fields.Length) && Fields[I - 1] != ';')
			{
				I ++;
			}

			// The span is I - Pos characters starting at Pos, which excludes the separator, and
			// surrounding spaces are trimmed.
			string result = SysUtils.Trim(Elrevia.Delphi.Units.System.bdn(Fields, Pos, I - Pos));
			if (I <= (Fields == null ? 0 : Fields.Length) && Fields[I - 1] == ';')
			{
				I ++;
			}

			Pos = I;
			return result;
		}

		/// <summary>
		/// Passes the classes to RegisterFieldsProc when it is set; without it, registration fails
		/// with a database error.
		/// </summary>
		public static void RegisterFields([In] params TField.mn[] FieldClasses)
		{
			if (Db.RegisterFieldsProc != null)
			{
				Db.RegisterFieldsProc(FieldClasses);
			}
			else
			{
				Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(DBConsts), TextHelpers.DecodeBase64Unicode("")), null);
			}
		}

		/// <summary>
		/// Several codes collapse to one field type, for example 18 and 3 both give ftInteger.
		/// </summary>
		public static TFieldType VarTypeToDataType(int VarType)
		{
			TFieldType result;
			switch (VarType)
			{
			case 20:
				{
					result = TFieldType.ftLargeint;
					break;
				}

			case 23:
			case 7:
				{
					result = TFieldType.ftDateTime;
					break;
				}

			case 18:
			case 3:
				{
					result = TFieldType.ftInteger;
					break;
				}

			case 17:
			case 2:
			case 16:
				{
					result = TFieldType.ftSmallint;
					break;
				}

			case 19:
			case 4:
			case 5:
				{
					result = TFieldType.ftFloat;
					break;
				}

			case 14:
			case 6:
				{
					result = TFieldType.ftBCD;
					break;
				}

			case 11:
				{
					result = TFieldType.ftBoolean;
					break;
				}

			// Code 0 shares the default branch. That branch compares against the codes of the SQL
			// timestamp and FMTBcd variant types, which are obtained at run time, and returns
			// ftUnknown when neither matches.
			case 0:
			default:
				{
					if (VarType == SqlTimSt.VarSQLTimeStamp())
					{
						result = TFieldType.ftTimeStamp;
					}
					else
					{
						if (VarType == FMTBcd.VarFMTBcd())
						{
							result = TFieldType.ftFMTBcd;
						}
						else
						{
							result = TFieldType.ftUnknown;
						}
					}

					break;
				}

			case 8:
				{
					result = TFieldType.ftString;
					break;
				}
			}

			return result;
		}

		/// <summary>
		/// Formats the list-index resource message with the index and reports it against the data
		/// set. Through DatabaseError, this always throws.
		/// </summary>
		internal static void ThrowListIndexError(int index, TDataSet dataSet)
		{
			object[] args;
			args = new object[] { index };
			Db.DatabaseError(SysUtils.Format(Elrevia.Delphi.Units.System.bah(typeof(RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEwAaQBzAHQASQBuAGQAZQB4AEUAcgByAG8AcgA=")), args), dataSet);
		}

		/// <summary>
		/// An empty format uses FloatToStrF. Currency values get ffCurrency or ffFixed with the
		/// system's currency decimals, and other values get ffGeneral with no fixed digits. Any
		/// other format string goes to FormatFloat as a custom pattern.
		/// </summary>
		internal static string FormatFloatValue(double value, string format, int precision, bool isCurrency, bool useCurrencyFormat)
		{
			TFloatFormat floatFormat;
			int digits;
			string result;
			if (Elrevia.Delphi.Units.System.bdb(format, "") == 0)
			{
				if (isCurrency)
				{
					if (useCurrencyFormat)
					{
						floatFormat = TFloatFormat.ffCurrency;
					}
					else
					{
						floatFormat = TFloatFormat.ffFixed;
					}

					digits = SysUtils.CurrencyDecimals;
				}
				else
				{
					floatFormat = TFloatFormat.ffGeneral;
					digits = 0;
				}

				result = SysUtils.FloatToStrF(value, floatFormat, precision, digits);
			}
			else
			{
				result = SysUtils.FormatFloat(format, value);
			}

			return result;
		}

		internal static bool IsSpecialChar(char value)
		{
			// Shifts the character down by 8 so that a single 64-bit mask can hold the accepted
			// set.
			int offset = value - 8;
			// The unsigned comparison rejects characters below 8, which wrap to large values, and
			// characters at 72 or above. For example, char 7 gives offset -1, which is out of
			// range, so the result is false.
			bool result = (uint)offset < 64u && (2251877139873828UL & (1UL << offset)) != 0UL;
			return result;
		}

		internal static bool IsQuoteChar(char value)
		{
			switch (value)
			{
			case '"':
			case '\'':
			case '`':
				{
					return true;
				}
			}

			return false;
		}

		/// <summary>
		/// Frees the buffer list only if GetBufferList has created one.
		/// </summary>
		public static void Finalization()
		{
			if (Db.BufferList != null)
			{
				Db.BufferList.Free();
			}
		}

		/// <summary>
		/// A single ScreenApplication object serves both roles. The cast throws
		/// InvalidCastException if that type does not implement IDBApplication.
		/// </summary>
		public static void InitializeScreenAndApplication()
		{
			Db.DBScreen = new App.Screens.ScreenApplication();
			Db.DBApplication = (IDBApplication)Db.DBScreen;
		}
	}
}
