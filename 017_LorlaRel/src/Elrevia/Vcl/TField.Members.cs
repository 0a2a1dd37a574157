namespace Elrevia.Vcl
{
	using System;
	using System.ComponentModel;
	using System.Runtime.InteropServices;

	// The field, field list and field definition members that the DB unit's classes reach by
	// their other names, joined to the fields that hold them.
	public partial class TField
	{
		/// <summary>The record offset (a sparse array's element index).</summary>
		internal ref int bvw { get { return ref FOffset; } }
		internal ref int bvx { get { return ref FFieldNo; } }
		/// <summary>The field list that holds the field.</summary>
		internal ref TFields ZBiMmbQeO { get { return ref FFields; } }
		internal ref TDataSet Flulaghr5 { get { return ref FDataSet; } }
		internal ref string Ve4JK0OdY { get { return ref FFieldName; } }
		internal ref TFieldKind T7679x7Ml { get { return ref FFieldKind; } }
		internal ref bool pih1o6HDP { get { return ref FVisible; } }
	}

	public partial class TFields
	{
		internal ref TDataSet JIAPURUZd { get { return ref FDataSet; } }
		internal TObjectList Ru2n6ObmS { get { return FList; } }
	}

	public partial class TFieldDefList
	{
		internal bool JIAPURUZd { get { return updatedFlag; } }
	}

	public partial class TFieldDef
	{
		protected internal bool Disposed_;

		public TFieldDef(TFieldDefs Owner, [In] string Name, TFieldType DataType, int Size, bool Required, int FieldNo) : base(Owner)
		{
			FFieldNo = FieldNo;
			this.Name = Name;
			FDataType = DataType;
			FSize = Size;
			if (Required)
				FAttributes |= TFieldAttributes.faRequired;
		}
	}

	public partial class TBCDField
	{
		public TBCDField(Component AOwner) : base(AOwner)
		{
			SetDataType(TFieldType.ftBCD);
			Size = 4;
		}
	}
}
