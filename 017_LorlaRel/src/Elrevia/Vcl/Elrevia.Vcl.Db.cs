/*
 * TLookupListEntry stores a key and a value with no logic beyond plain access. TMasterDataLink is
 * a TDetailDataLink that keeps a TObjectList of fields, which it obtains from the inherited
 * DataSet using the names in FieldNames. It rebuilds that list whenever the link's activity, its
 * layout or the names change. After a rebuild or a relevant record change, it calls one of two
 * single-slot handlers, provided the dataset given to its constructor is active. Disposal frees
 * the field list before the base disposal runs.
 */
using System;
using System.Data;
using System.Drawing.Text;
using System.Drawing.Printing;
using System.Data.Common;
using System.Reflection;
using System.Resources;
using System.ComponentModel;
using System.Security;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Elrevia.Delphi;
using Elrevia.Vcl;
using Elrevia.Vcl.Design;
using Elrevia.Vcl.Units;
using Microsoft.Win32;

namespace Elrevia.Vcl {
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
	public class TLookupListEntry {
		internal object key;
		internal object entryValue;
		public TLookupListEntry([System.Runtime.InteropServices.In] [Variant] object AKey, [System.Runtime.InteropServices.In] [Variant] object AValue) {
			key = AKey;
			entryValue = AValue;
		}
		
		static TLookupListEntry() {
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
		}
		[System.ComponentModel.Browsable(false)]
		[Variant]
		public object Key {
			[return : Variant]
			get {
				object Result;
				Result = key;
				return Result;
			}
			[param : Variant]
			set {
				key = value;
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		[Variant]
		public object Value {
			[return : Variant]
			get {
				object Result;
				Result = entryValue;
				return Result;
			}
			[param : Variant]
			set {
				entryValue = value;
			}
		}
		
		public void Free() {
			Elrevia.Delphi.TObjectHelper.Free(this);
		}
		
		[return : Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef ClassType() {
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		public static string ClassName(TLookupListEntry.TLookupListEntryClass Self) {
			return Elrevia.Delphi.TObjectHelper.ClassName(Self);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		public static bool ClassNameIs(TLookupListEntry.TLookupListEntryClass Self, string Name) {
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		[return : Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef ClassParent(TLookupListEntry.TLookupListEntryClass Self) {
			return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		public static System.Type ClassInfo(TLookupListEntry.TLookupListEntryClass Self) {
			return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		public static bool InheritsFrom(TLookupListEntry.TLookupListEntryClass Self, Elrevia.Delphi.ClassRef AClass) {
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		public static System.Reflection.MemberInfo MethodAddress(TLookupListEntry.TLookupListEntryClass Self, string AName) {
			return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		public static string MethodName(TLookupListEntry.TLookupListEntryClass Self, System.Reflection.MemberInfo ACode) {
			return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
		}
		
		public object FieldAddress(string AName) {
			return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
		}
		
		public void Dispatch(ref object Message) {
			Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
		}
		
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public class TLookupListEntryClass : Elrevia.Delphi.ClassRef {
			public static TLookupListEntry.TLookupListEntryClass SharedInstance;
			public TLookupListEntryClass() {
				FInstanceTypeHandle = typeof(TLookupListEntry).TypeHandle;
			}
			
			static TLookupListEntryClass() {
				SharedInstance = new TLookupListEntry.TLookupListEntryClass();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TLookupListEntry).TypeHandle);
			}
			
			public virtual object CreateInstance([System.Runtime.InteropServices.In] [Variant] object AKey, [System.Runtime.InteropServices.In] [Variant] object AValue) {
				object Result;
				Result = new TLookupListEntry(AKey, AValue);
				return Result;
			}
		}
	}
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
	public class TMasterDataLink : TDetailDataLink {
		/// <summary>
		/// The dataset given to the constructor. GetDetailDataSet returns it, and its Active state
		/// gates the handler calls and CheckBrowseMode.
		/// </summary>
		internal TDataSet dataSet;
		internal string fieldNames;
		internal TObjectList fields;
		internal TNotifyEvent masterChangeHandler;
		internal TNotifyEvent masterDisableHandler;
		public TMasterDataLink(TDataSet DataSet) {
			dataSet = DataSet;
			fields = new TObjectList(false);
		}
		
		static TMasterDataLink() {
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
		}
		internal void SetFieldNames([System.Runtime.InteropServices.In] string NewFieldNames) {
			// The names are stored and the field list is rebuilt only when the comparison by bdb
			// returns non-zero.
			if (Elrevia.Delphi.Units.System.bdb(fieldNames, NewFieldNames) != 0) {
				fieldNames = NewFieldNames;
				ActiveChanged();
			}
		}
		
		protected internal override void ActiveChanged() {
			// Clearing first means an inactive link always ends up with an empty field list.
			fields.Clear();
			if (Active) {
				try {
					DataSet.GetFieldList(fields, fieldNames);
				} catch (System.Exception E) {
					// Unwraps a thrown object that does not derive from Exception and stores it in
					// baf. The list is cleared so a failed lookup leaves no partial field set, and
					// then the original exception is rethrown.
					object EX = E is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException) E).WrappedException : E;
					Elrevia.Delphi.Units.System.baf = EX;
					fields.Clear();
					throw;
				}
			}
			// No handler runs while the detail dataset is inactive or being destroyed. Otherwise
			// OnMasterChange fires when the link is active and at least one field matched, and
			// OnMasterDisable fires in every other case.
			if (dataSet.Active && (TComponentHelper.get_ComponentState(dataSet) & TComponentState.csDestroying) == 0) {
				if (Active && fields.Count > 0) {
					if (masterChangeHandler != null) {
						masterChangeHandler(this);
					}
				} else {
					if (masterDisableHandler != null) {
						masterDisableHandler(this);
					}
				}
			}
		}
		
		protected internal override void CheckBrowseMode() {
			if (dataSet.Active) {
				dataSet.CheckBrowseMode();
			}
		}
		
		protected internal override TDataSet GetDetailDataSet() {
			TDataSet Result;
			Result = dataSet;
			return Result;
		}
		
		protected internal override void LayoutChanged() {
			// A layout change is handled by the same rebuild as an activity change.
			ActiveChanged();
		}
		
		protected internal override void RecordChanged(TField Field) {
			// Ignored while the DataSource is in dsSetKey state, while the detail dataset is
			// inactive, or when no fields matched. A null Field stands for the whole record and
			// always fires OnMasterChange; a specific field fires it only if it is one of the
			// linked fields.
			if (DataSource.State != TDataSetState.dsSetKey && dataSet.Active && fields.Count > 0) {
				if (Field == null || fields.IndexOf(Field) >= 0) {
					if (masterChangeHandler != null) {
						masterChangeHandler(this);
					}
				}
			}
		}
		
		public override void Dispose() {
			if (!Disposed_) {
				// FreeAndNil takes an object reference, so the list goes through an object local
				// and is cast back; this leaves fields null. The base disposal runs after the list
				// is freed.
				object _Self = fields;
				Elrevia.Vcl.Units.SysUtils.FreeAndNil(ref _Self);
				fields = (TObjectList) (_Self);
				base.Dispose();
				Disposed_ = true;
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		public string FieldNames {
			get {
				string Result;
				Result = fieldNames;
				return Result;
			}
			[param : System.Runtime.InteropServices.In]
			set {
				SetFieldNames(value);
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		public TObjectList Fields {
			get {
				TObjectList Result;
				Result = fields;
				return Result;
			}
		}
		
		/// <summary>
		/// The Synchronized accessors lock on this instance, so reads and writes of the handler
		/// don't interleave across threads.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		public TNotifyEvent get_OnMasterChange() {
			TNotifyEvent Result;
			Result = masterChangeHandler;
			return Result;
		}
		
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		public void set_OnMasterChange(TNotifyEvent Value) {
			masterChangeHandler = Value;
		}
		
		[System.ComponentModel.Browsable(false)]
		public event TNotifyEvent OnMasterChange {
			// Adding a handler replaces any earlier one instead of combining them. Removing clears
			// the slot only when the given delegate is the one stored.
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			add {
				set_OnMasterChange(value);
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			remove {
				if (masterChangeHandler == value) set_OnMasterChange(null);
			}
		}
		
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		public TNotifyEvent get_OnMasterDisable() {
			TNotifyEvent Result;
			Result = masterDisableHandler;
			return Result;
		}
		
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		public void set_OnMasterDisable(TNotifyEvent Value) {
			masterDisableHandler = Value;
		}
		
		[System.ComponentModel.Browsable(false)]
		public event TNotifyEvent OnMasterDisable {
			// Like OnMasterChange, adding replaces the single stored handler, and removing clears
			// it only when the delegate matches.
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			add {
				set_OnMasterDisable(value);
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			remove {
				if (masterDisableHandler == value) set_OnMasterDisable(null);
			}
		}
		
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public class TMasterDataLinkClass : TDetailDataLink.mg {
			public static TMasterDataLink.TMasterDataLinkClass SharedInstance;
			public TMasterDataLinkClass() {
				FInstanceTypeHandle = typeof(TMasterDataLink).TypeHandle;
				FClassParent = TDetailDataLink.mg.bvl;
			}
			
			static TMasterDataLinkClass() {
				SharedInstance = new TMasterDataLink.TMasterDataLinkClass();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TMasterDataLink).TypeHandle);
			}
			
			public virtual object CreateInstance(TDataSet DataSet) {
				object Result;
				Result = new TMasterDataLink(DataSet);
				return Result;
			}
		}
	}
}
