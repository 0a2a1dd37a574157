/*
 * Base field for numeric values that stores a display format and an edit format and
 * right-justifies its content by default. The format setters assign only on a real change and then
 * call PropertyChanged(false). RangeError turns an out-of-range value into a formatted database
 * error that names the field. The nested os class records the TNumericField type handle and
 * creates instances for an owner.
 */
namespace Elrevia.Vcl
{
	using Elrevia.Delphi;
	using System;
	using System.Reflection;
	using System.ComponentModel;
	using System.Windows.Forms;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using Elrevia.Vcl.Units;
	using BindingFlags = System.Reflection.BindingFlags;

	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
	public class TNumericField : TField
	{
		internal string FDisplayFormat;
		internal string FEditFormat;
		
		public TNumericField(System.ComponentModel.Component AOwner) : base(AOwner)
		{
			// Right justification set here matches the DefaultValue attribute on Alignment, so a
			// field left at this setting is treated as holding its default.
			Alignment = TAlignment.taRightJustify;
		}

		static TNumericField()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
		}
		
		protected internal void RangeError([Extended] double Value, [Extended] double Min, [Extended] double Max)
		{
			// The format arguments go in the order value, DisplayName, minimum, maximum, so the
			// message resource must use its placeholders in that order.
			Elrevia.Vcl.Units.Db.DatabaseErrorFmt(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBGAGkAZQBsAGQAUgBhAG4AZwBlAEUAcgByAG8AcgA=")), new object[]{Value, DisplayName, Min, Max}, null);
		}
		
		protected internal void SetDisplayFormat([In] string Value)
		{
			// Skipping equal values avoids a PropertyChanged notification when nothing has
			// changed.
			if (Elrevia.Delphi.Units.System.bdb(FDisplayFormat, Value) != 0)
			{
				FDisplayFormat = Value;
				PropertyChanged(false);
			}
		}
		
		protected internal void SetEditFormat([In] string Value)
		{
			// Uses the same change test as SetDisplayFormat, applied to the edit format.
			if (Elrevia.Delphi.Units.System.bdb(FEditFormat, Value) != 0)
			{
				FEditFormat = Value;
				PropertyChanged(false);
			}
		}
		
		/// <summary>
		/// Alignment is re-exposed so it can carry its own default and browsable attributes; reads
		/// and writes go straight to the base property.
		/// </summary>
		[System.ComponentModel.DefaultValue(typeof(TAlignment), "taRightJustify")]
		[System.ComponentModel.Browsable(true)]
		public TAlignment Alignment
		{
			get
			{
				TAlignment Result = base.Alignment;
				return Result;
			}
			
			set
			{
				base.Alignment = value;
			}
			
		}
		
		
		[System.ComponentModel.Browsable(true)]
		public string DisplayFormat
		{
			get
			{
				string Result = FDisplayFormat;
				return Result;
			}
			
			[param: In]
			set
			{
				SetDisplayFormat(value);
			}
			
		}
		
		
		[System.ComponentModel.Browsable(true)]
		public string EditFormat
		{
			get
			{
				string Result = FEditFormat;
				return Result;
			}
			
			[param: In]
			set
			{
				SetEditFormat(value);
			}
			
		}
		
		
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class os : TField.mn
		{
			public static TNumericField.os bzb = new TNumericField.os();
			
			public os() : base()
			{
				FInstanceTypeHandle = typeof(TNumericField).TypeHandle;
				FClassParent = TField.mn.FieldClass;
			}

			static os()
			{
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TNumericField).TypeHandle);
			}
			
			public override object akz(System.ComponentModel.Component AOwner)
			{
				object Result = new TNumericField(AOwner);
				return Result;
			}
		}
	}
}
