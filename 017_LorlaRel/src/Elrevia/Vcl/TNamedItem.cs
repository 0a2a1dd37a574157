/*
 * Collection item that keeps its display name in FName and checks renames for uniqueness when the
 * owning collection is a TDefCollection. Both the Name setter and SetDisplayName go through that
 * check. The nested oq class records the TNamedItem type handle with TCollectionItem.li.bph as its
 * parent, and its akz builds new items for a given collection.
 */
namespace Elrevia.Vcl
{
	using System;
	using Elrevia.Delphi;
	using System.Reflection;
	using System.ComponentModel;
	using System.Windows.Forms;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using Elrevia.Vcl.Units;
	using BindingFlags = System.Reflection.BindingFlags;

	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
	public class TNamedItem : TCollectionItem
	{
		internal string FName;
		
		static TNamedItem()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
		}
		
		
		public TNamedItem(TCollection Collection) : base(Collection)
		{
		}
		
		protected internal override string GetDisplayName()
		{
			string Result = FName;
			return Result;
		}
		
		protected internal override void SetDisplayName([In] string Value)
		{
			// A duplicate error is raised only when all four tests hold: Value passes the bdb test
			// against an empty string, CompareText finds it different from the current name, the
			// collection is a TDefCollection, and IndexOf finds Value already in that collection.
			if ((Elrevia.Delphi.Units.System.bdb(Value, "") != 0) && (Elrevia.Vcl.Units.SysUtils.CompareText(Value, FName) != 0) && Collection is TDefCollection && ((TDefCollection) Collection).IndexOf(Value) >= 0)
			{
				Elrevia.Vcl.Units.Db.DatabaseErrorFmt(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.RTLConsts), cs.akt("")), new object[]{Value, TCollection.ClassName(Elrevia.Delphi.Units.System.bbt(Collection) as TCollection.lg)}, null);
			}
			// Reached only when no error was raised, so a rejected name leaves FName unchanged.
			FName = Value;
			base.SetDisplayName(Value);
		}
		
		[System.ComponentModel.Browsable(true)]
		public string Name
		{
			get
			{
				string Result = FName;
				return Result;
			}
			
			[param: In]
			set
			{
				// Routing through SetDisplayName makes assignments to Name subject to the same
				// duplicate check.
				SetDisplayName(value);
			}
			
		}
		
		
		[CLSCompliant(false)]
		[ComVisible(false)]
		public class oq : TCollectionItem.li
		{
			public static TNamedItem.oq bza = new TNamedItem.oq();
			
			public oq() : base()
			{
				FInstanceTypeHandle = typeof(TNamedItem).TypeHandle;
				FClassParent = TCollectionItem.li.bph;
			}
			
			static oq()
			{
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TNamedItem).TypeHandle);
			}
			
			public override object akz(TCollection Collection)
			{
				object Result = new TNamedItem(Collection);
				return Result;
			}
		}
	}
}
