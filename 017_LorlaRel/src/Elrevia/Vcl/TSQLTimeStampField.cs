/*
 * Stores a TSQLTimeStamp value in a dataset field and converts it to and from date-time, float,
 * string and variant. Every read goes through TryGetData, and every write ends in
 * SetAsSQLTimeStamp. Both pick a managed path, which passes a boxed object, or an unmanaged path,
 * which marshals the struct through a temporary global-memory buffer. DisplayFormatText is shared
 * state that only GetText consults. The nested factory supplies a singleton that creates instances
 * for a given owner.
 */
using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Data;

using Elrevia.Delphi;
using Elrevia.Vcl.Design;

namespace Elrevia.Vcl
{
	/// <summary>
	/// A TSQLTimeStampField object is a descendant of TField, and represents a field in a dataset that holds a SQLTIMESTAMP.
	/// </summary>
	[TUnitName("Elrevia.Vcl.Db")]
	public class TSQLTimeStampField :TField
	{
		/// <summary>
		/// Backing text for DisplayFormat. GetText uses it only when it is producing display text.
		/// </summary>
		internal string DisplayFormatText;

		/// <summary>
		/// Construct new instance of TSQLTimeStampField
		/// This constructor is for internal use only!!!
		/// </summary>
		public TSQLTimeStampField (System.ComponentModel.Component AOwner) : base(AOwner)
		{
			SetDataType(TFieldType.ftTimeStamp);
		}

		/// <summary>
		/// Forces the Elrevia.Vcl.Units.Db class constructor to run before this type is used.
		/// </summary>
		static TSQLTimeStampField()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
		}
		#region Private Functions

		/// <summary>
		/// Returns false without touching AValue when GetData fails, so each caller picks its own
		/// fallback. The unmanaged buffer is sized by Marshal.SizeOf and is freed in finally, even
		/// if GetData throws.
		/// </summary>
		internal bool TryGetData (ref TSQLTimeStamp AValue)
		{

		  bool result;
		  IntPtr ValueBuffer;

		  if (IsManaged)
		  {
			object valueManaged;

			result = GetData(out valueManaged, true);
			if (result)
			  AValue = (TSQLTimeStamp)valueManaged;
		  }
		  else
		  {
			ValueBuffer = Marshal.AllocHGlobal(Marshal.SizeOf(typeof(TSQLTimeStamp)));
			try
			{
				result = GetData(ValueBuffer, false);
				if (result)
				  AValue = (TSQLTimeStamp) Marshal.PtrToStructure(ValueBuffer, typeof(TSQLTimeStamp));
			}
			finally
			{
			  Marshal.FreeHGlobal(ValueBuffer);
			}

		  }
		  return result;
		}


		/// <summary>
		/// Assigns the text and raises PropertyChanged(false) only when bdb returns nonzero for the
		/// old and new text.
		/// </summary>
		internal void SetDisplayFormat ([In] string AValue)
		{
		  if (Elrevia.Delphi.Units.System.bdb(DisplayFormatText, AValue) != 0)
		  {
			DisplayFormatText = AValue;
			PropertyChanged(false);
		  }
		}

		#endregion Private Functions
		#region Protected Function



		/// <summary>
		/// Copies exactly Marshal.SizeOf(TSQLTimeStamp) bytes one at a time. If the size were 16,
		/// it would copy bytes 0 through 15.
		/// </summary>
		protected internal override  void CopyData(IntPtr Source, IntPtr Dest)
		{
			int I;
			for(I = 0;I <= Marshal.SizeOf(typeof(TSQLTimeStamp)) - 1;I++)
				Marshal.WriteByte(Dest,I,Marshal.ReadByte(Source,I));


		}

		protected internal override TSQLTimeStamp GetAsSqlTimeStamp()
		{
			 TSQLTimeStamp result = new TSQLTimeStamp();
		  // A field with no data reads as TSQLTimeStamp.Empty() rather than as a default struct.
		  if (!TryGetData(ref result))
			result = TSQLTimeStamp.Empty();
		  return result;
        }


		protected internal override TDateTime GetAsDateTime()
		{
			TDateTime result;
		  TSQLTimeStamp AValue = new TSQLTimeStamp();

		  // A field with no data reads as 0. SetAsDateTime turns 0 back into Clear, so the pair
		  // round-trips.
		  if (!TryGetData(ref AValue))
			result = 0;
		  else
			result = (TDateTime)AValue;
		  return result;
        }


		protected internal override double GetAsFloat()
		{
			double result;
			// Inherits the 0-for-no-data rule from GetAsDateTime.
			result = (double) GetAsDateTime();
		  return result;
        }


		protected internal override string GetAsString()
		{
			string result = null;
			// Passes DisplayText false, so DisplayFormat never affects AsString.
			GetText(ref result, false);
		  return result;
        }


		[return: Variant]
		protected internal override object GetAsVariant()
		{
			object result;
		  TSQLTimeStamp AValue = new TSQLTimeStamp();

		  // A field with no data yields a Null variant rather than an empty timestamp.
		  if (TryGetData(ref AValue))
			result = Elrevia.Vcl.Units.SqlTimSt.VarSQLTimeStampCreate(AValue);
		  else
			result = Elrevia.Vcl.Units.Variants.Null();
		  return result;
        }


		protected internal override int GetDataSize()
		{
			int result;
			result = Marshal.SizeOf(typeof(TSQLTimeStamp));
		  return result;
        }


		protected internal override int GetDefaultWidth()
		{
			int result;
			// Width is twice the data size plus two. A DataSize of 16 would give 34.
			result = (DataSize << 1) + 2;
		  return result;
        }


		protected internal override void GetText(ref string Text, bool DisplayText)
		{
			TSQLTimeStamp Value = new TSQLTimeStamp();
			if (TryGetData(ref Value))
			{
				string FormatStr;
				// The custom format applies only to display text, and only when bdb reports
				// DisplayFormatText different from the empty string.
				if (DisplayText && Elrevia.Delphi.Units.System.bdb(DisplayFormatText, "") != 0)
					FormatStr = DisplayFormatText;
				else
					FormatStr = "";

				Text = Value.ToString(FormatStr);
			}
			else
				Text = "";
        }


		protected internal override void SetAsSQLTimeStamp([In] TSQLTimeStamp Value)
		{
			// Managed datasets take the boxed struct. Otherwise the struct is marshalled into a
			// temporary buffer, and finally frees that buffer after SetData.
			if (DataSet.IsManaged)
				SetData(Value, true);
			else
			{
				IntPtr ValueBuffer;
				ValueBuffer = Marshal.AllocHGlobal(Marshal.SizeOf(typeof(TSQLTimeStamp)));
				try {
					Marshal.StructureToPtr(Value, ValueBuffer, false);
					SetData(ValueBuffer, false);
				}
				finally {
					Marshal.FreeHGlobal(ValueBuffer);
				}

			}

        }


		protected internal override void SetAsDateTime(TDateTime Value)
		{
			// A zero date-time clears the field instead of storing a timestamp.
			if (Value == 0)
			  Clear();
			else
			  SetAsSQLTimeStamp((TSQLTimeStamp)Value);
        }


		protected internal override void SetAsFloat(double Value)
		{
			// Routed through SetAsDateTime, so 0.0 also clears the field.
			SetAsDateTime(Value);
        }


		protected internal override void SetAsString([In] string Value)
		{
			// An empty string clears the field. Any exception from Parse on other text propagates
			// to the caller.
			if (Elrevia.Delphi.Units.System.bdb(Value, "") == 0)
			  Clear();
			else
			  SetAsSQLTimeStamp(TSQLTimeStamp.Parse(Value));
        }


		protected internal override void SetVarValue(
			[In]
			[Variant] object Value)
		{
			// A cleared variant raises a database error built from a DBConsts resource. Any other
			// variant is cast directly to TSQLTimeStamp.
			if (Elrevia.Vcl.Units.Variants.VarIsClear(Value))
			  Elrevia.Vcl.Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBVAG4AYQBzAHMAaQBnAG4AZQBkAFYAYQByAA==")), null);
			SetAsSQLTimeStamp((TSQLTimeStamp)Value);
        }
		#endregion Protected Functions

		#region Public Functions
		/// <summary>
		/// Its static constructor builds the singleton Instance and then forces
		/// TSQLTimeStampField's class constructor to run.
		/// </summary>
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class SqlTimeStampFieldFactory : TField.mn
		{
			public static TSQLTimeStampField.SqlTimeStampFieldFactory Instance;

			static SqlTimeStampFieldFactory()
			{
				Instance = new TSQLTimeStampField.SqlTimeStampFieldFactory();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TSQLTimeStampField).TypeHandle);
			}

			public SqlTimeStampFieldFactory()
			{
				FInstanceTypeHandle = typeof(TSQLTimeStampField).TypeHandle;
				FClassParent = TField.mn.FieldClass;
			}

			public override object CreateField(System.ComponentModel.Component AOwner)
			{
				object result;
				result = new TSQLTimeStampField(AOwner);
				return result;
			}
		}
		#endregion Public Functions
		#region Published Properies

		/// <summary>
		/// Use Value property to get and set the field's value as a TSQLTimeStamp.
		/// </summary>
		[Browsable(false)]
		public TSQLTimeStamp Value
		{
			get
			{
			  // Returns TSQLTimeStamp.Empty() when the field has no data.
			  return GetAsSqlTimeStamp();
			}

		  [param: In]
		  set
		  {
			SetAsSQLTimeStamp(value);
		  }
		}

		/// <summary>
		/// Use the DisplayFormat property to determine how to format the value of a value in the GetText method.
		/// Format template is similar to that used with FormatDateTime function.
		/// </summary>
		[Browsable(true)]
		public string DisplayFormat
		{
			get
			{
				return DisplayFormatText;
			}

			[param: In]
			set
			{
			  SetDisplayFormat(value);
			}
		}

		/// <summary>
		/// Describes a template to use when displaying data.  Use EditMask to control what the user can type into the field.
		/// Use the DisplayFormat property to format the value of a field in the GetText method.
		/// </summary>
		[TEditMask]
		[Browsable(true)]
		public new string EditMask
		{
			// Redeclared with new only to attach the edit-mask attributes. Storage stays in the
			// base property.
			[return: TEditMask]
			get
			{
			  return base.EditMask;
			}

			[param: In]
			[param: TEditMask]
			set
			{
			  base.EditMask = value;
			}
		}


		#endregion Published Properties
	}
}
