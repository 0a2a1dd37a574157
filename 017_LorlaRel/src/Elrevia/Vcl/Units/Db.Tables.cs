using System;
using System.ComponentModel;
using Elrevia.Delphi;

namespace Elrevia.Vcl.Units
{
	/// <summary>The DB unit's lookup tables, filled from how their readers use them.</summary>
	public sealed partial class Db
	{
		static Db()
		{
			int count = Enum.GetValues(typeof(TFieldType)).Length;

			// The default Size of a field definition of each type (TFieldDef.SetDataType): characters
			// for the string types, digits after the point for the BCD types, bytes for the byte
			// types, elements for an array, the 38 characters of a braced GUID; 0 where the type
			// fixes its own size.
			UShortTable = new ushort[count];
			UShortTable[(int)TFieldType.ftString] = 20;
			UShortTable[(int)TFieldType.ftFixedChar] = 20;
			UShortTable[(int)TFieldType.ftWideString] = 20;
			UShortTable[(int)TFieldType.ftFixedWideChar] = 20;
			UShortTable[(int)TFieldType.ftBCD] = 4;
			UShortTable[(int)TFieldType.ftFMTBcd] = 4;
			UShortTable[(int)TFieldType.ftBytes] = 16;
			UShortTable[(int)TFieldType.ftVarBytes] = 16;
			UShortTable[(int)TFieldType.ftArray] = 10;
			UShortTable[(int)TFieldType.ftGuid] = 38;

			// The event TField.PropertyChanged sends: a change of the data, or of the layout.
			DataEventTable = new TDataEvent[] { TDataEvent.deDataSetChange, TDataEvent.deLayoutChange };

			// The names the blob and dataset fields show for their type: the type's name without "ft".
			FieldTypeNames = new string[count];
			foreach (TFieldType type in Enum.GetValues(typeof(TFieldType)))
				FieldTypeNames[(int)type] = type.ToString().Substring(2);

			DefaultFieldClasses = DefaultFieldClassTable();
		}
	}

	public sealed class FieldTypeMaskHolder
	{
		/// <summary>A set of TFieldType: bit n is the type of ordinal n.</summary>
		[Flags]
		public enum FieldTypeMask : ulong { }
	}

	public sealed class FixedSizeTypeHolder
	{
		[Flags]
		public enum FixedSizeTypeMask : ulong
		{
			ftSmallint = 1UL << (int)TFieldType.ftSmallint, ftInteger = 1UL << (int)TFieldType.ftInteger, ftWord = 1UL << (int)TFieldType.ftWord,
			ftBoolean = 1UL << (int)TFieldType.ftBoolean, ftFloat = 1UL << (int)TFieldType.ftFloat, ftCurrency = 1UL << (int)TFieldType.ftCurrency,
			ftDate = 1UL << (int)TFieldType.ftDate, ftTime = 1UL << (int)TFieldType.ftTime, ftDateTime = 1UL << (int)TFieldType.ftDateTime,
			ftAutoInc = 1UL << (int)TFieldType.ftAutoInc, ftLargeint = 1UL << (int)TFieldType.ftLargeint, ftTimeStamp = 1UL << (int)TFieldType.ftTimeStamp
		}
	}

	public sealed class ObjectFieldTypeHolder
	{
		[Flags]
		public enum ObjectFieldTypeMask : ulong
		{
			ftADT = 1UL << (int)TFieldType.ftADT, ftArray = 1UL << (int)TFieldType.ftArray,
			ftReference = 1UL << (int)TFieldType.ftReference, ftDataSet = 1UL << (int)TFieldType.ftDataSet
		}
	}

	public sealed class EditModeHolder
	{
		/// <summary>A set of TDataSetState: bit n is the state of ordinal n.</summary>
		[Flags]
		public enum EditModeMask : ushort
		{
			dsEdit = 1 << (int)TDataSetState.dsEdit, dsInsert = 1 << (int)TDataSetState.dsInsert, dsSetKey = 1 << (int)TDataSetState.dsSetKey
		}
	}

	public sealed class WriteModeHolder
	{
		[Flags]
		public enum WriteModeMask : ushort
		{
			dsEdit = 1 << (int)TDataSetState.dsEdit, dsInsert = 1 << (int)TDataSetState.dsInsert, dsSetKey = 1 << (int)TDataSetState.dsSetKey,
			dsCalcFields = 1 << (int)TDataSetState.dsCalcFields, dsFilter = 1 << (int)TDataSetState.dsFilter,
			dsNewValue = 1 << (int)TDataSetState.dsNewValue, dsInternalCalc = 1 << (int)TDataSetState.dsInternalCalc
		}
	}

	public delegate void RegisterFieldsCallback(TField.mn[] FieldClasses);
	public delegate bool LoginDialogCallback(string ADatabaseName, ref string AUserName, ref string APassword);
	public delegate bool LoginDialogExCallback(string ADatabaseName, ref string AUserName, ref string APassword, bool NameReadOnly);
	public delegate bool RemoteLoginDialogCallback(ref string AUserName, ref string APassword);
	public delegate void ScreenCursorCallback(int CurIndex);
	public delegate bool PasswordDialogCallback(Component ASession);
}
