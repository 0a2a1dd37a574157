/*
 * Defines an array-typed dataset field that is set to ftArray with a default size of 10 and stores
 * its size directly after CheckInactive. On binding it passes that size to FFields for
 * sparse-array datasets. A nested class singleton lets callers create instances from an owner
 * without naming TArrayField.
 */
using System;
using System.ComponentModel;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;

namespace Elrevia.Vcl
{
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
	public class TArrayField : TObjectField
	{
		public TArrayField(System.ComponentModel.Component AOwner) : base(AOwner)
		{
            // The data type is set before Size is assigned.
            SetDataType(TFieldType.ftArray);
            Size = 10;
        }

		static TArrayField()
		{
			// Forces the Db unit's static constructor to run before any TArrayField is used.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
		}

		protected internal override void Bind(bool Binding)
		{
			base.Bind(Binding);
			// Runs on both binding and unbinding, after the base class, and only for sparse-array
			// datasets, copying FSize into FFields.SparseFields.
			if (DataSet.SparseArrays)
			{
				FFields.SparseFields = FSize;
			}
		}

		protected internal override void SetSize(int Value)
		{
			CheckInactive();
			// Stored after CheckInactive without any range check on Value.
			FSize = Value;
		}

		[System.ComponentModel.Browsable(false)]
		public new int Size
		{
			get
			{
				int Result = base.Size;
				return Result;
			}
			set
			{
				base.Size = value;
			}
		}

		[global::System.Runtime.InteropServices.ComVisible(false)]
		[global::System.CLSCompliant(false)]
		public class ArrayFieldClass : TObjectField.ou
		{
			/// <summary>
			/// Assigned once, in the static constructor below.
			/// </summary>
			public static TArrayField.ArrayFieldClass Instance;

			public ArrayFieldClass() : base()
			{
				FInstanceTypeHandle = typeof(TArrayField).TypeHandle;
				FClassParent = TObjectField.ou.bze;
			}

			static ArrayFieldClass()
			{
				Instance = new TArrayField.ArrayFieldClass();
				// Also runs TArrayField's static constructor, which in turn initializes the Db
				// unit.
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TArrayField).TypeHandle);
			}

			public override object CreateInstance(System.ComponentModel.Component AOwner)
			{
				// Each call returns a new field owned by AOwner.
				object Result = new TArrayField(AOwner);
				return Result;
			}
		}
	}
}
