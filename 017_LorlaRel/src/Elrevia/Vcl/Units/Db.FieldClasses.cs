namespace Elrevia.Vcl.Units
{
	using System;
	using System.Reflection;

	public sealed partial class Db
	{
		/// <summary>
		/// The field class of each field type (TDataSet.GetFieldClass, TFieldDef.CreateField). A type
		/// without a class of its own here takes the class its data is held in: an auto-increment
		/// the integer field, currency and large integers the float field, time the date-time field,
		/// variable bytes the bytes field, the other blob types the blob field (which keeps the blob
		/// type), an Oracle CLOB the memo field; a cursor, reference, variant, interface or
		/// IDispatch field has none.
		/// </summary>
		internal static TField.mn[] DefaultFieldClassTable()
		{
			TField.mn[] table = new TField.mn[Enum.GetValues(typeof(TFieldType)).Length];
			Type[] types = new Type[table.Length];
			types[(int)TFieldType.ftString] = typeof(TStringField);
			types[(int)TFieldType.ftSmallint] = typeof(TSmallintField);
			types[(int)TFieldType.ftInteger] = typeof(TIntegerField);
			types[(int)TFieldType.ftWord] = typeof(TWordField);
			types[(int)TFieldType.ftBoolean] = typeof(TBooleanField);
			types[(int)TFieldType.ftFloat] = typeof(TFloatField);
			types[(int)TFieldType.ftCurrency] = typeof(TFloatField);
			types[(int)TFieldType.ftBCD] = typeof(TBCDField);
			types[(int)TFieldType.ftDate] = typeof(TDateField);
			types[(int)TFieldType.ftTime] = typeof(TDateTimeField);
			types[(int)TFieldType.ftDateTime] = typeof(TDateTimeField);
			types[(int)TFieldType.ftBytes] = typeof(TBytesField);
			types[(int)TFieldType.ftVarBytes] = typeof(TBytesField);
			types[(int)TFieldType.ftAutoInc] = typeof(TIntegerField);
			types[(int)TFieldType.ftBlob] = typeof(TBlobField);
			types[(int)TFieldType.ftMemo] = typeof(TMemoField);
			types[(int)TFieldType.ftGraphic] = typeof(TBlobField);
			types[(int)TFieldType.ftFmtMemo] = typeof(TBlobField);
			types[(int)TFieldType.ftParadoxOle] = typeof(TBlobField);
			types[(int)TFieldType.ftDBaseOle] = typeof(TBlobField);
			types[(int)TFieldType.ftTypedBinary] = typeof(TBlobField);
			types[(int)TFieldType.ftFixedChar] = typeof(TStringField);
			types[(int)TFieldType.ftWideString] = typeof(TWideStringField);
			types[(int)TFieldType.ftLargeint] = typeof(TFloatField);
			types[(int)TFieldType.ftADT] = typeof(TADTField);
			types[(int)TFieldType.ftArray] = typeof(TArrayField);
			types[(int)TFieldType.ftDataSet] = typeof(TDataSetField);
			types[(int)TFieldType.ftOraBlob] = typeof(TBlobField);
			types[(int)TFieldType.ftOraClob] = typeof(TMemoField);
			types[(int)TFieldType.ftGuid] = typeof(TGuidField);
			types[(int)TFieldType.ftTimeStamp] = typeof(TSQLTimeStampField);
			types[(int)TFieldType.ftFMTBcd] = typeof(TFMTBCDField);
			types[(int)TFieldType.ftFixedWideChar] = typeof(TWideStringField);
			types[(int)TFieldType.ftWideMemo] = typeof(TWideMemoField);
			types[(int)TFieldType.ftOraTimeStamp] = typeof(TSQLTimeStampField);
			for (int i = 0; i < types.Length; i++)
				if (types[i] != null)
					table[i] = FieldClassOf(types[i]);
			return table;
		}

		/// <summary>The class reference of a field class: its registered metaclass, else a new one of its nested metaclass type.</summary>
		internal static TField.mn FieldClassOf(Type FieldType)
		{
			TField.mn result = Elrevia.Delphi.Units.System.GetMetaFromHandle(FieldType.TypeHandle) as TField.mn;
			if (result != null)
				return result;
			foreach (Type nested in FieldType.GetNestedTypes(BindingFlags.Public | BindingFlags.NonPublic))
			{
				if (!typeof(TField.mn).IsAssignableFrom(nested) || nested.GetConstructor(Type.EmptyTypes) == null)
					continue;
				TField.mn candidate = (TField.mn)Activator.CreateInstance(nested);
				if (candidate.FInstanceTypeHandle.Equals(FieldType.TypeHandle))
					return candidate;
			}
			return null;
		}
	}
}
