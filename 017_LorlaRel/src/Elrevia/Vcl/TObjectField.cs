/*
 * Groups child fields into one value. The children live in FOwnedFields, which this field creates
 * and frees, while FFields is the list that values, constraint checks and kind changes go through.
 * Assigning a data set or a parent field resets FFields to the owned list and calls BindFields. A
 * value travels as a variant array with one element per child, built in GetAsVariant and split
 * again in SetVarValue, and GetAsString renders that array as delimited text.
 */
namespace Elrevia.Vcl
{
	using System;
	using Elrevia.Delphi;
	using System.Reflection;
	using System.ComponentModel;
	using System.Drawing;
	using System.Windows.Forms;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using Elrevia.Vcl.Units;
	using BindingFlags = System.Reflection.BindingFlags;

	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
	public class TObjectField : TField
	{
		/// <summary>
		/// Points at FOwnedFields after construction and after SetDataSet or SetParentField;
		/// GetAsString compares the two references to choose its output.
		/// </summary>
		internal TFields FFields;
		internal TFields FOwnedFields;
		internal string FObjectType;
		internal int FReserved;
		internal bool FUnNamed;
		
		public TObjectField(System.ComponentModel.Component AOwner) : base(AOwner)
		{
			FOwnedFields = new TFields(null);
			FFields = FOwnedFields;
		}

		static TObjectField()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
		}
		
		internal void BindFields()
		{
			FOwnedFields.JIAPURUZd = DataSet;
			int First = 0;
			int Last = FOwnedFields.Count - 1;
			int I = First;
			if (Last >= I)
			{
				Last++;
				do 
				{
					FOwnedFields[I].DataSet = DataSet;
					I++;
				}
				while (I != Last);
			}
			// ObjectView is only ever switched on here, and a null data set is skipped.
			if (DataSet != null && !DataSet.ObjectView)
			{
				DataSet.ObjectView = true;
			}
		}
		
		internal void ReadUnNamed(TReader Reader)
		{
			SetUnNamed(Reader.ReadBoolean());
		}
		
		internal void WriteUnNamed(TWriter Writer)
		{
			Writer.WriteBoolean(UnNamed);
		}
		
		protected internal override void DefineProperties(TFiler Filer)
		{
			bz.EOrjOe7174t8fuptDw State;
			State.i2ObgHMb2 = Filer;
			// Inherited properties are defined first. The extra property's stored flag comes from
			// UnNamedStored, which reads the filer's Ancestor through State.
			base.DefineProperties(State.i2ObgHMb2);
			State.i2ObgHMb2.DefineProperty(cs.akt("VQBuAE4AYQBtAGUAZAA="), new TReaderProc(ReadUnNamed), new TWriterProc(WriteUnNamed), UnNamedStored(this, ref State));
		}
		
		protected internal override void FreeBuffers()
		{
			int First = 0;
			int Last = FOwnedFields.Count - 1;
			int I = First;
			if (Last >= I)
			{
				Last++;
				do 
				{
					// Only the owned children release their buffers; the inherited FreeBuffers is
					// not called.
					FOwnedFields[I].FreeBuffers();
					I++;
				}
				while (I != Last);
			}
		}
		
		protected internal override string GetAsString()
		{
			string Result;
			// The array text is chosen only when FFields is the same reference as FOwnedFields and
			// holds at least one child; otherwise the inherited string is used.
			if (object.Equals(FFields, FOwnedFields) && FFields.Count > 0)
			{
				Result = VarArrayToStr(GetAsVariant());
			}
			else
			{
				Result = base.GetAsString();
			}
			return Result;
		}
		
		[return: Variant]
		protected internal override object GetAsVariant()
		{
			int II;
			int III;
			object Result;
			if (IsNull)
			{
				Result = Elrevia.Vcl.Units.Variants.Null();
			}
			else
			{
				int[] Bounds = new int[2];
				Bounds[0] = 0;
				Bounds[1] = FieldCount - 1;
				// The array has one element per child, with bounds 0 to FieldCount - 1. With three
				// children the bounds are 0 and 2, and each slot is filled from GetFieldValue.
				Result = Elrevia.Vcl.Units.Variants.VarArrayCreate(Bounds, 12);
				int First = 0;
				III = FieldCount - 1;
				II = First;
				if (III >= II)
				{
					III++;
					do 
					{
						object Items = Result;
						int[] Indices = new int[1];
						Indices[0] = II;
						VariantHelper.set_Items(Items, Indices, GetFieldValue(II));
						II++;
					}
					while (II != III);
				}
			}
			return Result;
		}
		
		protected internal override int GetDefaultWidth()
		{
			int II, III;
			// Width starts at 10. With children, their default widths are added and the total is
			// halved, so children of widths 20 and 30 give (10 + 20 + 30) / 2 = 30. Without
			// children the result stays 10.
			int Result = 10;
			if (FOwnedFields.Count > 0)
			{
				int First = 0;
				II = FOwnedFields.Count - 1;
				III = First;
				if (II >= III)
				{
					II++;
					do 
					{
						Result += FOwnedFields[III].GetDefaultWidth();
						III++;
					}
					while (III != II);
				}
				Result /= 2;
			}
			return Result;
		}
		
		protected internal int GetFieldCount()
		{
			int Result = this.Fields.Count;
			return Result;
		}
		
		protected internal virtual TFields GetFields()
		{
			TFields Result = FFields;
			return Result;
		}
		
		[return: Variant]
		protected internal virtual object GetFieldValue(int Index)
		{
			object Result = FFields[Index].Value;
			return Result;
		}
		
		protected internal override bool GetHasConstraints()
		{
			// A true result from the base check ends the search at once; otherwise the first child
			// in FFields with constraints sets it true and breaks the loop.
			bool Result = base.GetHasConstraints();
			if (!Result)
			{
				int First = 0;
				int Last = FFields.Count - 1;
				int I = First;
				if (Last >= I)
				{
					Last++;
					do 
					{
						Result = FFields[I].HasConstraints;
						if (Result)
						{
							break;
						}
						I++;
					}
					while (I != Last);
				}
			}
			return Result;
		}
		
		protected internal override void SetChildOrder(System.ComponentModel.Component Component, int Order)
		{
			// A component that is not a TField makes this cast throw, and a field that is not in
			// FFields keeps its position.
			TField Field = (TField) Component;
			if (FFields.IndexOf(Field) >= 0)
			{
				Field.Index = Order;
			}
		}
		
		protected internal override void SetDataSet(TDataSet ADataSet)
		{
			FFields = FOwnedFields;
			base.SetDataSet(ADataSet);
			BindFields();
		}
		
		protected internal override void SetFieldKind(TFieldKind Value)
		{
			// Nothing happens when the kind is unchanged; otherwise this field and every child in
			// FFields receive the same kind.
			if (T7679x7Ml != Value)
			{
				int II, III, IV;
				// With a non-null jSUMefPtB, the change runs between the designer's BeginDesign
				// and EndDesign. EndDesign sits in finally, so it runs even if a child assignment
				// throws. Without a designer, CheckInactive is called before anything is changed.
				if (DataSet != null && DataSet.jSUMefPtB != null)
				{
					TDataSetDesigner ADesigner = DataSet.Designer;
					ADesigner.BeginDesign();
					try
					{
						T7679x7Ml = Value;
						int First = 0;
						III = FFields.Count - 1;
						II = First;
						if (III >= II)
						{
							III++;
							do 
							{
								FFields[II].T7679x7Ml = Value;
								II++;
							}
							while (II != III);
						}
					}
					finally
					{
						ADesigner.EndDesign();
					}
				}
				else
				{
					CheckInactive();
					T7679x7Ml = Value;
					int First = 0;
					IV = FFields.Count - 1;
					II = First;
					if (IV >= II)
					{
						IV++;
						do 
						{
							FFields[II].T7679x7Ml = Value;
							II++;
						}
						while (II != IV);
					}
				}
			}
		}
		
		protected internal virtual void SetFieldValue(int Index, [In, Variant] object Value)
		{
			FFields[Index].Value = Value;
		}
		
		protected internal override void SetParentField(TObjectField AField)
		{
			FFields = FOwnedFields;
			base.SetParentField(AField);
			BindFields();
		}
		
		protected internal void SetUnNamed(bool Value)
		{
			FUnNamed = Value;
		}
		
		protected internal override void SetVarValue([In, Variant] object Value)
		{
			int II, III;
			// Count is the array's high bound plus one, capped at Size, so a five-element array
			// (high bound 4) with Size 3 writes only elements 0 to 2.
			int Count = Elrevia.Vcl.Units.Variants.VarArrayHighBound(Value, 1) + 1;
			if (Count > Size)
			{
				Count = Size;
			}
			int First = 0;
			III = Count - 1;
			II = First;
			if (III >= II)
			{
				III++;
				do 
				{
					TObjectField Target = this;
					int Index = II;
					object Items = Value;
					int[] Indices = new int[1];
					Indices[0] = II;
					Target.SetFieldValue(Index,VariantHelper.get_Items(Items,Indices));
					II++;
				}
				while (II != III);
			}
		}
		
		public override void Dispose()
		{
			if (!Disposed_)
			{
				// The inherited Dispose runs first and the owned list is freed after it; Disposed_
				// makes any later call do nothing.
				base.Dispose();
				{
					object Obj = (object) FOwnedFields;
					Elrevia.Vcl.Units.SysUtils.FreeAndNil(ref Obj);
					FOwnedFields = (TFields) Obj;
				}
				Disposed_ = true;
			}
		}
		
		protected internal override void GetChildren(TGetChildProc Proc, System.ComponentModel.Component Root)
		{
			int First = 0;
			TField Field;
			int Last = FOwnedFields.Count - 1;
			int I = First;
			if (Last >= I)
			{
				Last++;
				do 
				{
					Field = FOwnedFields[I];
					// Only owned children whose Owner is Root are passed to Proc, in list order.
					if (object.Equals(TComponentHelper.get_Owner(Field), Root))
					{
						Proc(Field);
					}
					I++;
				}
				while (I != Last);
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		public int FieldCount
		{
			get
			{
				int Result = GetFieldCount();
				return Result;
			}
			
		}
		
		[System.ComponentModel.Browsable(false)]
		public TFields Fields
		{
			get
			{
				TFields Result = GetFields();
				return Result;
			}
			
		}
		
		[IndexerName("FieldValues")]
		[System.ComponentModel.Browsable(false)]
		public object this[int Index]
		{
			[return: Variant]
			get
			{
				object Result = GetFieldValue(Index);
				return Result;
			}
			
			[param: Variant]
			[param: In]
			set
			{
				SetFieldValue(Index, value);
			}
			
		}
		
		[System.ComponentModel.Browsable(false)]
		public bool UnNamed
		{
			get
			{
				bool Result = FUnNamed;
				return Result;
			}
			
		}

		[System.ComponentModel.Browsable(true)]
		public string ObjectType
		{
			get
			{
				string Result = FObjectType;
				return Result;
			}

			set
			{
				FObjectType = value;
			}

		}
		
		private static bool UnNamedStored([In] TObjectField Field, [In] ref bz.EOrjOe7174t8fuptDw State)
		{
			bool Result;
			// With an ancestor, the property is stored only when UnNamed differs from the
			// ancestor's value; without one, it is stored only when UnNamed is true.
			if (State.i2ObgHMb2.Ancestor != null)
			{
				Result = !(Field.UnNamed == ((TObjectField) State.i2ObgHMb2.Ancestor).UnNamed);
			}
			else
			{
				Result = Field.UnNamed;
			}
			return Result;
		}
		
		private static string VarArrayToStr([In] [Variant] object Value)
		{
			object Item;
			int I, II, III;
			string Result = "";
			if (Elrevia.Vcl.Units.Variants.VarIsArray(Value))
			{
				III = Elrevia.Vcl.Units.Variants.VarArrayHighBound(Value, 1);
				string ItemText;
				// Separator starts empty so nothing comes before the first item, and after the
				// first item it becomes ListSeparator plus a fixed suffix. Items A, B and C give
				// A, then separator and B, then separator and C.
				string Separator = "";
				int First = 0;
				II = III;
				I = First;
				if (II >= I)
				{
					II++;
					do 
					{
						object Items = Value;
						int[] Indices = new int[1];
						Indices[0] = I;
						Item = VariantHelper.get_Items(Items,Indices);
						if (Elrevia.Vcl.Units.Variants.VarIsArray(Item))
						{
							ItemText = VarArrayToStr(Item);
						}
						else
						{
							ItemText = Elrevia.Vcl.Units.Variants.VarToStr(Item);
						}
						Result = Result + Separator + ItemText;
						if (I == 0)
						{
							Separator = Elrevia.Vcl.Units.SysUtils.ListSeparator + cs.akt("IAA=");
						}
						I++;
					}
					while (I != II);
				}
			}
			else
			{
				Result = Elrevia.Vcl.Units.Variants.VarToStr(Value);
			}
			// Non-empty text is wrapped in a fixed opening and closing string, and this includes
			// each nested array's text from the recursive call; empty text is returned as it is.
			if (Elrevia.Delphi.Units.System.bdb(Result, "") != 0)
			{
				Result = cs.akt("KAA=") + Result + cs.akt("KQA=");
			}
			return Result;
		}

		[ComVisible(false)]
		[CLSCompliant(false)]
		public class ou : TField.mn
		{
			public static TObjectField.ou bze = new TObjectField.ou();
			
			public ou() : base()
			{
				FInstanceTypeHandle = typeof(TObjectField).TypeHandle;
				FClassParent = TField.mn.FieldClass;
			}

			static ou()
			{
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TObjectField).TypeHandle);
			}
			
			/// <summary>
			/// This override is empty, so any size value passed to this class is accepted without a
			/// check.
			/// </summary>
			protected internal override void CheckTypeSize(int Value)
			{
			}
			
			public override object akz(System.ComponentModel.Component AOwner)
			{
				object Result = new TObjectField(AOwner);
				return Result;
			}
		}
	}
}
