/*
 * Holds an abstract string list that the owning data set fills on demand, and two numeric field
 * classes, one storing a double in 8 bytes and one storing a BCD value in 34 bytes. TFlatList
 * keeps its items locked and rebuilds them through UpdateList whenever they are found stale, so
 * every count or lookup sees current contents. Each field reads its value through GetData, either
 * as a managed object or into a short-lived unmanaged buffer, and converts it to float, integer,
 * string, variant or display text. Each field writes through a range check first, then SetData.
 * The nested class objects give each field type a CreateInstance.
 */
namespace Elrevia.Vcl {
	using System;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using System.Drawing;
	using System.Data;
	using System.Drawing.Printing;
	using System.Windows.Forms;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
    using Elrevia.Delphi;
	using Convert = System.Convert;
	
	/// <summary>
	/// Summary description for TFlatList.
	/// </summary>

	[TUnitName("Elrevia.Vcl.Db")]
	public abstract class TFlatList : TStringList {
		/// <summary>
		/// Set once by the constructor; returned by DataSet and passed to the errors the list
		/// raises.
		/// </summary>
		internal TDataSet ownerDataSet;
		
		/// <summary>
		/// While true, every change to the list is refused by ListChanging; only Update lowers it,
		/// and only for the length of a rebuild.
		/// </summary>
		internal bool lockedFlag;
		
		/// <summary>
		/// False means the items are stale; GetCount, FindItem and Update rebuild before use. It
		/// starts false, so the first count or lookup fills the list.
		/// </summary>
		internal bool updatedFlag;
		
		/// <summary>
		/// Called only from Update, after Clear and inside BeginUpdate/EndUpdate, with the lock
		/// lowered, so the list can add its entries.
		/// </summary>
		protected internal abstract void UpdateList();
		
		public TFlatList(TDataSet ADataSet)
		{
			this.ownerDataSet = ADataSet;
			// Routes every change through ListChanging, which is where the lock is enforced.
			this.OnChanging += new TNotifyEvent(this.ListChanging);
			this.lockedFlag = true;
		}
		
		static TFlatList()
		{
            
			// Makes the Db unit's class constructor run before this class's statics are used.
			RuntimeHelpers.RunClassConstructor(typeof(Vcl.Units.Db).TypeHandle);;
		}
		
		protected internal void ListChanging(object Sender)
		{
			// Clear and the additions made by UpdateList pass only because Update unlocks around
			// them; any other change reports a read-only property error against the data set.
			if (this.Locked)
			{
				Vcl.Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAFIAZQBhAGQATwBuAGwAeQBQAHIAbwBwAGUAcgB0AHkA")), this.DataSet);
			}
		}
		
		/// <summary>
		/// Rebuilds if stale, then finds Name with IndexOf and returns the object paired with that
		/// string. For a missing name with MustExist false the result is null; with MustExist true
		/// a field-not-found error is reported, with Name as its argument.
		/// </summary>
		protected internal object FindItem([In] string Name, bool MustExist)
		{
			if (!this.Updated)
			{
				this.Update();
			}
			int i = IndexOf(Name);
			object item;
			if (i > -1)
			{
				item = GetObject(i);
			}
			else
			{
				if (MustExist)
				{
					string message = Elrevia.Delphi.Units.System.bah(typeof(Vcl.Units.DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBGAGkAZQBsAGQATgBvAHQARgBvAHUAbgBkAA=="));
					object[] args = new object[1];
					args[0] = Name;
					Vcl.Units.Db.DatabaseErrorFmt(message, args, this.DataSet);
				}
				item = null;
			}
			return item;
		}
		
		/// <summary>
		/// Rebuilds first so the count matches the data set's current contents rather than an old
		/// snapshot.
		/// </summary>
		protected internal override int GetCount()
		{
			if (!this.Updated)
			{
				this.Update();
			}
			int result = base.GetCount();
			return result;
		}
		
		/// <summary>
		/// Virtual, so a subclass can report staleness from its own state; Updated, GetCount,
		/// FindItem and Update all read it through here.
		/// </summary>
		protected internal virtual bool GetUpdated()
		{
			bool result = this.updatedFlag;
			return result;
		}
		
		protected internal bool Updated
		{
			get
			{
				bool result = this.GetUpdated();
				return result;
			}
			set
			{
				this.updatedFlag = value;
			}
		}
		
		protected internal bool Locked
		{
			get
			{
				bool result = this.lockedFlag;
				return result;
			}
			set
			{
				this.lockedFlag = value;
			}
		}
		
		/// <summary>
		/// The finally always ends the update and restores the lock, even when UpdateList throws.
		/// updatedFlag is set only after a successful rebuild, so a failed rebuild leaves the list
		/// stale and the next access tries again.
		/// </summary>
		public void Update()
		{
			if (!this.Updated)
			{
				this.Locked = false;
				this.BeginUpdate();
				try
				{
					this.Clear();
					this.UpdateList();
					this.updatedFlag = true;
				}
				finally
				{
					this.EndUpdate();
					this.Locked = true;
				}
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		public TDataSet DataSet
		{
			get
			{
				TDataSet result = this.ownerDataSet;
				return result;
			}
		}
		
		[ComVisible(false)]
		[CLSCompliant(false)]
		public new class FlatListClass : qp {
			static public FlatListClass Instance;
			
			public FlatListClass() : base()
			{
				this.FInstanceTypeHandle = typeof(TFlatList).TypeHandle;
				this.FClassParent = qp.ccm;
			}
			
			static FlatListClass()
			{
				FlatListClass.Instance = new FlatListClass();
                
				RuntimeHelpers.RunClassConstructor(typeof(TFlatList).TypeHandle);;
			}
			
			/// <summary>
			/// Returns null in every case.
			/// </summary>
			public virtual object CreateInstance(TDataSet ADataSet)
			{
				object result = null;
				return result;
			}
			
		}
		
	}
	
	/// <summary>
	/// Summary description for TFloatField.
	/// </summary>

	[TUnitName("Elrevia.Vcl.Db")]
	public partial class TFloatField : TNumericField {
		/// <summary>
		/// Passed to FormatFloatValue when producing text; changing it raises PropertyChanged.
		/// </summary>
		internal bool currencyFlag;
		
		/// <summary>
		/// Derived by UpdateRangeFlag; SetAsFloat checks MinValue/MaxValue only while it is true.
		/// </summary>
		internal bool hasRange;
		
		/// <summary>
		/// Kept within 2..15 by SetPrecision and passed to FormatFloatValue.
		/// </summary>
		internal int precisionDigits;
		
		internal double minValueField;
		
		internal double maxValueField;
		
		static TFloatField()
		{
            
			RuntimeHelpers.RunClassConstructor(typeof(Vcl.Units.Db).TypeHandle);;
		}
		
		internal void SetCurrency(bool b)
		{
			bool flag;
			if (this.currencyFlag == b)
			{
				flag = true;
			}
			else
			{
				flag = false;
			}
			if (!flag)
			{
				this.currencyFlag = b;
				this.PropertyChanged(false);
			}
		}
		
		internal void SetMaxValue(double b)
		{
			this.maxValueField = b;
			this.UpdateRangeFlag();
		}
		
		internal void SetMinValue(double b)
		{
			this.minValueField = b;
			this.UpdateRangeFlag();
		}
		
		/// <summary>
		/// Clamps before comparing. For example, 20 becomes 15 and 0 becomes 2. A value equal to
		/// the current one raises no PropertyChanged.
		/// </summary>
		internal void SetPrecision(int b)
		{
			if (b < 2)
			{
				b = 2;
			}
			if (b > 15)
			{
				b = 15;
			}
			bool flag;
			if (this.precisionDigits == b)
			{
				flag = true;
			}
			else
			{
				flag = false;
			}
			if (!flag)
			{
				this.precisionDigits = b;
				this.PropertyChanged(false);
			}
		}
		
		/// <summary>
		/// A range exists when either bound is non-zero. With min 0 and max 0 nothing is checked,
		/// so 0..0 switches checking off; min -5 and max 0 limits values to -5..0.
		/// </summary>
		internal void UpdateRangeFlag()
		{
			TFloatField field = this;
			int rangeSet;
			if (this.minValueField == 0f && this.maxValueField == 0f)
			{
				rangeSet = 0;
			}
			else
			{
				rangeSet = 1;
			}
			field.hasRange = (rangeSet != 0);
		}
		
		/// <summary>
		/// When the field is not managed, GetData fills an 8-byte buffer whose bits are reread as a
		/// double; a false return, meaning no value, gives 0.0. The buffer is freed in the finally
		/// whatever happens.
		/// </summary>
		protected internal override double GetAsFloat()
		{
			double result;
			if (this.IsManaged)
			{
				object value;
				this.GetData(out value, true);
				result = VariantHelper.op_Implicit(value);
			}
			else
			{
				IntPtr intPtr = Marshal.AllocHGlobal(8);
				try
				{
					if (this.GetData(intPtr, true))
					{
						result = BitConverter.Int64BitsToDouble(Marshal.ReadInt64(intPtr));
					}
					else
					{
						result = 0.0;
					}
				}
				finally
				{
					Marshal.FreeHGlobal(intPtr);
				}
			}
			return result;
		}
		
		/// <summary>
		/// Math.Round rounds halves to even, so 2.5 gives 2 and 3.5 gives 4. The conversion to long
		/// is checked, so a value outside the long range throws OverflowException.
		/// </summary>
		protected internal override int GetAsInteger()
		{
			int result = (int)checked((long)Math.Round(this.GetAsFloat()));
			return result;
		}
		
		/// <summary>
		/// Unmanaged values are written in general format with 15 significant digits; a field with
		/// no value gives an empty string.
		/// </summary>
		protected internal override string GetAsString()
		{
			string result;
			if (this.IsManaged)
			{
                Object value;
				this.GetData(out value, true);
				result = VariantHelper.op_Implicit(value);
			}
			else
			{
				IntPtr intPtr = Marshal.AllocHGlobal(8);
				try
				{
					if (this.GetData(intPtr, true))
					{
						double number = BitConverter.Int64BitsToDouble(Marshal.ReadInt64(intPtr));
						string text = Vcl.Units.SysUtils.FloatToStrF(number, TFloatFormat.ffGeneral, 15, 0);
						result = text;
					}
					else
					{
						result = "";
					}
				}
				finally
				{
					Marshal.FreeHGlobal(intPtr);
				}
			}
			return result;
		}
		
		/// <summary>
		/// A field with no value gives a Null variant rather than 0, so callers can tell empty from
		/// zero.
		/// </summary>
		[return: Variant]
        protected internal override object GetAsVariant()
		{
			object result;
			if (this.IsManaged)
			{
				this.GetData(out result, true);
			}
			else
			{
				IntPtr intPtr = Marshal.AllocHGlobal(8);
				try
				{
					if (this.GetData(intPtr, true))
					{
						object value = VariantHelper.op_Implicit(BitConverter.Int64BitsToDouble(Marshal.ReadInt64(intPtr)));
						result = value;
					}
					else
					{
						result = Vcl.Units.Variants.Null();
					}
				}
				finally
				{
					Marshal.FreeHGlobal(intPtr);
				}
			}
			return result;
		}
		

		/// <summary>
		/// Eight bytes, the size of the buffers used by the getters and SetAsFloat.
		/// </summary>
		protected internal override int GetDataSize()
		{
			int result = 8;
			return result;
		}
		
		/// <summary>
		/// Display text always uses DisplayFormat. For edit text, the bdb test of EditFormat
		/// against the empty string decides whether DisplayFormat or EditFormat is used. The
		/// number, format, precision and currency flag then go to FormatFloatValue; no value gives
		/// an empty string.
		/// </summary>
		protected internal override void GetText(ref string Text, bool DisplayText)
		{
            double number;
			IntPtr intPtr;
            Object data;
			string format;
			if (DisplayText || Elrevia.Delphi.Units.System.bdb(this.EditFormat, "") == 0)
			{
				format = this.DisplayFormat;
			}
			else
			{
				format = this.EditFormat;
			}
			if (this.IsManaged)
			{
				this.GetData(out data, true);
				number = VariantHelper.op_Implicit(data);
				Text = Vcl.Units.Db.FormatFloatValue(number, format, this.precisionDigits, this.currencyFlag, DisplayText);
			}
			else
			{
				intPtr = Marshal.AllocHGlobal(8);
				try
				{
					if (this.GetData(intPtr, true))
					{
						number = BitConverter.Int64BitsToDouble(Marshal.ReadInt64(intPtr));
						Text = Vcl.Units.Db.FormatFloatValue(number, format, this.precisionDigits, this.currencyFlag, DisplayText);
					}
					else
					{
						Text = "";
					}
				}
				finally
				{
					Marshal.FreeHGlobal(intPtr);
				}
			}
		}
		
		/// <summary>
		/// With min 1 and max 10, a value of 11 goes to RangeError before anything is written. The
		/// unmanaged path stores the double's 64 bits in an 8-byte buffer for SetData.
		/// </summary>
		protected internal override void SetAsFloat(double Value)
		{
			if (this.hasRange)
			{
				if (Value < this.minValueField || Value > this.maxValueField)
				{
					this.RangeError(Value, this.minValueField, this.maxValueField);
				}
			}
			if (this.DataSet.IsManaged)
			{
				this.SetData(VariantHelper.op_Implicit(Value), true);
			}
			else
			{
				IntPtr intPtr = Marshal.AllocHGlobal(8);
				try
				{
					Marshal.WriteInt64(intPtr, BitConverter.DoubleToInt64Bits(Value));
					this.SetData(intPtr, true);
				}
				finally
				{
					Marshal.FreeHGlobal(intPtr);
				}
			}
		}
		
		/// <summary>
		/// Goes through SetAsFloat so integers get the same range check.
		/// </summary>
		protected internal override void SetAsInteger(int Value)
		{
			this.SetAsFloat((double)Value);
		}
		
		/// <summary>
		/// A value equal to the empty string under bdb clears the field. Text that TryStrToFloat
		/// rejects reports an invalid-float error naming the value and DisplayName; otherwise the
		/// parsed number goes through SetAsFloat and its range check.
		/// </summary>
		protected internal override void SetAsString([In] string Value)
		{
			if (Elrevia.Delphi.Units.System.bdb(Value, "") == 0)
			{
				this.Clear();
			}
			else
			{
				double d;
				if (!Vcl.Units.SysUtils.TryStrToFloat(Value, out d))
				{
					string message = Elrevia.Delphi.Units.System.bah(typeof(Vcl.Units.DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBJAG4AdgBhAGwAaQBkAEYAbABvAGEAdABWAGEAbAB1AGUA"));
					object[] args = new object[2];
					args[0] = Value;
					args[1] = this.DisplayName;
					Vcl.Units.Db.DatabaseErrorFmt(message, args, null);
				}
				this.SetAsFloat(d);
			}
		}
		
		protected internal override void SetVarValue([In] [Variant] object Value)
		{
			this.SetAsFloat(VariantHelper.op_Implicit(Value));
		}
		
		/// <summary>
		/// A character the base set rejects is still accepted when, by bdb and bdz, it equals the
		/// SysUtils DecimalSeparator.
		/// </summary>
		public override bool IsValidChar(char InputChar)
		{
			bool result = base.IsValidChar(InputChar);
			if (!result)
			{
				result = (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bdz(InputChar), Vcl.Units.SysUtils.DecimalSeparator) == 0);
			}
			return result;
		}
		
		[System.ComponentModel.Browsable(false)]
		public double Value
		{
			get
			{
				double result = this.GetAsFloat();
				return result;
			}
			set
			{
				this.SetAsFloat(value);
			}
		}
		
		[System.ComponentModel.DefaultValue((short)0)]
		[System.ComponentModel.Browsable(true)]
		public bool currency
		{
			get
			{
				bool result = this.currencyFlag;
				return result;
			}
			set
			{
				this.SetCurrency(value);
			}
		}
		
		[System.ComponentModel.Browsable(true)]
		public double MaxValue
		{
			get
			{
				double result = this.maxValueField;
				return result;
			}
			set
			{
				this.SetMaxValue(value);
			}
		}
		
		[System.ComponentModel.Browsable(true)]
		public double MinValue
		{
			get
			{
				double result = this.minValueField;
				return result;
			}
			set
			{
				this.SetMinValue(value);
			}
		}
		
		[System.ComponentModel.Browsable(true)]
		[System.ComponentModel.DefaultValue(15)]
		public int Precision
		{
			get
			{
				int result = this.precisionDigits;
				return result;
			}
			set
			{
				this.SetPrecision(value);
			}
		}
		
		[ComVisible(false)]
		[CLSCompliant(false)]
		new public class FloatFieldClass : os {
			static public FloatFieldClass Instance;
			
			public FloatFieldClass() : base()
			{
				this.FInstanceTypeHandle = typeof(TFloatField).TypeHandle;
				this.FClassParent = os.bzb;
			}
			
			static FloatFieldClass()
			{
				FloatFieldClass.Instance = new FloatFieldClass();
                
				RuntimeHelpers.RunClassConstructor(typeof(TFloatField).TypeHandle);;
			}
			
			/// <summary>
			/// The class-reference path for creating a TFloatField owned by AOwner.
			/// </summary>
			public override object CreateInstance(Component AOwner)
			{
				object result = new TFloatField(AOwner);
				return result;
			}
			
		}
		
	}
	
	/// <summary>
	/// Summary description for TFMTBCDField.
	/// </summary>

	[TUnitName("Elrevia.Vcl.Db")]
	public partial class TFMTBCDField : TNumericField {
		internal bool currencyFlag;
		
		internal bool hasRange;
		
		/// <summary>
		/// The bounds are kept as text and parsed with TBcd.Parse on every SetAsBCD while hasRange
		/// is set.
		/// </summary>
		internal string minValueText;
		
		internal string maxValueText;
		
		internal int precisionDigits;
		
		static TFMTBCDField()
		{
            
			RuntimeHelpers.RunClassConstructor(typeof(Vcl.Units.Db).TypeHandle);;
		}
		
		/// <summary>
		/// Formats the BCD range message with the value, FieldName and the two bound texts, in that
		/// order.
		/// </summary>
		internal void RaiseRangeError([Variant] object b, string c, string e)
		{
			string message = Elrevia.Delphi.Units.System.bah(typeof(Vcl.Units.DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBCAGMAZABGAGkAZQBsAGQAUgBhAG4AZwBlAEUAcgByAG8AcgA="));
			object[] args = new object[4];
			args[0] = b;
			args[1] = this.FieldName;
			args[2] = c;
			args[3] = e;
			Vcl.Units.Db.DatabaseErrorFmt(message, args, null);
		}
		
		/// <summary>
		/// Same message as RaiseRangeError, but the value is passed as the text of the BCD.
		/// </summary>
		internal void RaiseBcdRangeError(TBcd b, string c, string e)
		{
			b.CloneDigits();
			string message = Elrevia.Delphi.Units.System.bah(typeof(Vcl.Units.DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBCAGMAZABGAGkAZQBsAGQAUgBhAG4AZwBlAEUAcgByAG8AcgA="));
			object[] args = new object[4];
			args[0] = b.ToString();
			args[1] = this.FieldName;
			args[2] = c;
			args[3] = e;
			Vcl.Units.Db.DatabaseErrorFmt(message, args, null);
		}
		
		internal void SetCurrency(bool b)
		{
			bool flag;
			if (this.currencyFlag == b)
			{
				flag = true;
			}
			else
			{
				flag = false;
			}
			if (!flag)
			{
				this.currencyFlag = b;
				this.PropertyChanged(false);
			}
		}
		
		internal void SetMaxValueText(string b)
		{
			this.maxValueText = b;
			this.UpdateRangeFlag();
		}
		
		internal void SetMinValueText(string b)
		{
			this.minValueText = b;
			this.UpdateRangeFlag();
		}
		
		/// <summary>
		/// Precision can change only while any owning data set is inactive; CheckInactive runs
		/// before anything else. Values are clamped to 0..64, so 100 becomes 64 and -3 becomes 0.
		/// PropertyChanged is raised only on a real change.
		/// </summary>
		internal void SetPrecision(int b)
		{
			if (this.DataSet != null)
			{
				this.DataSet.CheckInactive();
			}
			if (b < 0)
			{
				b = 0;
			}
			if (b > 64)
			{
				b = 64;
			}
			bool flag;
			if (this.precisionDigits == b)
			{
				flag = true;
			}
			else
			{
				flag = false;
			}
			if (!flag)
			{
				this.precisionDigits = b;
				this.PropertyChanged(false);
			}
		}
		
		/// <summary>
		/// Either bound text being set, under the bdb test against the empty string, turns range
		/// checking on.
		/// </summary>
		internal void UpdateRangeFlag()
		{
			TFMTBCDField field = this;
			int rangeSet;
			if (Elrevia.Delphi.Units.System.bdb(this.minValueText, "") == 0 && Elrevia.Delphi.Units.System.bdb(this.maxValueText, "") == 0)
			{
				rangeSet = 0;
			}
			else
			{
				rangeSet = 1;
			}
			field.hasRange = (rangeSet != 0);
		}

        /// <summary>
        /// Copies exactly 34 bytes, the record size given by GetDataSize.
        /// </summary>
        protected internal override void CopyData(IntPtr Source, IntPtr Dest) {
            int i = 0;
            do {
                Marshal.WriteByte(Dest, i, Marshal.ReadByte(Source, i));
                i++;
            } while (i != 34);
        }

        /// <summary>
        /// Converts through the double from GetAsFloat, so it carries double precision.
        /// </summary>
        protected internal override Currency GetAsCurrency() {
            Currency result = (Currency)this.GetAsFloat();
            return result;
        }
		
		/// <summary>
		/// GetValue fills the BCD; when the field has no value, TBcd.Empty is returned in its
		/// place.
		/// </summary>
		protected internal override TBcd GetAsBCD()
		{
			TBcd bcd = default(TBcd);
			bcd.__Initialize__();
			if (!this.GetValue(ref bcd))
			{
				bcd = TBcd.Empty();
				bcd.CloneDigits();
			}
			return bcd;
		}

        protected internal override double GetAsFloat() {
            double result;
            TBcd bcd = default(TBcd);
            bcd.__Initialize__();
			if (!this.GetValue(ref bcd))
			{
				result = 0.0;
			}
			else
			{
				result = (double)bcd;
			}
			return result;
		}
		
        protected internal override int GetAsInteger() {
            int result = (int)checked((long)System.Math.Round(this.GetAsFloat()));
			return result;
		}
		
		protected internal override string GetAsString()
		{
			TBcd bcd = default(TBcd);
			bcd.__Initialize__();
			string result;
			if (this.GetValue(ref bcd))
			{
				string text = bcd.ToString();
				result = text;
			}
			else
			{
				result = "";
			}
			return result;
		}
		
		/// <summary>
		/// Wraps the BCD in a variant with VarFMTBcdCreate; no value gives a Null variant.
		/// </summary>
		[return: Variant]
        protected internal override object GetAsVariant()
		{
			TBcd bcd = default(TBcd);
			bcd.__Initialize__();
			object result;
			if (this.GetValue(ref bcd))
			{
				object value = Vcl.Units.FMTBcd.VarFMTBcdCreate(bcd);
				result = value;
			}
			else
			{
				result = Vcl.Units.Variants.Null();
			}
			return result;
		}

		protected internal override int GetDataSize()
		{
			int result = 34;
			return result;
		}
		
		/// <summary>
		/// Precision plus one character, so a precision of 10 gives a width of 11. A precision of 0
		/// falls back to the inherited width.
		/// </summary>
		protected internal override int GetDefaultWidth()
		{
			int result;
			if (this.precisionDigits > 0)
			{
				result = this.precisionDigits + 1;
			}
			else
			{
				result = base.GetDefaultWidth();
			}
			return result;
		}
		
		/// <summary>
		/// With no format text: a currency field uses ffCurrency for display and ffFixed for
		/// editing, with CurrencyDecimals digits; other fields use ffGeneral with 0 digits. The
		/// precision is passed either way. Any exception while formatting replaces the text with a
		/// BCD-overflow resource string; baf holds the exception only around that lookup.
		/// </summary>
		protected internal override void GetText(ref string Text, bool DisplayText)
		{
			TFloatFormat format;
			int digits;
			string text;
			TBcd bcd = default(TBcd);
			bcd.__Initialize__();
			try
			{
				if (this.GetValue(ref bcd))
				{
					if (DisplayText || Elrevia.Delphi.Units.System.bdb(this.EditFormat, "") == 0)
					{
						text = this.DisplayFormat;
					}
					else
					{
						text = this.EditFormat;
					}
					if (Elrevia.Delphi.Units.System.bdb(text, "") == 0)
					{
						if (this.currencyFlag)
						{
							if (DisplayText)
							{
								format = TFloatFormat.ffCurrency;
							}
							else
							{
								format = TFloatFormat.ffFixed;
							}
							digits = Vcl.Units.SysUtils.CurrencyDecimals;
						}
						else
						{
							format = TFloatFormat.ffGeneral;
							digits = 0;
						}
						Text = bcd.ToString(format, this.precisionDigits, digits);
					}
					else
					{
						Text = bcd.Format(text);
					}
				}
				else
				{
					Text = "";
				}
			}
			catch (System.Exception ex)
			{
				Elrevia.Delphi.Units.System.baf = ex;
				Text = Elrevia.Delphi.Units.System.bah(typeof(Vcl.Units.DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBCAGMAZABPAHYAZQByAGYAbABvAHcA"));
				Elrevia.Delphi.Units.System.baf = null;
			}
		}

        /// <summary>
        /// Builds a BCD of precision 18 and scale 4 from the currency value, then applies the usual
        /// range check and store through SetAsBCD.
        /// </summary>
        protected internal override void SetAsCurrency(Currency Value) {
            TBcd value = default(TBcd);
            value.__Initialize__();
            value = new TBcd(Value, 18, 4);
            value.CloneDigits();
            this.SetAsBCD(value);
        }
		
        /// <summary>
        /// A value greater than the parsed maximum or less than the parsed minimum goes to
        /// RaiseBcdRangeError, with the minimum text first. Unmanaged storage copies the bytes from
        /// TBcd.ToBytes into a 34-byte buffer; a null array copies nothing.
        /// </summary>
        protected internal override void SetAsBCD([In] TBcd Value)
		{
			if (this.hasRange)
			{
				if (TBcd.Compare(Value, TBcd.Parse(this.maxValueText)) > 0 || TBcd.Compare(Value, TBcd.Parse(this.minValueText)) < 0)
				{
					this.RaiseBcdRangeError(Value, this.minValueText, this.maxValueText);
				}
			}
			
			if (this.DataSet.IsManaged)
			{
				this.SetData(Value, true);
			}
			else
			{
				IntPtr intPtr = Marshal.AllocHGlobal(34);
				try
				{
					byte[] bytes;
					
					bytes = TBcd.ToBytes(Value);
					Marshal.Copy(bytes, 0, intPtr, (bytes != null) ? bytes.Length : 0);
					this.SetData(intPtr, true);
				}
				finally
				{
					Marshal.FreeHGlobal(intPtr);
				}
			}
		}
		
        /// <summary>
        /// The double becomes a TBcd through that type's implicit conversion, so floats get the BCD
        /// range check.
        /// </summary>
        protected internal override void SetAsFloat(double Value) {
            this.SetAsBCD(Value);
        }

        /// <summary>
        /// Goes through Currency and SetAsCurrency, so integers end up as 18-digit, 4-scale BCDs.
        /// </summary>
        protected internal override void SetAsInteger(int Value) {
			this.SetAsCurrency((Currency)Value);
		}
		
		/// <summary>
		/// Clears the field for a value equal to the empty string under bdb; otherwise the text is
		/// parsed by TBcd.Parse and stored through SetAsBCD.
		/// </summary>
		protected internal override void SetAsString([In] string Value)
		{
			if (Elrevia.Delphi.Units.System.bdb(Value, "") == 0)
			{
				this.Clear();
			}
			else
			{
				this.SetAsBCD(TBcd.Parse(Value));
			}
		}
		
		protected internal override void SetVarValue([In] [Variant] object Value)
		{
			this.SetAsBCD(TBcd.op_Implicit(Value));
		}
		
		public override bool IsValidChar(char InputChar)
		{
			bool result = base.IsValidChar(InputChar);
			if (!result)
			{
				result = (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bdz(InputChar), Vcl.Units.SysUtils.DecimalSeparator) == 0);
			}
			return result;
		}
		
		/// <summary>
		/// The getter clones the digits of the BCD it returns.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public TBcd Value
		{
			get
			{
				TBcd result = default(TBcd);
				result.__Initialize__();
				result = this.GetAsBCD();
				result.CloneDigits();
				return result;
			}
			[param: In]
			set
			{
				this.SetAsBCD(value);
			}
		}
		
		[System.ComponentModel.DefaultValue((short)0)]
		[System.ComponentModel.Browsable(true)]
		public bool currency
		{
			get
			{
				bool result = this.currencyFlag;
				return result;
			}
			set
			{
				this.SetCurrency(value);
			}
		}
		
		[System.ComponentModel.Browsable(true)]
		public string MaxValue
		{
			get
			{
				string result = this.maxValueText;
				return result;
			}
			set
			{
				this.SetMaxValueText(value);
			}
		}
		
		[System.ComponentModel.Browsable(true)]
		public string MinValue
		{
			get
			{
				string result = this.minValueText;
				return result;
			}
			set
			{
				this.SetMinValueText(value);
			}
		}
		
		[System.ComponentModel.Browsable(true)]
		[System.ComponentModel.DefaultValue(0)]
		public int Precision
		{
			get
			{
				int result = this.precisionDigits;
				return result;
			}
			set
			{
				this.SetPrecision(value);
			}
		}

        /// <summary>
        /// Re-exposes the inherited Size unchanged, adding a default of 8 for the designer.
        /// </summary>
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.DefaultValue(8)]
        public new int Size {
            get {
                int result = base.Size;
                return result;
            }
            set {
                base.Size = value;
            }
        }
		
		[ComVisible(false)]
		[CLSCompliant(false)]
		new public class FmtBcdFieldClass : os {
			static public FmtBcdFieldClass Instance;

            public FmtBcdFieldClass() : base() {
                this.FInstanceTypeHandle = typeof(TFMTBCDField).TypeHandle;
                this.FClassParent = os.bzb;
            }

            static FmtBcdFieldClass() {
                FmtBcdFieldClass.Instance = new FmtBcdFieldClass();
                
                RuntimeHelpers.RunClassConstructor(typeof(TFMTBCDField).TypeHandle);;
            }
			
			/// <summary>
			/// Sizes above 64 are reported through DatabaseError, matching the 64 upper clamp of
			/// SetPrecision.
			/// </summary>
			protected internal override void CheckTypeSize(int Value)
			{
				if (Value > 64)
				{
					Vcl.Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Vcl.Units.DBConsts), TextHelpers.DecodeBase64Unicode("")), null);
				}
			}
			
			public override object CreateInstance(Component AOwner)
			{
				object result = new TFMTBCDField(AOwner);
				return result;
			}

		}
		
	}

} 
