/*
 * Adapts an ADO recordset to the TDataSet record-buffer model. The dataset owns a TADOCommand that
 * holds the connection, command text and parameters, and OpenCursor builds mainRecordset from it
 * and opens it. InternalOpen then sizes every record buffer as one OleVariantRecord header
 * followed by one variant slot per field. InternalGetRecord fills the header from the recordset's
 * status, bookmark and position, while GetFieldData loads field values into the slots only when
 * they are first read and CopyVariantToBuffer turns them into native form. Writes go the other way
 * through SetFieldData and BufferToVariant, and PostChangedFields sends back only the fields
 * listed in changedFields. Filtering, sorting, master-detail links and Locate/Lookup work by
 * setting Filter, Sort, Index or Find on the main recordset or on the read-only clones
 * filterRecordset and lookupRecordset, which DestroyLookupCursor drops whenever their view may no
 * longer match.
 */
using FieldState = FieldData.FieldState;
using Properties = LorlaRel.Sys.Adox.Properties;
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using App.Filers;
using App.Interop.OleData;
using App.ParamHolders;
using BoolHolders;
using Holders;
using Matrices;

namespace Elrevia.Vcl
{
	/// <summary>
	/// Also implements RecordsetEventsVt so the recordset's connection point can call back into
	/// this object; the explicit interface members near the end only forward to the protected
	/// handlers of the same name.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.ADODB")]
	public class TCustomADODataSet : TDataSet, RecordsetEventsVt
	{
		/// <summary>
		/// The constants below are raw ADO and OLE DB enumeration values passed to, or compared
		/// with, results of the recordset, its fields and the accessor. The event handlers write
		/// AdStatusUnwantedEvent back into adStatus when no subscriber is assigned.
		/// </summary>
		private const uint AdStatusUnwantedEvent = 5;
		private const uint AdLockReadOnly = 1;
		private const uint AdLockPessimistic = 2;
		private const int AdStateClosed = 0;
		private const int AdStateOpen = 1;
		private const int AdStateExecuting = 4;
		private const int AdRecNew = 1;
		private const int AdRecDeleted = 4;
		/// <summary>
		/// Cursor-option masks handed to Recordset.Supports; PrepareCursor combines AdBookmark and
		/// AdMovePrevious in a single call, and InternalOpen decides BookmarkSize from AdBookmark
		/// alone.
		/// </summary>
		private const uint AdMovePrevious = 0x200;
		private const uint AdBookmark = 0x2000;
		private const uint AdApproxPosition = 0x4000;
		private const uint AdResync = 0x20000;
		private const uint AdUpdate = 0x1008000;
		private const uint AdAffectAll = 3;
		private const uint AdResyncAllValues = 2;
		private const uint AdSearchForward = 1;
		private const uint AdSchemaIndexes = 12;
		/// <summary>
		/// Field attribute masks tested against an ADO Field.Attributes. A column with any bit of
		/// AdFldUpdatableMask counts as writable: AddFieldDef marks the others read-only and
		/// PostChangedFields skips them when writing back.
		/// </summary>
		private const int AdFldUpdatableMask = 0x0C;
		private const int AdFldFixed = 0x10;
		private const int AdFldRowID = 0x100;
		private const uint AdNumeric = 131;
		/// <summary>
		/// Variant type tags compared with the VT of values read from field slots; GetFieldData
		/// treats a slot whose tag reads as zero as not yet fetched and turns a fetched VtEmpty
		/// into the null variant.
		/// </summary>
		private const short VtEmpty = 0;
		private const short VtNull = 1;
		private const short VtR8 = 5;
		private const short VtCy = 6;
		private const short VtUI1 = 17;
		private const ushort DbTypeWStr = 130;
		private const uint DbAccessorRowData = 2;
		/// <summary>
		/// Flag stored in the header of buffers that carry no usable bookmark: deleted rows,
		/// cursors without bookmark support, and SetBookmarkData called with a zero pointer.
		/// </summary>
		private const TBookmarkFlag BookmarkFlagNone = (TBookmarkFlag)4;

		/// <summary>
		/// The recordset behind the Recordset property. It is null while closed, is set by
		/// CreateRecordset, by walking NextRecordset in OpenCursor, by SetRecordset or by Clone,
		/// and is released again in InternalClose.
		/// </summary>
		internal _Recordset mainRecordset;
		/// <summary>
		/// Read-only clone used by FindRecord while Filtered is off, so that Filter can be applied
		/// to the clone for searching without changing the rows the dataset shows.
		/// </summary>
		internal _Recordset filterRecordset;
		/// <summary>
		/// Read-only clone used by LocateRecord; it keeps its Sort between calls so repeated
		/// lookups on the same keys reuse it, and DestroyLookupCursor drops it.
		/// </summary>
		internal _Recordset lookupRecordset;
		/// <summary>
		/// Clone that exists only during a pessimistic edit to hold the row lock; ReleaseLock
		/// cancels its pending change and drops it.
		/// </summary>
		internal _Recordset lockRecordset;
		/// <summary>
		/// OLE DB interfaces taken from the recordset by InitOleDBAccess(true) and dropped by
		/// InitOleDBAccess(false).
		/// </summary>
		internal IRowset rowset;
		internal IAccessor accessor;
		internal IRowsetFind rowsetFind;
		/// <summary>
		/// Accessor handle created by SetAccessorInfo; zero means there is nothing for
		/// InitOleDBAccess to release.
		/// </summary>
		internal uint accessorHandle;
		/// <summary>
		/// Total byte size of all bindings laid out by InitBinding, that is the final value of the
		/// running offset in SetAccessorInfo.
		/// </summary>
		internal int bindingSize;
		/// <summary>
		/// Connection-point cookie returned by Advise; InternalClose unadvises only when it is
		/// positive and resets it to zero.
		/// </summary>
		internal int adviseCookie;
		internal TADOCommand adoCommand;
		/// <summary>
		/// Record buffer returned by GetActiveRecBuf while State is dsFilter; GetRecord and
		/// LocateRecord point it at the buffer being tested before switching to that state.
		/// </summary>
		internal IntPtr filterBuffer;
		/// <summary>
		/// Size of every record buffer: one OleVariantRecord header plus one TOleVarData slot per
		/// field, computed in InternalOpen and used by AllocRecordBuffer and GetRecordSize.
		/// </summary>
		internal int recordBufferSize;
		/// <summary>
		/// Settings below are cached while no recordset exists and are copied into the next one by
		/// CreateRecordset; the Read methods refresh the cache from a live recordset so the value
		/// survives Close.
		/// </summary>
		internal int cacheSizeValue;
		/// <summary>
		/// Filter text last built by SetDetailFilter; a rebuild that produces the same text is not
		/// applied again, and InternalClose clears it so the first detail filter after reopening is
		/// always applied.
		/// </summary>
		internal string lastDetailFilter;
		/// <summary>
		/// Field list behind IndexFieldNames, as last set or derived; PrepareCursor turns it into a
		/// Sort when the cursor opens.
		/// </summary>
		internal string indexFieldList;
		internal int maxRecordsValue;
		/// <summary>
		/// Fields written since the current insert or edit began; DoOnNewRecord and InternalEdit
		/// clear it, SetFieldData adds each field once and PostChangedFields writes only these
		/// back.
		/// </summary>
		internal TList changedFields;
		internal int fieldCountCache;
		/// <summary>
		/// Non-owning list (TObjectList(false)) of the fields of the current index or sort,
		/// refilled by RebuildIndexFields and exposed through the IndexFields indexer.
		/// </summary>
		internal TObjectList indexFields;
		internal TIndexDefs indexDefsValue;
		/// <summary>
		/// Created on the first PSGetParams call and reused afterwards, being refilled from
		/// Parameters each time.
		/// </summary>
		internal TParams paramsCache;
		internal string indexNameValue;
		internal string designerDataValue;
		internal TMasterDataLink masterLink;
		internal TFilterGroup filterGroupValue;
		internal TCursorLocation cursorLocationValue;
		internal TCursorType cursorTypeValue;
		internal TADOLockType lockTypeValue;
		internal TMarshalOption marshalOptionValue;
		internal TCommandType commandTypeValue;
		/// <summary>
		/// When assigned and active, an empty or inserting linked dataset makes InternalGetRecord
		/// report EOF, and UpdateRecordSetPosition realigns the linked dataset before this one.
		/// </summary>
		internal TCustomADODataSet linkedDataSet;
		internal IntPtr blockReadHandle;
		/// <summary>
		/// Set by DefChanged and reported by StoreDefs and stored_FieldDefs, so field definitions
		/// are streamed only after they changed.
		/// </summary>
		internal bool defsChanged;
		internal bool enableBcdValue;
		/// <summary>
		/// Set when SetConnection runs while the dataset is active; InternalRequery refuses to run
		/// until PrepareOpenArguments clears it on the next open.
		/// </summary>
		internal bool connectionChanged;
		/// <summary>
		/// Single-slot event handlers: the add accessors below replace the slot rather than combine
		/// delegates. EnableEvents advises the connection point only if at least one of these first
		/// eleven is assigned.
		/// </summary>
		internal TWillChangeFieldEvent willChangeFieldHandler;
		internal TFieldChangeCompleteEvent fieldChangeCompleteHandler;
		internal TWillChangeRecordEvent willChangeRecordHandler;
		internal TRecordChangeCompleteEvent recordChangeCompleteHandler;
		internal TRecordsetReasonEvent willChangeRecordsetHandler;
		internal TRecordsetErrorEvent recordsetChangeCompleteHandler;
		internal TRecordsetReasonEvent willMoveHandler;
		internal TRecordsetErrorEvent moveCompleteHandler;
		internal TEndOfRecordsetEvent endOfRecordsetHandler;
		internal TRecordsetEvent fetchCompleteHandler;
		internal TFetchProgressEvent fetchProgressHandler;
		/// <summary>
		/// Invoked by CreateRecordset after the new recordset has been configured and before
		/// Recordset.Open runs.
		/// </summary>
		internal TRecordsetCreate recordsetCreateHandler;

		/// <summary>
		/// The owned command, index definitions, change list and index field list are created
		/// before any default is set, because the CommandType setter uses Command and, through
		/// NotifyPropertyChange and DataEvent, IndexDefs.
		/// </summary>
		public TCustomADODataSet( System.ComponentModel.Component AOwner)
			 : base ( AOwner)
		{
			adoCommand = new TADOCommand(this);
			adoCommand.ComponentRef = this;
			indexDefsValue = new TIndexDefs(this);
			changedFields = new TList();
			indexFields = new TObjectList(false);
			// Defaults that the Read methods report until a recordset exists to give its own
			// values.
			cursorTypeValue = TCursorType.ctKeyset;
			lockTypeValue = TADOLockType.ltOptimistic;
			cursorLocationValue = TCursorLocation.clUseClient;
			cacheSizeValue = 1;
			CommandType = TCommandType.cmdText;
			NestedDataSetClass = TADODataSet.ka.bkj;
			masterLink = new TMasterDataLink(this);
			// The master link's change and disable notifications drive either the detail filter or
			// the parameter refresh, depending on whether Parameters is empty.
			MasterDataLink.OnMasterChange += MasterChanged;
			MasterDataLink.OnMasterDisable += MasterDisabled;
			EnableBCD = true;
		}

		/// <summary>
		/// Runs the class constructor of Units.ADODB before any instance is used, so its static
		/// members, which this class indexes in nearly every conversion, are initialized.
		/// </summary>
		static TCustomADODataSet()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Units.ADODB).TypeHandle);
		}

		/// <summary>
		/// A live recordset is the source of truth; its value is copied into cacheSizeValue so the
		/// same value is applied again after reopening.
		/// </summary>
		internal int ReadCacheSize()
		{
			if ( Recordset != null)
			{
				cacheSizeValue = Recordset.CacheSize;
			}

			return cacheSizeValue;
		}

		internal int ReadCommandTimeout()
		{
			return Command.CommandTimeout;
		}

		/// <summary>
		/// cmdFile and cmdTableDirect exist only in commandTypeValue, because SetCommandType gives
		/// the command cmdUnknown for them; every other type is read back from the command.
		/// </summary>
		internal TCommandType ReadCommandType()
		{
			if ( commandTypeValue == TCommandType.cmdFile || commandTypeValue == TCommandType.cmdTableDirect)
			{
				return commandTypeValue;
			}

			return Command.CommandType;
		}

		/// <summary>
		/// Returns null once the command is gone, as after Dispose has freed it.
		/// </summary>
		internal TADOConnection ReadConnection()
		{
			if ( Command != null)
			{
				return Command.Connection;
			}
			else
			{
				return null;
			}
		}

		internal string ReadConnectionString()
		{
			return Command.ConnectionString;
		}

		/// <summary>
		/// The recordset's raw location is mapped back through UCvFAlMGk with PcflS7gsg, the same
		/// indexable that CreateRecordset uses to write cursorLocationValue into a new recordset.
		/// </summary>
		internal TCursorLocation ReadCursorLocation()
		{
			if ( Recordset != null)
			{
				cursorLocationValue = (TCursorLocation)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.PcflS7gsg, Recordset.CursorLocation);
			}

			return cursorLocationValue;
		}

		/// <summary>
		/// Mapped back through FNbs9wyYA, which OpenCursor indexes by cursorTypeValue when opening.
		/// </summary>
		internal TCursorType ReadCursorType()
		{
			if ( Recordset != null)
			{
				cursorTypeValue = (TCursorType)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.FNbs9wyYA, Recordset.CursorType);
			}

			return cursorTypeValue;
		}

		internal TExecuteOptions ReadExecuteOptions()
		{
			return Command.ExecuteOptions;
		}

		/// <summary>
		/// Only an integer filter from 0 to 5 is read as a filter group; a text or bookmark-array
		/// filter gives fgUnassigned. While inactive or unfiltered the stored group is returned
		/// unchanged.
		/// </summary>
		internal TFilterGroup ReadFilterGroup()
		{
			object filter;

			if ( Active && Filtered)
			{
				filter = Recordset.Filter;

				if ( filter is int && (int)filter >= 0 && (int)filter <= 5)
				{
					filterGroupValue = (TFilterGroup)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.G6PRUxDfM, (uint)(int)filter);
				}
				else
				{
					filterGroupValue = TFilterGroup.fgUnassigned;
				}
			}

			return filterGroupValue;
		}

		/// <summary>
		/// No rebuild or range check happens here, so the list is only as current as the last
		/// RebuildIndexFields, which reading IndexFieldCount triggers.
		/// </summary>
		internal TField GetIndexField( int index)
		{
			return indexFields[index] as TField;
		}

		/// <summary>
		/// Rebuilds the list on every call, so each read of IndexFieldCount, including the
		/// per-iteration reads in DoOnNewRecord and SetDetailFilter, recomputes it.
		/// </summary>
		internal int CountIndexFields()
		{
			RebuildIndexFields();
			return indexFields.Count;
		}

		/// <summary>
		/// Recomputed only when active with no IndexName: an index reported by the recordset is
		/// looked up in IndexDefs for its fields, otherwise the list is taken from Sort by
		/// replacing one encoded separator with another, the reverse of what SetIndexFieldNames and
		/// PrepareCursor apply. In every other case the stored list is returned.
		/// </summary>
		internal string ReadIndexFieldNames()
		{
			if ( Active && Elrevia.Delphi.Units.System.bdb(indexNameValue, "") == 0)
			{
				if ( Supports( TCursorOptions.coIndex) && Elrevia.Delphi.Units.System.bdb(Recordset.Index, "") != 0)
				{
					IndexDefs.Update();
					indexFieldList = IndexDefs.Find(Recordset.Index).Fields;
				}
				else
				{
					indexFieldList = Units.SysUtils.StringReplace(Sort, TextHelpers.DecodeBase64Unicode("LAA="), TextHelpers.DecodeBase64Unicode("OwA="), TReplaceFlags.rfReplaceAll);
				}
			}

			return indexFieldList;
		}

		/// <summary>
		/// Adopts the index name the live recordset reports whenever bdb finds it differs from the
		/// stored one.
		/// </summary>
		internal string ReadIndexName()
		{
			if ( Active && Elrevia.Delphi.Units.System.bdb(indexNameValue, Recordset.Index) != 0)
			{
				indexNameValue = Recordset.Index;
			}

			return indexNameValue;
		}

		/// <summary>
		/// Mapped back through q8CUUfUFa, the indexable that OpenCursor and Clone use to pass lock
		/// types to ADO.
		/// </summary>
		internal TADOLockType ReadLockType()
		{
			if ( Recordset != null)
			{
				lockTypeValue = (TADOLockType)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.q8CUUfUFa, Recordset.LockType);
			}

			return lockTypeValue;
		}

		/// <summary>
		/// Mapped back through sfoxsO165, the same indexable SetMarshalOptions writes through.
		/// </summary>
		internal TMarshalOption ReadMarshalOptions()
		{
			if ( Recordset != null)
			{
				marshalOptionValue = (TMarshalOption)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.sfoxsO165, Recordset.MarshalOptions);
			}

			return marshalOptionValue;
		}

		internal string ReadMasterFields()
		{
			return MasterDataLink.FieldNames;
		}

		internal int ReadMaxRecords()
		{
			if ( Recordset != null)
			{
				maxRecordsValue = Recordset.MaxRecords;
			}

			return maxRecordsValue;
		}

		internal bool ReadParamCheck()
		{
			return Command.ParamCheck;
		}

		internal TParameters ReadParameters()
		{
			return Command.Parameters;
		}

		internal bool ReadPrepared()
		{
			// Prepared is a WordBool on the command, so any non-zero value reads as true.
			return (short)Command.Prepared != 0;
		}

		internal Properties ReadProperties()
		{
			if ( Recordset != null)
			{
				return Recordset.Properties;
			}
			else
			{
				return null;
			}
		}

		/// <summary>
		/// With no recordset the empty state set is returned, which IsCursorOpen and InternalClose
		/// read as not open.
		/// </summary>
		internal TObjectStates ReadRecordsetState()
		{
			if ( Recordset != null)
			{
				return Units.ADODB.ZBW20hsWu(Recordset.State);
			}
			else
			{
				return default(TObjectStates);
			}
		}

		/// <summary>
		/// Reads the status int at offset 17 of the current buffer, the same int DoOnNewRecord sets
		/// to AdRecNew and GetFieldData tests for AdRecDeleted; during calculated-field evaluation
		/// CalcBuffer is read instead of the active buffer.
		/// </summary>
		internal TRecordStatusSet ReadRecordStatus()
		{
			TRecordStatusSet result = default(TRecordStatusSet);
			int status;

			CheckActive();

			if ( State == TDataSetState.dsCalcFields)
			{
				status = Marshal.ReadInt32(CalcBuffer, 17);
			}
			else
			{
				status = Marshal.ReadInt32(ActiveBuffer(), 17);
			}

			for (TRecordStatus item = TRecordStatus.rsOK; item <= TRecordStatus.rsDBDeleted; item++)
			{
				// Each TRecordStatus item whose chl mask shares a bit with the raw status sets the
				// bit at the item's ordinal; for example an overlapping item 2 sets bit value 4.
				// The under-32 check keeps the shift inside the uint.
				if (((int)Units.ADODB.chl[(int)item] & status) != 0 && (byte)item < 32)
				{
					result = (TRecordStatusSet)((uint)result | (1u << (int)item));
				}
			}

			return result;
		}

		internal string ReadSort()
		{
			if ( Recordset != null)
			{
				return Recordset.Sort;
			}
			else
			{
				return "";
			}
		}

		/// <summary>
		/// Skipped while the component is being read from a stream, so loading properties does not
		/// raise dePropertyChange, which DataEvent uses to mark IndexDefs stale.
		/// </summary>
		internal void NotifyPropertyChange()
		{
			if ( (TComponentHelper.get_ComponentState(this) & TComponentState.csReading) == 0)
			{
				DataEvent( TDataEvent.dePropertyChange, null);
			}
		}

		internal void ReadDesignerData( TReader reader)
		{
			designerDataValue = reader.ReadString();
		}

		/// <summary>
		/// With an active named index the field list comes from that IndexDefs entry, or is empty
		/// when the name is not found. Otherwise it is derived from Sort by replacing one encoded
		/// separator and removing four encoded tokens. GetFieldList then resolves the names against
		/// this dataset's fields.
		/// </summary>
		internal void RebuildIndexFields()
		{
			TIndexDef indexDef;
			string fieldList;

			if ( Active && Elrevia.Delphi.Units.System.bdb(IndexName, "") != 0)
			{
				IndexDefs.Update();
				indexDef = IndexDefs.Find(IndexName);

				if ( indexDef != null)
				{
					fieldList = indexDef.Fields;
				}
				else
				{
					fieldList = "";
				}
			}
			else
			{
				fieldList = Units.SysUtils.StringReplace(Sort, TextHelpers.DecodeBase64Unicode("LAA="), TextHelpers.DecodeBase64Unicode("OwA="), TReplaceFlags.rfReplaceAll);
				fieldList = Units.SysUtils.StringReplace(fieldList, TextHelpers.DecodeBase64Unicode("IABEAEUAUwBDAA=="), "", TReplaceFlags.rfReplaceAll);
				fieldList = Units.SysUtils.StringReplace(fieldList, TextHelpers.DecodeBase64Unicode("IABBAFMAQwA="), "", TReplaceFlags.rfReplaceAll);
				fieldList = Units.SysUtils.StringReplace(fieldList, TextHelpers.DecodeBase64Unicode("WwA="), "", TReplaceFlags.rfReplaceAll);
				fieldList = Units.SysUtils.StringReplace(fieldList, TextHelpers.DecodeBase64Unicode("XQA="), "", TReplaceFlags.rfReplaceAll);
			}

			// Cleared first because GetFieldList appends to the list it is given.
			indexFields.Clear();
			GetFieldList(indexFields, fieldList);
		}

		/// <summary>
		/// Stored even while closed so CreateRecordset applies it to the next recordset; a live
		/// recordset is updated at once.
		/// </summary>
		internal void SetCacheSize( int value)
		{
			cacheSizeValue = value;

			if ( Recordset != null)
			{
				Recordset.CacheSize = cacheSizeValue;
			}
		}

		internal void SetCommandTimeout( int value)
		{
			Command.CommandTimeout = value;
		}

		/// <summary>
		/// Allowed only while inactive. cmdFile and cmdTableDirect are not given to the command,
		/// which receives cmdUnknown instead, and ReadCommandType then answers from
		/// commandTypeValue.
		/// </summary>
		internal void SetCommandType( TCommandType value)
		{
			if ( CommandType != value)
			{
				CheckInactive();
				commandTypeValue = value;

				if ( value != TCommandType.cmdFile && value != TCommandType.cmdTableDirect)
				{
					Command.CommandType = value;
				}
				else
				{
					Command.CommandType = TCommandType.cmdUnknown;
				}

				NotifyPropertyChange();
			}
		}

		/// <summary>
		/// A connection string and a Connection component are not kept together: setting a
		/// different string detaches the component before the string reaches the command.
		/// </summary>
		internal void SetConnectionString( string value)
		{
			if ( Elrevia.Delphi.Units.System.bdb(ConnectionString, value) != 0)
			{
				CheckInactive();
				Connection = null;
				Command.ConnectionString = value;
			}
		}

		/// <summary>
		/// Only the cached value changes here; CreateRecordset copies it into the next recordset
		/// before Open.
		/// </summary>
		internal void SetCursorLocation( TCursorLocation value)
		{
			if ( CursorLocation != value)
			{
				CheckInactive();
				cursorLocationValue = value;
				NotifyPropertyChange();
			}
		}

		/// <summary>
		/// Applied at the next OpenCursor, which passes FNbs9wyYA indexed by this value to
		/// Recordset.Open.
		/// </summary>
		internal void SetCursorType( TCursorType value)
		{
			if ( CursorType != value)
			{
				CheckInactive();
				cursorTypeValue = value;
				NotifyPropertyChange();
			}
		}

		internal void SetExecuteOptions( TExecuteOptions value)
		{
			Command.ExecuteOptions = value;
		}

		/// <summary>
		/// The text filter is cleared through base.SetFilterText, bypassing this class's override
		/// and its detail-link check. The group is applied at once only when Filtered is on and the
		/// group is not fgUnassigned; otherwise it is only stored and SetFiltered applies it later.
		/// </summary>
		internal void SetFilterGroup( TFilterGroup value)
		{
			CheckBrowseMode();
			base.SetFilterText("");
			filterGroupValue = value;

			if ( filterGroupValue != TFilterGroup.fgUnassigned && Filtered)
			{
				Recordset.Filter = (int)Units.ADODB.G6PRUxDfM[(int)(byte)filterGroupValue];
				First();
			}
		}

		internal void SetIndexField( int index, TField value)
		{
			GetIndexField(index).Assign(value);
		}

		/// <summary>
		/// With an index-capable cursor the IndexDef that matches the fields becomes the recordset
		/// index; otherwise the list becomes Sort with the encoded separators swapped. In both
		/// cases indexNameValue is cleared, since IndexName and IndexFieldNames exclude each other.
		/// </summary>
		internal void SetIndexFieldNames( string value)
		{
			if ( Elrevia.Delphi.Units.System.bdb(IndexFieldNames, value) != 0)
			{
				if ( Active)
				{
					if ( Supports( TCursorOptions.coIndex))
					{
						IndexDefs.Update();
						Recordset.Index = IndexDefs.FindIndexForFields(value).Name;
						First();
					}
					else
					{
						Sort = Units.SysUtils.StringReplace(value, TextHelpers.DecodeBase64Unicode("OwA="), TextHelpers.DecodeBase64Unicode("LAA="), TReplaceFlags.rfReplaceAll);
					}
				}

				indexFieldList = value;
				indexNameValue = "";
			}
		}

		/// <summary>
		/// While active, the text filter is cleared before the recordset index is switched, and
		/// Resync then refetches the buffers. In every case IndexFieldNames is cleared and the
		/// index field list rebuilt from the new name.
		/// </summary>
		internal void SetIndexName( string value)
		{
			if ( Active)
			{
				Filter = "";
				Recordset.Index = value;
				Resync(default(TResyncMode));
			}

			indexNameValue = value;
			indexFieldList = "";
			RebuildIndexFields();
		}

		/// <summary>
		/// Allowed only while inactive; the value reaches ADO at the next OpenCursor through
		/// q8CUUfUFa.
		/// </summary>
		internal void SetLockType( TADOLockType value)
		{
			if ( LockType != value)
			{
				CheckInactive();
				lockTypeValue = value;
			}
		}

		/// <summary>
		/// Unlike the other cursor settings, this one is passed to a live recordset immediately and
		/// no inactive check is made.
		/// </summary>
		internal void SetMarshalOptions( TMarshalOption value)
		{
			if ( Recordset != null)
			{
				Recordset.MarshalOptions = Units.ADODB.sfoxsO165[(int)(byte)value];
			}

			marshalOptionValue = value;
		}

		/// <summary>
		/// A non-empty master field list is refused while a Filter is set, because without
		/// parameters the detail link works by replacing Recordset.Filter through SetDetailFilter.
		/// </summary>
		internal void SetMasterFields( string value)
		{
			if ( Elrevia.Delphi.Units.System.bdb(value, "") != 0 && Elrevia.Delphi.Units.System.bdb(Filter, "") != 0)
			{
				Units.Db.DatabaseError(Units.ADOConst.SNoDetailFilter, this);
			}

			MasterDataLink.FieldNames = value;
		}

		internal void SetMaxRecords( int value)
		{
			if ( MaxRecords != value)
			{
				CheckInactive();
				maxRecordsValue = value;
			}
		}

		internal void SetParamCheck( bool value)
		{
			Command.ParamCheck = value;
		}

		internal void SetParameters( TParameters value)
		{
			Command.Parameters.Assign( value);
		}

		/// <summary>
		/// Closes first, then adopts an externally opened recordset. A recordset whose State lacks
		/// the open bit is rejected, and any failure while opening closes the dataset again before
		/// the exception continues. Assigning null only closes.
		/// </summary>
		internal void SetRecordset( _Recordset value)
		{
			Close();

			if ( value != null)
			{
				try
				{
					if ((value.State & AdStateOpen) == 0)
					{
						Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Units.ADOConst), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AQQBEAE8AQwBvAG4AcwB0ADoAUwBSAGUAYwBvAHIAZABzAGUAdABOAG8AdABPAHAAZQBuAA==")), this);
					}

					mainRecordset = value;
					Open();
				}
				catch (Exception)
				{
					Close();
					throw;
				}
			}
		}

		/// <summary>
		/// Passes -1 for true and 0 for false as the WordBool the command expects.
		/// </summary>
		internal void SetPrepared( bool value)
		{
			Command.Prepared = (Elrevia.Delphi.WordBool)(short)(value ? -1 : 0);
		}

		/// <summary>
		/// UpdateCursorPos puts the recordset on the current record before Sort changes, and Resync
		/// afterwards refetches the buffers in the new order.
		/// </summary>
		internal void SetSort( string value)
		{
			CheckActive();
			UpdateCursorPos();
			InternalSetSort(value);
			Resync(default(TResyncMode));
		}

		internal void WriteDesignerData( TWriter writer)
		{
			writer.WriteString(designerDataValue);
		}

		/// <summary>
		/// Commits or rolls back on the command's active connection and always clears connection
		/// flag 5, which PSStartTransaction raised. Without an active connection nothing is done
		/// and the flag keeps its value.
		/// </summary>
		protected internal override void PSEndTransaction( bool Commit)
		{
			_Connection connection = Command.CommandObject.get_ActiveConnection();

			if ( connection != null)
			{
				try
				{
					if ( Commit)
					{
						connection.CommitTrans();
					}
					else
					{
						connection.RollbackTrans();
					}
				}
				finally
				{
					SetConnectionFlag( 5, false);
				}
			}
		}

		protected internal override void PSExecute()
		{
			Command.Execute();
		}

		/// <summary>
		/// Runs SQL on a temporary command that shares the active connection, with flag 5 raised
		/// for the duration and restored to its earlier value in the outer finally. A non-null
		/// ResultSet on entry asks for rows: it is replaced by a new TADODataSet wrapping the
		/// returned recordset and 0 is returned. Otherwise the statement runs with
		/// eoExecuteNoRecords and the affected row count is returned.
		/// </summary>
		protected internal override int PSExecuteStatement( string ASQL, TParams AParams, ref object ResultSet)
		{
			TADOCommand command;
			int rowsAffected = 0;
			bool oldFlag = SetConnectionFlag( 5, true);

			try
			{
				command = new TADOCommand(this);

				try
				{
					command.CommandObject._set_ActiveConnection(Command.CommandObject.get_ActiveConnection());
					// ParamCheck is off so assigning CommandText does not build parameters from
					// the text; they are set up from AParams below.
					command.ParamCheck = false;
					command.CommandText = ASQL;

					try
					{
						// When the provider can describe the parameters and their count matches
						// AParams, values are copied position by position, keeping the provider's
						// parameter objects but taking the caller's data types where they differ.
						// A count mismatch, a failed Refresh or any exception falls back to a
						// plain Assign.
						if ( command.Parameters.Refresh() && command.Parameters.Count == AParams.Count)
						{
							for (int i = 0; i < AParams.Count; i++)
							{
								if ( command.Parameters.get_Items(i).DataType != AParams[i].DataType)
								{
									command.Parameters.get_Items(i).DataType = AParams[i].DataType;
								}

								command.Parameters.get_Items(i).Value = AParams[i].Value;
							}
						}
						else
						{
							command.Parameters.Assign( AParams);
						}
					}
					catch (Exception)
					{
						command.Parameters.Assign( AParams);
					}

					if ( ResultSet != null)
					{
						_Recordset recordset = command.Execute();
						ResultSet = new TADODataSet(null);
						(ResultSet as TADODataSet).Recordset = recordset;
					}
					else
					{
						command.ExecuteOptions = TExecuteOptions.eoExecuteNoRecords;
						command.Execute( ref rowsAffected, ref Units.ADODB.EmptyParam);
					}
				}
				finally
				{
					// The temporary command is freed even when execution fails; a returned
					// recordset stays alive inside ResultSet.
					command.Free();
				}
			}
			finally
			{
				SetConnectionFlag( 5, oldFlag);
			}

			return rowsAffected;
		}

		protected internal override void PSGetAttributes( TList List)
		{
			base.PSGetAttributes(List);
		}

		/// <summary>
		/// Candidates are tried in this order: IndexName, then an index matching IndexFieldNames,
		/// then the first primary index, then the first unique one. GetFieldList(null, ...) only
		/// checks that every field of the candidate exists, and a failure discards it. The result
		/// is a detached copy for the caller, or null when nothing fits.
		/// </summary>
		protected internal override TIndexDef PSGetDefaultOrder()
		{
			TIndexDef indexDef = null;
			TIndexDef result;

			IndexDefs.Update();

			try
			{
				if ( Elrevia.Delphi.Units.System.bdb(IndexName, "") != 0)
				{
					indexDef = IndexDefs.Find(IndexName);
				}
				else if ( Elrevia.Delphi.Units.System.bdb(IndexFieldNames, "") != 0)
				{
					indexDef = IndexDefs.GetIndexForFields(IndexFieldNames, false);
				}

				if ( indexDef != null)
				{
					GetFieldList(null, indexDef.Fields);
				}
			}
			catch (Exception)
			{
				indexDef = null;
			}

			if ( indexDef == null)
			{
				indexDef = GetIndexForOption(this, TIndexOption.ixPrimary);
			}

			if ( indexDef == null)
			{
				indexDef = GetIndexForOption(this, TIndexOption.ixUnique);
			}

			if ( indexDef != null)
			{
				result = new TIndexDef((TCollection)null);
				result.Assign((MarshalByRefObject)indexDef);
			}
			else
			{
				result = null;
			}

			return result;
		}

		/// <summary>
		/// When the base class reports no key fields, the first unique index whose fields all exist
		/// in this dataset supplies them; with no fields created yet (FieldCount 0) the first
		/// unique index is taken without checking. No match gives an empty string.
		/// </summary>
		protected internal override string PSGetKeyFields()
		{
			bool found;
			string result = base.PSGetKeyFields();

			if ( Elrevia.Delphi.Units.System.bdb(result, "") == 0)
			{
				found = false;
				IndexDefs.Update();

				for (int i = 0; i < IndexDefs.Count; i++)
				{
					if ( (IndexDefs[i].Options & TIndexOptions.ixUnique) != 0)
					{
						result = IndexDefs[i].Fields;
						found = FieldCount == 0;

						if (! found)
						{
							int position = 1;

							// The loop relies on OhfGh9Dtd moving position past each name it
							// returns, and stops at the first name FindField cannot resolve.
							while (position <= (result == null ? 0 : result.Length))
							{
								found = FindField(Units.ADODB.OhfGh9Dtd(result, ref position)) != null;

								if (! found)
								{
									break;
								}
							}
						}

						if ( found)
						{
							break;
						}
					}
				}

				if (! found)
				{
					result = "";
				}
			}

			return result;
		}

		/// <summary>
		/// Returns the same TParams object on every call, refilled from Parameters, so a value held
		/// by a caller is overwritten by the next call.
		/// </summary>
		protected internal override TParams PSGetParams()
		{
			if ( paramsCache == null)
			{
				paramsCache = new TParams((MarshalByRefObject)this);
			}

			paramsCache.Assign(this.Parameters);
			return paramsCache;
		}

		protected internal override string PSGetQuoteChar()
		{
			return "";
		}

		/// <summary>
		/// Text and unknown commands have the table name parsed from the SQL, table commands use
		/// the text itself, and every other type gives an empty string.
		/// </summary>
		protected internal override string PSGetTableName()
		{
			switch ( CommandType)
			{
				case TCommandType.cmdUnknown:
				case TCommandType.cmdText:
					return Units.DBCommon.GetTableNameFromSQL(CommandText);

				case TCommandType.cmdTable:
				case TCommandType.cmdTableDirect:
					return CommandText;

				default:
					return "";
			}
		}

		protected internal override TIndexDefs PSGetIndexDefs([DefaultParameterValue(TIndexOptions.ixPrimary | TIndexOptions.ixUnique | TIndexOptions.ixDescending | TIndexOptions.ixCaseInsensitive | TIndexOptions.ixExpression | TIndexOptions.ixNonMaintained)] TIndexOptions IndexTypes)
		{
			return GetIndexDefs(IndexDefs, IndexTypes);
		}

		/// <summary>
		/// OLE errors become an EUpdateError carrying the OLE error code and, as the previous code,
		/// the error code of Prev or 0 when there is none; other exceptions go to the base class.
		/// </summary>
		protected internal override EUpdateError PSGetUpdateException( Exception E, EUpdateError Prev)
		{
			int previousError;

			if ((object)E is EOleException)
			{
				if ( Prev != null)
				{
					previousError = Prev.ErrorCode;
				}
				else
				{
					previousError = 0;
				}

				return new EUpdateError(E.Message, "", ((object)E as EOleException).ErrorCode, previousError, E);
			}
			else
			{
				return base.PSGetUpdateException(E, Prev);
			}
		}

		/// <summary>
		/// When there is no Connection or it reports no transaction, the current COM+ object
		/// context is asked instead.
		/// </summary>
		protected internal override bool PSInTransaction()
		{
			bool result;

			if ( Connection != null)
			{
				result = Connection.InTransaction;
			}
			else
			{
				result = false;
			}

			if (! result)
			{
				result = InObjectContextTransaction();
			}

			return result;
		}

		protected internal override bool PSIsSQLBased()
		{
			return true;
		}

		protected internal override bool PSIsSQLSupported()
		{
			return true;
		}

		protected internal override void PSReset()
		{
			base.PSReset();
		}

		/// <summary>
		/// Table commands cannot take parameters, so ApplyTableParams turns them into a filter on
		/// the opened table; other commands copy the values and close so the next open runs with
		/// them. PSReset runs even when there are no parameters.
		/// </summary>
		protected internal override void PSSetParams( TParams AParams)
		{
			ParamHolder holder = default(ParamHolder);

			holder.Params = AParams;

			if ( holder.Params.Count > 0)
			{
				switch ( CommandType)
				{
					case TCommandType.cmdTable:
					case TCommandType.cmdTableDirect:
						ApplyTableParams(ref holder, this);
						break;

					default:
						this.Parameters.Assign(holder.Params);
						Close();
						break;
				}
			}

			PSReset();
		}

		/// <summary>
		/// An empty text is ignored and the current command text is kept.
		/// </summary>
		protected internal override void PSSetCommandText( string CommandText)
		{
			if ( Elrevia.Delphi.Units.System.bdb(CommandText, "") != 0)
			{
				this.CommandText = CommandText;
			}
		}

		/// <summary>
		/// Flag 5 is raised before BeginTrans and lowered again if BeginTrans fails, so a failed
		/// start does not leave the flag set.
		/// </summary>
		protected internal override void PSStartTransaction()
		{
			SetConnectionFlag( 5, true);

			try
			{
				Command.CommandObject.get_ActiveConnection().BeginTrans();
			}
			catch (Exception)
			{
				SetConnectionFlag( 5, false);
				throw;
			}
		}

		/// <summary>
		/// Returns false for every update kind, so this dataset applies none of the updates itself.
		/// </summary>
		protected internal override bool PSUpdateRecord( TUpdateKind UpdateKind, TDataSet Delta)
		{
			return false;
		}

		protected internal override string PSGetCommandText()
		{
			return CommandText;
		}

		/// <summary>
		/// Switches on adoCommand.CommandType, not on the CommandType property that ReadCommandType
		/// resolves from commandTypeValue.
		/// </summary>
		protected internal override TPSCommandType PSGetCommandType()
		{
			switch ( adoCommand.CommandType)
			{
				case TCommandType.cmdText:
					return TPSCommandType.ctQuery;

				case TCommandType.cmdTable:
				case TCommandType.cmdFile:
				case TCommandType.cmdTableDirect:
					return TPSCommandType.ctTable;

				case TCommandType.cmdStoredProc:
					return TPSCommandType.ctStoredProc;

				default:
					return TPSCommandType.ctUnknown;
			}
		}

		/// <summary>
		/// If the recordset rejects the filter, CursorPosChanged makes the next buffer access
		/// realign the cursor before the exception continues.
		/// </summary>
		protected internal void ActivateTextFilter( string FilterText)
		{
			try
			{
				Recordset.Filter = FilterText;
			}
			catch (Exception)
			{
				CursorPosChanged();
				throw;
			}
		}

		/// <summary>
		/// Every buffer is recordBufferSize bytes and passed through InitializeBuffer with 0, so it
		/// starts out with no bookmark and with no field value fetched.
		/// </summary>
		protected internal override IntPtr AllocRecordBuffer()
		{
			IntPtr result = Units.ADODB.PcIKJBuXp.AllocHGlobal(recordBufferSize);
			Units.DBCommon.InitializeBuffer(result, recordBufferSize, 0);
			return result;
		}

		/// <summary>
		/// During an asynchronous open OpenCursor leaves State at dsOpening; this pumps application
		/// messages until that state ends and only then runs the normal check.
		/// </summary>
		protected internal override void CheckActive()
		{
			while (State == TDataSetState.dsOpening)
			{
				Units.Db.DBApplication.ProcessMessages();
			}

			base.CheckActive();
		}

		/// <summary>
		/// Accepts a persistent field over a related def type: either string kind over either
		/// string kind, a float, currency or BCD field over any def type from ftFloat to ftBCD in
		/// enum order, and a variant field over anything. A ftCurrency field over a ftFloat def
		/// passes; every other pair goes to the base class check.
		/// </summary>
		protected internal override void CheckFieldCompatibility( TField Field, TFieldDef FieldDef)
		{
			bool compatible;

			switch ( Field.DataType)
			{
				case TFieldType.ftString:
				case TFieldType.ftWideString:
					compatible = FieldDef.DataType == TFieldType.ftString || FieldDef.DataType == TFieldType.ftWideString;
					break;

				case TFieldType.ftFloat:
				case TFieldType.ftCurrency:
				case TFieldType.ftBCD:
					compatible = FieldDef.DataType >= TFieldType.ftFloat && FieldDef.DataType <= TFieldType.ftBCD;
					break;

				case TFieldType.ftVariant:
					compatible = true;
					break;

				default:
					compatible = false;
					break;
			}

			if (! compatible)
			{
				base.CheckFieldCompatibility(Field, FieldDef);
			}
		}

		/// <summary>
		/// Resets the slots of calculated and lookup fields to the null variant. Slot i starts at
		/// the buffer address plus sizeof(OleVariantRecord) plus i * sizeof(TOleVarData), so with
		/// header size H and slot size S the field with index 3 starts at H + 3S.
		/// </summary>
		protected internal override unsafe void ClearCalcFields( IntPtr Buffer)
		{
			if ( CalcFieldsSize > 0)
			{
				int fieldsStart = Buffer.ToInt32() + sizeof(OleVariantRecord);

				for (int i = 0; i < this.Fields.Count; i++)
				{
					TField field = this.Fields[i];

					if ( field.FieldKind == TFieldKind.fkCalculated || field.FieldKind == TFieldKind.fkLookup)
					{
						Marshal.StructureToPtr((object)Units.ADOInt.NullVariantData, new IntPtr(fieldsStart + field.Index * sizeof(TOleVarData)), false);
					}
				}
			}
		}

		/// <summary>
		/// A property change marks IndexDefs stale so the next Update rereads them. On a layout
		/// change while active, Reserved is cleared when df8QFvacx no longer matches it, which
		/// makes the next GetFieldData run RefreshReserved.
		/// </summary>
		protected internal override void DataEvent( TDataEvent Event, object Info)
		{
			if ( Event != TDataEvent.deLayoutChange)
			{
				if ( Event == TDataEvent.dePropertyChange)
				{
					IndexDefs.Updated = false;
				}
			}
			else if ( Active && Reserved != null && Units.ADODB.df8QFvacx(this) != (int)Reserved)
			{
				Reserved = null;
			}

			base.DataEvent(Event, Info);
		}

		protected internal void DeactivateFilters()
		{
			Recordset.Filter = "";
		}

		/// <summary>
		/// Only records that the field definitions changed, so StoreDefs reports true and they are
		/// streamed.
		/// </summary>
		protected internal override void DefChanged( object Sender)
		{
			defsChanged = true;
		}

		/// <summary>
		/// Adds the designer data as an extra streamed property under an encoded name, written only
		/// when DesignerDataStored finds it differs from the ancestor's value or, without an
		/// ancestor, is not empty.
		/// </summary>
		protected internal override void DefineProperties( TFiler Filer)
		{
			FilerHolder holder = default(FilerHolder);

			holder.Filer = Filer;

			base.DefineProperties(holder.Filer);
			holder.Filer.DefineProperty(TextHelpers.DecodeBase64Unicode("RABlAHMAaQBnAG4AZQByAEQAYQB0AGEA"), new TReaderProc(this.ReadDesignerData), new TWriterProc(WriteDesignerData), DesignerDataStored(this, ref holder));
		}

		/// <summary>
		/// Dropping both clones makes the next Locate, Lookup or FindRecord create fresh ones from
		/// the current recordset.
		/// </summary>
		protected internal virtual void DestroyLookupCursor()
		{
			lookupRecordset = null;
			filterRecordset = null;
		}

		/// <summary>
		/// Marks the buffer's status as new and empties changedFields. With an active master link,
		/// each master field value is copied into the matching detail field before the base call
		/// runs OnNewRecord: detail field i is index field i when the index has more than i fields,
		/// otherwise the field named like the master field; unmatched master fields are skipped.
		/// </summary>
		protected internal override void DoOnNewRecord()
		{
			Marshal.WriteInt32(ActiveBuffer(), 17, AdRecNew);
			changedFields.Clear();

			if ( MasterDataLink.Active && MasterDataLink.Fields.Count > 0)
			{
				int count = MasterDataLink.Fields.Count;

				for (int i = 0; i < count; i++)
				{
					TField field;

					if ( IndexFieldCount > i)
					{
						field = this[i];
					}
					else
					{
						field = FindField((MasterDataLink.Fields[i] as TField).FieldName);
					}

					if ( field != null)
					{
						field.Assign(MasterDataLink.Fields[i] as TField);
					}
				}
			}

			base.DoOnNewRecord();
		}

		/// <summary>
		/// The connection point is advised only when some handler is assigned, and a table-direct
		/// command on a server cursor raises an error instead. The cookie kept in adviseCookie lets
		/// InternalClose unadvise later.
		/// </summary>
		protected internal void EnableEvents()
		{
			if ( willChangeFieldHandler != null || fieldChangeCompleteHandler != null || willChangeRecordHandler != null || recordChangeCompleteHandler != null || willChangeRecordsetHandler != null || recordsetChangeCompleteHandler != null || willMoveHandler != null || moveCompleteHandler != null || endOfRecordsetHandler != null || fetchCompleteHandler != null || fetchProgressHandler != null)
			{
				if ( CommandType == TCommandType.cmdTableDirect && CursorLocation == TCursorLocation.clUseServer)
				{
					Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Units.ADOConst), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AQQBEAE8AQwBvAG4AcwB0ADoAUwBFAHYAZQBuAHQAcwBOAG8AdABTAHUAcABwAG8AcgB0AGUAZAA=")), null);
				}

				ConnectionPoint().Advise(this, out adviseCookie);
			}
		}

		/// <summary>
		/// Serves the find-first, next, prior and last searches. Unfiltered, the moves happen on
		/// filterRecordset, a read-only clone carrying Filter, and the main recordset is then moved
		/// to the clone's bookmark; filtered, the main recordset already shows the filter and is
		/// moved directly. Any exception leaves Found false and skips AfterScroll.
		/// </summary>
		protected internal override bool FindRecord( bool Restart, bool GoForward)
		{
			_Recordset cursor;
			bool result;

			CheckBrowseMode();
			SetFound(false);
			UpdateCursorPos();
			CursorPosChanged();
			DoBeforeScroll();

			if (! Filtered)
			{
				if ( Restart)
				{
					filterRecordset = null;
				}

				// On restart the old clone has just been dropped so the new one picks up the
				// current Filter; a continuing search first puts the clone on the main recordset's
				// current row.
				if ( filterRecordset == null)
				{
					filterRecordset = Recordset.Clone(AdLockReadOnly);
					filterRecordset.Filter = Filter;
				}
				else if (! Restart)
				{
					filterRecordset.Bookmark = Recordset.Bookmark;
				}

				cursor = filterRecordset;
			}
			else
			{
				cursor = Recordset;
			}

			try
			{
				if ( GoForward)
				{
					if ( Restart)
					{
						cursor.MoveFirst();
					}
					else
					{
						cursor.MoveNext();
					}
				}
				else if ( Restart)
				{
					cursor.MoveLast();
				}
				else
				{
					cursor.MovePrevious();
				}

				// Only the clone's position has to be copied back; when the main recordset was
				// moved directly it is already in place.
				if ((object)cursor != (object)Recordset)
				{
					Recordset.Bookmark = filterRecordset.Bookmark;
				}

				Resync(TResyncMode.rmExact | TResyncMode.rmCenter);
				SetFound(true);
			}
			catch (Exception)
			{
			}

			result = Found;

			if ( result)
			{
				DoAfterScroll();
			}

			return result;
		}

		/// <summary>
		/// The variants in the field slots are finalized before the memory is freed, so strings and
		/// arrays they own are released too; with no fields there are no slots to finalize.
		/// </summary>
		protected internal override unsafe void FreeRecordBuffer( ref IntPtr Buffer)
		{
			AdoBindings.AdoConnection.UCvFAlMGk(Buffer);

			if ( this.Fields.Count > 0)
			{
				Units.WinUtils.FinalizeNativeVariants(Buffer, sizeof(OleVariantRecord), this.Fields.Count);
			}

			Units.ADODB.PcIKJBuXp.FreeHGlobal(Buffer);
		}

		/// <summary>
		/// Picks the buffer that field access should use in the current state and returns false,
		/// with RecBuf zero, when there is none: an empty dataset, a bookmark-less recordset at
		/// EOF, or a state with no record buffer.
		/// </summary>
		protected internal bool GetActiveRecBuf( ref IntPtr RecBuf)
		{
			switch ( State)
			{
				case TDataSetState.dsBrowse:
				case TDataSetState.dsBlockRead:
					if ( IsEmpty() || BookmarkSize == 0 && (short)Recordset.EOF != 0)
					{
						RecBuf = IntPtr.Zero;
					}
					else
					{
						RecBuf = ActiveBuffer();
					}
					break;

				case TDataSetState.dsEdit:
				case TDataSetState.dsInsert:
				case TDataSetState.dsNewValue:
					RecBuf = ActiveBuffer();
					break;

				case TDataSetState.dsCalcFields:
				case TDataSetState.dsInternalCalc:
					RecBuf = CalcBuffer;
					break;

				case TDataSetState.dsFilter:
					RecBuf = filterBuffer;
					break;

				default:
					RecBuf = IntPtr.Zero;
					break;
			}

			return RecBuf != IntPtr.Zero;
		}

		/// <summary>
		/// Copies the first sizeof(TOleVarData) bytes of the buffer, where InternalGetRecord stores
		/// the bookmark variant and InternalSetToRecord reads it back.
		/// </summary>
		protected internal override unsafe void GetBookmarkData( IntPtr Buffer, ref IntPtr Data)
		{
			Units.DBCommon.CopyBuffer(Buffer, Data, (uint)sizeof(TOleVarData));
		}

		/// <summary>
		/// Byte 16 of the header holds the flag; SetBookmarkFlag and SetBookmarkData write the same
		/// byte.
		/// </summary>
		protected internal override TBookmarkFlag GetBookmarkFlag( IntPtr Buffer)
		{
			return (TBookmarkFlag)Marshal.ReadByte(Buffer, 16);
		}

		/// <summary>
		/// Asks ADO whether the cursor supports updates, so read-only cursors and lock types make
		/// the dataset read-only.
		/// </summary>
		protected internal override bool GetCanModify()
		{
			return (short)Recordset.Supports(AdUpdate) != 0;
		}

		protected internal string GetCommandText()
		{
			return Command.CommandText;
		}

		protected internal override TDataSource GetDataSource()
		{
			return MasterDataLink.DataSource;
		}

		/// <summary>
		/// Returns -1 when empty or inserting. Otherwise the position stored at offset 21 is read;
		/// -2 there means it was not captured at fetch time, so the recordset is moved to the
		/// record and AbsolutePosition is asked directly. For a record fetched while controls were
		/// disabled the first RecNo read therefore repositions the cursor.
		/// </summary>
		protected internal override int GetRecNo()
		{
			int result;
			IntPtr buffer;

			CheckActive();

			if ( IsEmpty() || State == TDataSetState.dsInsert)
			{
				result = -1;
			}
			else
			{
				if ( State == TDataSetState.dsCalcFields)
				{
					buffer = CalcBuffer;
				}
				else
				{
					buffer = ActiveBuffer();
				}

				result = Marshal.ReadInt32(buffer, 21);

				if ( result == -2)
				{
					InternalSetToRecord(buffer);
					CursorPosChanged();
					result = (int)Recordset.AbsolutePosition;
				}
			}

			return result;
		}

		/// <summary>
		/// Without bookmarks only one buffer can be served, so a BufferCount above 1 is an error.
		/// With OnFilterRecord assigned, records are fetched in dsFilter state and the handler
		/// judges each one; any exception is handled and reported as grError.
		/// </summary>
		protected internal override TGetResult GetRecord( IntPtr Buffer, TGetMode GetMode, bool DoCheck)
		{
			TGetResult result;

			if ( BookmarkSize == 0 && BufferCount > 1)
			{
				Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Units.ADOConst), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AQQBEAE8AQwBvAG4AcwB0ADoAUwBCAG8AbwBrAG0AYQByAGsAcwBSAGUAcQB1AGkAcgBlAGQA")), null);
			}

			if ( Filtered && get_OnFilterRecord() != null)
			{
				filterBuffer = Buffer;
				TDataSetState oldState = SetTempState( TDataSetState.dsFilter);

				try
				{
					bool accept = true;

					// In gmNext or gmPrior a rejected record is skipped by fetching again, while
					// in gmCurrent a rejection ends the loop with grError. For example, gmNext
					// over records 1, 2, 3 with 1 and 2 rejected fetches three times and returns
					// record 3 with grOK.
					do
					{
						result = InternalGetRecord(Buffer, GetMode, DoCheck);

						if ( result == TGetResult.grOK)
						{
							get_OnFilterRecord().Invoke((TDataSet)this, ref accept);

							if (! accept && GetMode == TGetMode.gmCurrent)
							{
								result = TGetResult.grError;
							}
						}
					} while (! accept && result == TGetResult.grOK);
				}
				catch (Exception)
				{
					Units.ADODB.KRKv8RS8v(this);
					result = TGetResult.grError;
				}

				// Reached after the catch as well, so an error does not leave the dataset in
				// dsFilter.
				RestoreState(oldState);
			}
			else
			{
				result = InternalGetRecord(Buffer, GetMode, DoCheck);
			}

			return result;
		}

		/// <summary>
		/// Passes ADO's RecordCount straight through, which is -1 when the provider cannot count
		/// the rows.
		/// </summary>
		protected internal override int GetRecordCount()
		{
			CheckActive();
			return Recordset.RecordCount;
		}

		protected internal override ushort GetRecordSize()
		{
			return (ushort)recordBufferSize;
		}

		/// <summary>
		/// Old and current values come straight from the ADO field's OriginalValue and
		/// UnderlyingValue after the cursor is aligned; FieldNo is 1-based while the ADO field
		/// collection is 0-based. When empty, or outside browse and edit states, the result is
		/// Null.
		/// </summary>
		[return: Variant]
		protected internal override object GetStateFieldValue( TDataSetState State, TField Field)
		{
			if ( IsEmpty() || (this.State != TDataSetState.dsBrowse && this.State != TDataSetState.dsEdit))
			{
				return Units.Variants.Null();
			}

			UpdateCursorPos();

			switch ( State)
			{
				case TDataSetState.dsOldValue:
					return OleVariantHelper.op_Implicit(Recordset.Fields[Field.FieldNo - 1].OriginalValue);

				case TDataSetState.dsCurValue:
					return OleVariantHelper.op_Implicit(Recordset.Fields[Field.FieldNo - 1].UnderlyingValue);

				default:
					return base.GetStateFieldValue(State, Field);
			}
		}

		/// <summary>
		/// Initializing takes the rowset, accessor and find interfaces from the open recordset and
		/// builds the accessor; finalizing releases a non-zero accessor handle and drops all three
		/// references.
		/// </summary>
		protected internal void InitOleDBAccess( bool Initializing)
		{
			if ( Initializing)
			{
				rowset = (IRowset)((ADORecordsetConstruction)(object)Recordset).Rowset;
				accessor = (IAccessor)(object)rowset;
				rowsetFind = (IRowsetFind)(object)rowset;
				SetAccessorInfo(this);
			}
			else
			{
				if ( accessor != null && accessorHandle != 0)
				{
					accessor.ReleaseAccessor(accessorHandle, IntPtr.Zero);
					accessorHandle = 0;
				}

				accessor = null;
				rowsetFind = null;
				rowset = null;
			}
		}

		/// <summary>
		/// Appending flags the buffer EOF; the record is then posted like any insert.
		/// </summary>
		protected internal override void InternalAddRecord( IntPtr Buffer, bool Append)
		{
			if ( Append)
			{
				SetBookmarkFlag(Buffer, TBookmarkFlag.bfEOF);
			}

			InternalPost();
		}

		/// <summary>
		/// Only the pessimistic lock clone needs undoing, since unposted values live in the
		/// dataset's own buffer.
		/// </summary>
		protected internal override void InternalCancel()
		{
			ReleaseLock();
		}

		/// <summary>
		/// Fields are unbound first, and default fields destroyed. The connection point is
		/// unadvised only while the recordset is still open and a cookie exists, which is why this
		/// happens before mainRecordset is released. Flag 1, raised by PrepareOpenArguments, is
		/// cleared last.
		/// </summary>
		protected internal override void InternalClose()
		{
			BindFields(false);

			if ( DefaultFields)
			{
				DestroyFields();
			}

			indexFields.Clear();
			DestroyLookupCursor();

			if ( (RecordsetState & TObjectStates.stOpen) != 0 && adviseCookie > 0)
			{
				ConnectionPoint().Unadvise(adviseCookie);
				adviseCookie = 0;
			}

			filterRecordset = null;
			mainRecordset = null;
			filterGroupValue = TFilterGroup.fgUnassigned;
			lastDetailFilter = "";
			SetConnectionFlag( 1, false);
		}

		/// <summary>
		/// Deletes only the current record through ZQ6fV5KMo; DeleteRecords uses the same call with
		/// a wider scope.
		/// </summary>
		protected internal override void InternalDelete()
		{
			Units.ADODB.ZQ6fV5KMo(this, TAffectRecords.arCurrent);
		}

		/// <summary>
		/// For pessimistic locking a clone is put on the current row and its first updatable field
		/// is given its own value, which starts an edit on that row through the clone and so takes
		/// the lock; PostChangedFields or InternalCancel end it through ReleaseLock.
		/// </summary>
		protected internal override void InternalEdit()
		{
			changedFields.Clear();

			if ( mainRecordset.LockType == AdLockPessimistic)
			{
				UpdateCursorPos();
				lockRecordset = mainRecordset.Clone(uint.MaxValue);
				lockRecordset.Bookmark = mainRecordset.Bookmark;

				for (int i = 0; i < lockRecordset.Fields.Count; i++)
				{
					if ((AdFldUpdatableMask & Recordset.Fields[i].Attributes) != 0)
					{
						lockRecordset.Fields[i].Value = lockRecordset.Fields[i].Value;
						break;
					}
				}
			}
		}

		/// <summary>
		/// Leaves the recordset before the first row, as TDataSet expects, so the following gmNext
		/// fetch returns the first record; a cursor that cannot move backwards is left on the first
		/// row.
		/// </summary>
		protected internal override void InternalFirst()
		{
			if ( (short)Recordset.BOF == 0)
			{
				Recordset.MoveFirst();

				if ( (short)Recordset.Supports(AdMovePrevious) != 0 && (short)Recordset.BOF == 0)
				{
					Recordset.MovePrevious();
				}
			}
		}

		/// <summary>
		/// Reports EOF at once when a linked or master dataset is empty or inserting, so a detail
		/// shows no rows then. Otherwise moves the recordset as GetMode asks and fills the header:
		/// status always, bookmark, flag and position only when bookmarks are supported and the row
		/// is not deleted. Field slots are then finalized so values are fetched on demand, and
		/// calculated fields are computed last. Exceptions propagate only when DoCheck is set, else
		/// the result is grError.
		/// </summary>
		protected internal unsafe TGetResult InternalGetRecord( IntPtr Buffer, TGetMode GetMode, bool DoCheck)
		{
			TGetResult result;
			OleVariantRecord record = default(OleVariantRecord);

			if ( ( linkedDataSet != null && linkedDataSet.Active && (linkedDataSet.IsEmpty() || linkedDataSet.State == TDataSetState.dsInsert))
			 || ( MasterDataLink.Active && ( DataSource.DataSet.IsEmpty() || DataSource.DataSet.State == TDataSetState.dsInsert)))
			{
				result = TGetResult.grEOF;
			}
			else
			{
				try
				{
					result = TGetResult.grOK;

					switch ( GetMode)
					{
						case TGetMode.gmNext:
							// Before the dataset is active, a cursor without bookmarks is read at
							// its current row without moving.
							if ( State != TDataSetState.dsInactive || BookmarkSize > 0)
							{
								if ( (short)Recordset.EOF == 0)
								{
									Recordset.MoveNext();
								}
							}

							if ( (short)Recordset.EOF != 0)
							{
								result = TGetResult.grEOF;
							}

							// Without bookmarks the active buffer is reused for each row, so the
							// variants it still holds from the previous row are released here.
							if ( BookmarkSize == 0)
							{
								Units.WinUtils.FinalizeNativeVariants(ActiveBuffer(), sizeof(OleVariantRecord), this.Fields.Count);
							}
							break;

						case TGetMode.gmPrior:
							if ( (short)Recordset.BOF == 0)
							{
								Recordset.MovePrevious();
							}

							if ( (short)Recordset.BOF != 0)
							{
								result = TGetResult.grBOF;
							}
							break;

						case TGetMode.gmCurrent:
							if ( (short)Recordset.BOF != 0)
							{
								result = TGetResult.grBOF;
							}

							if ( (short)Recordset.EOF != 0)
							{
								result = TGetResult.grEOF;
							}
							break;
					}

					if ( result == TGetResult.grOK)
					{
						record.Size = Recordset.Status;

						if ( BookmarkSize > 0 && (AdRecDeleted & record.Size) == 0)
						{
							record.BookmarkFlag = TBookmarkFlag.bfCurrent;
							record.VarData = Recordset.Bookmark;

							// -2 puts off the AbsolutePosition read until GetRecNo needs it, so
							// fetches made while controls are disabled do not ask ADO for
							// positions.
							if ( ControlsDisabled())
							{
								record.Offset = -2;
							}
							else
							{
								record.Offset = (int)Recordset.AbsolutePosition;
							}
						}
						else
						{
							record.BookmarkFlag = BookmarkFlagNone;
						}

						Marshal.StructureToPtr((object)record, Buffer, false);
						Units.WinUtils.FinalizeNativeVariants(Buffer, sizeof(OleVariantRecord), this.Fields.Count);
						GetCalcFields(Buffer);
					}
				}
				catch (Exception)
				{
					if ( DoCheck)
					{
						throw;
					}

					result = TGetResult.grError;
				}
			}

			return result;
		}

		/// <summary>
		/// A zero pointer assigns a default TOleVarData as the bookmark; otherwise the variant at
		/// the pointer is used.
		/// </summary>
		protected internal override void InternalGotoBookmark( IntPtr Bookmark)
		{
			TOleVarData bookmark = default(TOleVarData);

			if ( Bookmark != IntPtr.Zero)
			{
				bookmark = (TOleVarData)Marshal.PtrToStructure(Bookmark, typeof(TOleVarData));
			}

			Recordset.Bookmark = bookmark;
		}

		protected internal override void InternalHandleException()
		{
			Units.ADODB.KRKv8RS8v(this);
		}

		/// <summary>
		/// Whether the first column's properties include the property named by
		/// AdoColumnProperties.wg.i2ObgHMb2 is tested once here, and AddFieldDef uses that answer
		/// before reading the same property on integer columns.
		/// </summary>
		protected internal override void InternalInitFieldDefs()
		{
			BoolHolder holder = default(BoolHolder);

			FieldDefs.Clear();

			// create TFieldDef objects from resultset
			int count = Recordset.Fields.Count;

			if ( count > 0)
			{
				holder.Enabled = Units.ADODB.Xf9ckG8Iw(Recordset.Fields[0].Properties, AdoColumnProperties.wg.i2ObgHMb2);
			}

			for (int i = 0; i < count; i++)
			{
				AddFieldDef(ref holder, this, Recordset.Fields[i], FieldDefs);
			}
		}

		/// <summary>
		/// Every slot starts as the null variant, so an inserted record reads as all nulls until
		/// fields are set.
		/// </summary>
		protected internal override unsafe void InternalInitRecord( IntPtr Buffer)
		{
			int fieldsStart = Buffer.ToInt32() + sizeof(OleVariantRecord);

			for (int i = 0; i < this.Fields.Count; i++)
			{
				Marshal.StructureToPtr((object)Units.ADOInt.NullVariantData, new IntPtr(fieldsStart + i * sizeof(TOleVarData)), false);
			}
		}

		/// <summary>
		/// Nothing to do here: the ADO AddNew happens only at post time in InternalPost.
		/// </summary>
		protected internal override void InternalInsert()
		{
		}

		/// <summary>
		/// Leaves the recordset after the last row, mirroring InternalFirst, so the next gmPrior
		/// fetch returns the last record.
		/// </summary>
		protected internal override void InternalLast()
		{
			if ( (short)Recordset.EOF == 0)
			{
				Recordset.MoveLast();

				if ( (short)Recordset.EOF == 0)
				{
					Recordset.MoveNext();
				}
			}
		}

		/// <summary>
		/// Forward-only cursors make the dataset unidirectional, and bookmarks are used only when
		/// the recordset supports them; BookmarkSize 0 switches GetRecord and the other methods to
		/// single-buffer behavior. recordBufferSize can only be computed after the fields exist;
		/// with 4 fields it is sizeof(OleVariantRecord) + 4 * sizeof(TOleVarData).
		/// </summary>
		protected internal override unsafe void InternalOpen()
		{
			SetUniDirectional(CursorType == TCursorType.ctOpenForwardOnly);

			if ( (short)Recordset.Supports(AdBookmark) != 0)
			{
				BookmarkSize = sizeof(TOleVarData);
			}
			else
			{
				BookmarkSize = 0;
			}

			// force field definition reread from server on next open
			FieldDefs.Updated = false;
			// Initialize field definitions
			FieldDefs.Update();

			if ( DefaultFields)
			{
				CreateFields();
			}

			Reserved = (object)Units.ADODB.df8QFvacx(this);
			BindFields(true);
			recordBufferSize = sizeof(OleVariantRecord) + this.Fields.Count * sizeof(TOleVarData);
			PrepareCursor();
		}

		/// <summary>
		/// Edits write the changed fields into the current row, while inserts call AddNew first.
		/// Every failure is rethrown as a database error carrying the original message, and
		/// RestorePostPosition then realigns the cursor on the posted row.
		/// </summary>
		protected internal override void InternalPost()
		{
			base.InternalPost();
			UpdateCursorPos();

			try
			{
				if ( State == TDataSetState.dsEdit)
				{
					PostChangedFields(this);
				}
				else
				{
					Recordset.AddNew( Units.ADODB.EmptyParam, Units.ADODB.EmptyParam);

					try
					{
						PostChangedFields(this);
					}
					catch (Exception)
					{
						// If writing a new row fails while the recordset is at both BOF and EOF,
						// rows exist and the dataset is at Eof, the recordset is moved to its last
						// row before the error continues.
						if ( (short)Recordset.EOF != 0 && (short)Recordset.BOF != 0 && Recordset.RecordCount > 0 && Eof)
						{
							Recordset.MoveLast();
						}

						throw;
					}
				}
			}
			catch (Exception E)
			{
				Units.Db.DatabaseError(E.Message, null);
			}

			RestorePostPosition(this);
		}

		/// <summary>
		/// Resync refreshes the existing rows in place when the cursor supports it; otherwise the
		/// whole query is rerun.
		/// </summary>
		protected internal override void InternalRefresh()
		{
			if ( (short)Recordset.Supports(AdResync) != 0)
			{
				Recordset.Resync(AdAffectAll, AdResyncAllValues);
			}
			else
			{
				InternalRequery(default(TExecuteOptions));
			}
		}

		/// <summary>
		/// Refused after SetConnection swapped the connection on an open dataset. A requery that
		/// fails and leaves the recordset closed also closes the dataset, and on success the clones
		/// are dropped because they no longer reflect the rows.
		/// </summary>
		protected internal void InternalRequery([DefaultParameterValue(default(TExecuteOptions))] TExecuteOptions Options)
		{
			if ( connectionChanged)
			{
				Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Units.ADOConst), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AQQBEAE8AQwBvAG4AcwB0ADoAUwBDAGEAbgB0AFIAZQBxAHUAZQByAHkA")), null);
			}

			try
			{
				Recordset.Requery(Units.ADODB.fRmrv89uD(Options));
			}
			catch (Exception)
			{
				if ( Recordset.State == AdStateClosed)
				{
					Close();
				}

				throw;
			}

			DestroyLookupCursor();
		}

		/// <summary>
		/// Setting Sort changes which fields order the rows, so the index field list is rebuilt at
		/// once.
		/// </summary>
		protected internal void InternalSetSort( string Value)
		{
			Recordset.Sort = Value;
			RebuildIndexFields();
		}

		/// <summary>
		/// Only buffers flagged current or inserted hold a bookmark to move to; the flag is read as
		/// the low byte of the int at offset 16, and the buffer start is handed over as the
		/// bookmark.
		/// </summary>
		protected internal override void InternalSetToRecord( IntPtr Buffer)
		{
			TBookmarkFlag flag = (TBookmarkFlag)(byte)Marshal.ReadInt32(Buffer, 16);

			if ( flag == TBookmarkFlag.bfCurrent || flag == TBookmarkFlag.bfInserted)
			{
				InternalGotoBookmark(Buffer);
			}
		}

		/// <summary>
		/// Follows the recordset's own state, so a recordset closed by ADO reads as a closed
		/// cursor.
		/// </summary>
		protected internal override bool IsCursorOpen()
		{
			return (RecordsetState & TObjectStates.stOpen) != 0;
		}

		/// <summary>
		/// Any exception raised while the component finishes loading is passed to KRKv8RS8v instead
		/// of propagating out of Loaded.
		/// </summary>
		protected internal override void Loaded()
		{
			try
			{
				base.Loaded();
			}
			catch (Exception)
			{
				Units.ADODB.KRKv8RS8v(this);
			}
		}

		/// <summary>
		/// Searches on lookupRecordset, a read-only clone created on first use, so the visible rows
		/// are never filtered. A client cursor first sorts the clone by the key fields; one key
		/// uses Find and several keys become a filter. A match either moves the main recordset
		/// (SyncCursor) or copies the row into TempBuffer for Lookup. Any exception returns false.
		/// </summary>
		protected internal unsafe bool LocateRecord( string KeyFields, [OleVariant] object KeyValues, TLocateOptions Options, bool SyncCursor)
		{
			bool result;
			string sortText = null;
			string filterText = null;

			CheckBrowseMode();
			UpdateCursorPos();
			CursorPosChanged();
			IntPtr buffer = TempBuffer();
			bool partialKey = (Options & TLocateOptions.loPartialKey) != 0;
			TObjectList keyFieldList = new TObjectList(false);
			DoBeforeScroll();

			try
			{
				try
				{
					GetFieldList(keyFieldList, KeyFields);

					if ( lookupRecordset == null)
					{
						lookupRecordset = Recordset.Clone(AdLockReadOnly);
					}

					if ( CursorLocation == TCursorLocation.clUseClient)
					{
						for (int i = 0; i < keyFieldList.Count; i++)
						{
							TField keyField = keyFieldList[i] as TField;

							// Field names containing the encoded character are wrapped in
							// brackets; every entry, bracketed or not, ends with one separator
							// character.
							if ( Elrevia.Delphi.Units.System.Pos(TextHelpers.DecodeBase64Unicode("IAA="), keyField.FieldName) > 0)
							{
								sortText = Units.SysUtils.Format("%s[%s],", new object[] { sortText, keyField.FieldName });
							}
							else
							{
								sortText = Units.SysUtils.Format(TextHelpers.DecodeBase64Unicode("JQBzACUAcwAsAA=="), new object[] { sortText, keyField.FieldName });
							}
						}

						// The trailing separator is cut off: a single entry "[A B]," has 6
						// characters and keeps the first 5.
						int length = (sortText == null ? 0 : sortText.Length) - 1;

						if ( sortText == null)
						{
							sortText = string.Empty;
						}

						if ( length > sortText.Length)
						{
							sortText = sortText.PadRight(length);
						}
						else
						{
							sortText = sortText.Substring(0, length);
						}

						// Sort is reassigned only when it differs, so repeated lookups on the same
						// keys keep the clone's existing order.
						if ( Elrevia.Delphi.Units.System.bdb(lookupRecordset.Sort, sortText) != 0)
						{
							lookupRecordset.Sort = sortText;
						}
					}

					// The previous filter is cleared so each search starts from the full set of
					// rows.
					lookupRecordset.Filter = "";
					filterBuffer = buffer;
					// While conditions are built, field access in dsFilter goes to the temp
					// buffer, which InitRecord resets to nulls.
					SetTempState( TDataSetState.dsFilter);

					try
					{
						InitRecord(buffer);
						int count = keyFieldList.Count;

						// A single key is searched with Find on the sorted clone; several keys are
						// combined with an encoded conjunction into one Filter.
						if ( count == 1)
						{
							lookupRecordset.Find( Units.ADODB.PvJ1C36n7(FieldByName(KeyFields), OleVariantHelper.op_Implicit(KeyValues), partialKey), 0, AdSearchForward, Units.ADODB.EmptyParam);
						}
						else
						{
							for (int i = 0; i < count; i++)
							{
								TField keyField = keyFieldList[i] as TField;
								object keyValue = OleVariantHelper.op_Implicit(OleVariantHelper.get_Items(KeyValues, new int[] { i }));
								// Only the last key field takes the partial-key option: with three
								// keys and loPartialKey, the first two must match exactly and the
								// third by prefix.
								string condition = Units.ADODB.PvJ1C36n7(keyField, keyValue, partialKey && i == count - 1);

								if ( Elrevia.Delphi.Units.System.bdb(filterText, "") != 0)
								{
									filterText = string.Concat(filterText, TextHelpers.DecodeBase64Unicode("IABBAE4ARAAgAA=="), condition);
								}
								else
								{
									filterText = condition;
								}
							}

							lookupRecordset.Filter = filterText;
						}
					}
					finally
					{
						RestoreState( TDataSetState.dsBrowse);
					}
				}
				finally
				{
					keyFieldList.Free();
				}

				// A match is reported when the clone is not at EOF after the Find or Filter.
				result = lookupRecordset.EOF == Elrevia.Delphi.WordBool.MinValue;

				if ( result)
				{
					// Moving the main recordset to the clone's bookmark can still land outside the
					// rows, in which case the search counts as failed and the position is marked
					// changed.
					if ( SyncCursor)
					{
						Recordset.Bookmark = lookupRecordset.Bookmark;

						if ( (short)Recordset.EOF != 0 || (short)Recordset.BOF != 0)
						{
							result = false;
							CursorPosChanged();
						}
					}
					else
					{
						// Without syncing, each data field's ADO value is copied as a raw variant
						// into its slot of the temp buffer, at the same offsets the record buffers
						// use, for Lookup to read.
						for (int i = 0; i < this.Fields.Count; i++)
						{
							TField field = this.Fields[i];

							if ( field.FieldKind == TFieldKind.fkData)
							{
								byte[] bytes = Units.WinUtils.StructureToBytes((object)lookupRecordset.Fields[field.FieldNo - 1].Value);
								IntPtr target = new IntPtr(buffer.ToInt32() + sizeof(OleVariantRecord) + field.Index * sizeof(TOleVarData));
								Marshal.Copy(bytes, 0, target, bytes == null ? 0 : bytes.Length);
							}
						}
					}
				}
			}
			catch (Exception)
			{
				result = false;
			}

			return result;
		}

		/// <summary>
		/// Without parameters a detail follows its master by filter, going First only when the
		/// filter text changed; with parameters the query is rerun through RefreshParams.
		/// </summary>
		protected internal virtual void MasterChanged( object Sender)
		{
			if ( Active)
			{
				if ( this.Parameters.Count == 0)
				{
					CheckBrowseMode();

					if ( SetDetailFilter())
					{
						First();
					}
				}
				else
				{
					RefreshParams();
				}
			}
		}

		/// <summary>
		/// Only the filter form of the link is undone when the master is disabled; a parameterized
		/// query keeps its last results.
		/// </summary>
		protected internal virtual void MasterDisabled( object Sender)
		{
			if ( this.Parameters.Count == 0)
			{
				CheckBrowseMode();
				DeactivateFilters();
			}
		}

		/// <summary>
		/// With no recordset yet, the open arguments are prepared, a recordset is created and
		/// opened, and closed results (for example statements returning no rows) are skipped with
		/// NextRecordset until an open one appears. An existing recordset, as from SetRecordset or
		/// Clone, only gets its events advised. An asynchronous open that is still executing puts
		/// the dataset in dsOpening.
		/// </summary>
		protected internal override void OpenCursor( bool InfoQuery)
		{
			ObjectPair openArgs = default(ObjectPair);

			if ( Recordset == null)
			{
				PrepareOpenArguments(ref openArgs, this);
				CreateRecordset(ref openArgs, this);
				Recordset.Open(openArgs.Second, openArgs.First, Units.ADODB.FNbs9wyYA[(int)(byte)cursorTypeValue], Units.ADODB.q8CUUfUFa[(int)(byte)lockTypeValue], (int)Units.ADODB.UNvSCv9N5[(int)(byte)CommandType] + Units.ADODB.fRmrv89uD(ExecuteOptions));

				// If NextRecordset runs out, Abort raises and the catch turns any failure here
				// into a database error naming this dataset.
				while (Recordset.State == AdStateClosed)
				{
					try
					{
						object recordsAffected;

						mainRecordset = Recordset.NextRecordset(out recordsAffected);

						if (Recordset == null)
						{
							Units.SysUtils.Abort();
						}
					}
					catch (Exception)
					{
						Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Units.ADOConst), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AQQBEAE8AQwBvAG4AcwB0ADoAUwBOAG8AUgBlAHMAdQBsAHQAUwBlAHQA")), this);
					}
				}
			}
			else
			{
				EnableEvents();
			}

			if ( (ExecuteOptions & TExecuteOptions.eoAsyncExecute) != 0 && (Recordset.State & AdStateExecuting) != 0)
			{
				SetState( TDataSetState.dsOpening);
			}

			base.OpenCursor( false);
		}

		protected internal override void OpenCursorComplete()
		{
			base.OpenCursorComplete();
		}

		/// <summary>
		/// Runs once the cursor is open: reapplies the stored field list as Sort, sets the detail
		/// filter for a parameterless master link, applies an active text filter, and positions
		/// before the first row when the cursor supports both bookmarks and backward moves.
		/// </summary>
		protected internal virtual void PrepareCursor()
		{
			if ( Elrevia.Delphi.Units.System.bdb(indexFieldList, "") != 0)
			{
				InternalSetSort(Units.SysUtils.StringReplace(indexFieldList, TextHelpers.DecodeBase64Unicode("OwA="), TextHelpers.DecodeBase64Unicode("LAA="), TReplaceFlags.rfReplaceAll));
			}

			if ( MasterDataLink.Active && this.Parameters.Count == 0)
			{
				SetDetailFilter();
			}

			if ( Filtered && Elrevia.Delphi.Units.System.bdb(Filter, "") != 0)
			{
				ActivateTextFilter(Filter);
			}

			if ( (short)Recordset.Supports(AdBookmark | AdMovePrevious) != 0)
			{
				InternalFirst();
			}
		}

		/// <summary>
		/// Requeries only when the master is active, not in dsSetKey, and some master field differs
		/// from the parameter of the same name; controls stay disabled throughout and
		/// EnableControls runs even if the requery fails.
		/// </summary>
		protected internal void RefreshParams()
		{
			DisableControls();

			try
			{
				if ( MasterDataLink.DataSource != null)
				{
					TDataSet masterDataSet = MasterDataLink.DataSource.DataSet;

					if ( masterDataSet != null && masterDataSet.Active && masterDataSet.State != TDataSetState.dsSetKey && MasterParamsChanged(this))
					{
						SetParamsFromCursor();
						Requery(default(TExecuteOptions));
					}
				}
			}
			finally
			{
				EnableControls();
			}
		}

		/// <summary>
		/// Cancelling the clone's pending change releases the pessimistic lock taken in
		/// InternalEdit.
		/// </summary>
		protected internal void ReleaseLock()
		{
			if ( lockRecordset != null)
			{
				lockRecordset.CancelUpdate();
				lockRecordset = null;
			}
		}

		/// <summary>
		/// blockReadHandle is reset whenever the block read size changes.
		/// </summary>
		protected internal override void SetBlockReadSize( int Value)
		{
			base.SetBlockReadSize(Value);
			blockReadHandle = IntPtr.Zero;
		}

		protected internal override void SetBookmarkFlag( IntPtr Buffer, TBookmarkFlag Value)
		{
			Marshal.WriteByte(Buffer, 16, (byte)Value);
		}

		/// <summary>
		/// Null data does not clear the bookmark bytes; it only flags the buffer as holding no
		/// bookmark.
		/// </summary>
		protected internal override unsafe void SetBookmarkData( IntPtr Buffer, IntPtr Data)
		{
			if ( Data != IntPtr.Zero)
			{
				Units.DBCommon.CopyBuffer(Data, Buffer, (uint)sizeof(TOleVarData));
			}
			else
			{
				Marshal.WriteByte(Buffer, 16, (byte)BookmarkFlagNone);
			}
		}

		/// <summary>
		/// Allowed only while inactive, and ignored when the text is unchanged.
		/// </summary>
		protected internal void SetCommandText( string Value)
		{
			if ( Elrevia.Delphi.Units.System.bdb(CommandText, Value) != 0)
			{
				CheckInactive();
				Command.CommandText = Value;
				NotifyPropertyChange();
			}
		}

		/// <summary>
		/// At design time a change requires an inactive dataset; at run time an open dataset may
		/// switch, and its live recordset is detached or bound to the new connection object. The
		/// old connection unregisters this client before the command takes the new one.
		/// </summary>
		protected internal virtual void SetConnection( TADOConnection Value)
		{
			if (! object.Equals((object)Connection, (object)Value))
			{
				if ( (TComponentHelper.get_ComponentState(this) & TComponentState.csDesigning) != 0)
				{
					CheckInactive();
				}

				// Records whether the switch happened while open, which later blocks
				// InternalRequery until the next open.
				connectionChanged = Active;

				if ( Active && Value == null)
				{
					Recordset.set_ActiveConnection((_Connection)null);
				}

				if ( Connection != null)
				{
					Connection.UnRegisterClient( (object)this);
				}

				if ( Command != null)
				{
					Command.Connection = Value;
				}

				if ( Value != null)
				{
					Value.RegisterClient( (object)this, (TConnectChangeEvent)null);

					if ( Active && Value.ConnectionObject != null)
					{
						Recordset.set_ActiveConnection(Value.ConnectionObject);
					}
				}

				if ( (TComponentHelper.get_ComponentState(this) & TComponentState.csLoading) == 0)
				{
					DataEvent( TDataEvent.dePropertyChange, null);
				}
			}
		}

		/// <summary>
		/// PSExecuteStatement treats the returned value as the flag's prior state and passes it
		/// back afterwards.
		/// </summary>
		protected internal virtual bool SetConnectionFlag( int Flag, bool Value)
		{
			return Command.SetConnectionFlag(Flag, Value);
		}

		/// <summary>
		/// Refuses a data source whose link would lead back to this dataset, preventing a circular
		/// master-detail chain.
		/// </summary>
		protected internal virtual void SetDataSource( TDataSource Value)
		{
			if ( IsLinkedTo(Value))
			{
				Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Units.DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBDAGkAcgBjAHUAbABhAHIARABhAHQAYQBMAGkAbgBrAA==")), this);
			}

			MasterDataLink.DataSource = Value;
		}

		/// <summary>
		/// Builds one condition per master field, comparing detail field i, or the master field
		/// itself when the index has fewer fields, with the master's current value, and joins them
		/// with an encoded conjunction. The filter is applied only when the text differs from
		/// lastDetailFilter, and the result tells callers whether to go First. If the master moves
		/// to a row with the same key values, nothing is reapplied.
		/// </summary>
		protected internal bool SetDetailFilter()
		{
			bool result;
			string filterText = null;

			for (int i = 0; i < MasterDataLink.Fields.Count; i++)
			{
				TField field;

				if ( IndexFieldCount > i)
				{
					field = this[i];
				}
				else
				{
					field = MasterDataLink.Fields[i] as TField;
				}

				string condition = Units.ADODB.PvJ1C36n7(field, (MasterDataLink.Fields[i] as TField).Value, false);

				if ( Elrevia.Delphi.Units.System.bdb(filterText, "") != 0)
				{
					filterText = string.Concat(filterText, TextHelpers.DecodeBase64Unicode("IABBAE4ARAAgAA=="), condition);
				}
				else
				{
					filterText = condition;
				}
			}

			result = Elrevia.Delphi.Units.System.bdb(lastDetailFilter, filterText) != 0;

			if ( result)
			{
				lastDetailFilter = filterText;
				ActivateTextFilter(filterText);
			}

			return result;
		}

		/// <summary>
		/// Defaults to native format, so BufferToVariant runs DataConvert for dates, BCD and byte
		/// arrays.
		/// </summary>
		protected internal override void SetFieldData( TField Field, IntPtr Buffer)
		{
			SetFieldData(Field, Buffer, true);
		}

		/// <summary>
		/// Writes are allowed in states from dsEdit to dsNewValue in declaration order, plus
		/// dsInternalCalc. For data fields ReadOnly is enforced except in dsSetKey and dsFilter,
		/// Validate runs, and the field is recorded for posting. A zero Buffer stores the null
		/// variant, anything else is converted by BufferToVariant into the field's slot of the
		/// active buffer.
		/// </summary>
		protected internal override unsafe void SetFieldData( TField Field, IntPtr Buffer, bool NativeFormat)
		{
			TOleVarData data = default(TOleVarData);
			IntPtr recordBuffer = IntPtr.Zero;
			SetFieldDataHolder.SetFieldDataArgs args = default(SetFieldDataHolder.SetFieldDataArgs);

			args.N8mP82pP2 = NativeFormat;
			args.o7yn25EnX = Buffer;
			args.i2ObgHMb2 = Field;

			TDataSetState state = State;

			if ( state < TDataSetState.dsEdit || (state > TDataSetState.dsNewValue && state != TDataSetState.dsInternalCalc))
			{
				Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Units.DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBOAG8AdABFAGQAaQB0AGkAbgBnAA==")), this);
			}

			GetActiveRecBuf(ref recordBuffer);

			if ( args.i2ObgHMb2.FieldNo > 0)
			{
				if ( args.i2ObgHMb2.ReadOnly && State != TDataSetState.dsSetKey && State != TDataSetState.dsFilter)
				{
					Units.Db.DatabaseErrorFmt(Elrevia.Delphi.Units.System.bah(typeof(Units.DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBGAGkAZQBsAGQAUgBlAGEAZABPAG4AbAB5AA==")), new object[] { args.i2ObgHMb2.DisplayName }, null);
				}

				// validate field
				args.i2ObgHMb2.Validate(args.o7yn25EnX);

				// Each field is listed once, however often it is set before posting.
				if ( changedFields.IndexOf(args.i2ObgHMb2) == -1)
				{
					changedFields.Add(args.i2ObgHMb2);
				}
			}

			if ( args.o7yn25EnX == IntPtr.Zero)
			{
				data = Units.ADOInt.NullVariantData;
			}
			else
			{
				BufferToVariant(this, ref args, ref data);
			}

			IntPtr fieldData = new IntPtr(recordBuffer.ToInt32() + sizeof(OleVariantRecord) + args.i2ObgHMb2.Index * sizeof(TOleVarData));
			Marshal.StructureToPtr((object)data, fieldData, false);

			state = State;

			// deFieldChange is sent only for states before dsCalcFields, so calculated-field and
			// filter writes do not notify listeners.
			if ( state < TDataSetState.dsCalcFields || (state > TDataSetState.dsNewValue && state != TDataSetState.dsInternalCalc))
			{
				DataEvent( TDataEvent.deFieldChange, args.i2ObgHMb2);
			}
		}

		/// <summary>
		/// While active, the change is applied to the recordset before the base flag flips: a
		/// stored filter group takes priority over the text filter, and switching off clears
		/// Recordset.Filter. The lookup clones are dropped and the cursor goes First.
		/// </summary>
		protected internal override void SetFiltered( bool Value)
		{
			if ( Filtered != Value)
			{
				if ( Active)
				{
					CheckBrowseMode();
					DestroyLookupCursor();

					if ( Value)
					{
						if ( filterGroupValue != TFilterGroup.fgUnassigned)
						{
							Recordset.Filter = (int)Units.ADODB.G6PRUxDfM[(int)(byte)filterGroupValue];
						}
						else
						{
							ActivateTextFilter(Filter);
						}
					}
					else
					{
						DeactivateFilters();
					}

					base.SetFiltered(Value);
					First();
				}
				else
				{
					base.SetFiltered(Value);
				}
			}
		}

		/// <summary>
		/// ADO filters take no options, so any non-empty option set is refused.
		/// </summary>
		protected internal override void SetFilterOptions( TFilterOptions Value)
		{
			if ( Value != default(TFilterOptions))
			{
				Units.Db.DatabaseError(Units.ADOConst.SNoFilterOptions, null);
			}
		}

		/// <summary>
		/// Refused when a parameterless detail link is in place, because that link owns
		/// Recordset.Filter. The text is applied immediately only when active and filtered; it is
		/// always stored in the base class and any filter group is discarded.
		/// </summary>
		protected internal override void SetFilterText( string Value)
		{
			if ( Elrevia.Delphi.Units.System.bdb(Filter, Value) != 0)
			{
				if ( this.Parameters.Count == 0 && Elrevia.Delphi.Units.System.bdb(Value, "") != 0 && Elrevia.Delphi.Units.System.bdb(MasterFields, "") != 0)
				{
					Units.Db.DatabaseError(Units.ADOConst.SNoDetailFilter, this);
				}

				if ( Active && Filtered)
				{
					CheckBrowseMode();

					if ( Elrevia.Delphi.Units.System.bdb(Value, "") != 0)
					{
						ActivateTextFilter(Value);
					}
					else
					{
						DeactivateFilters();
					}

					DestroyLookupCursor();
					First();
				}

				base.SetFilterText(Value);
				filterGroupValue = TFilterGroup.fgUnassigned;
			}
		}

		/// <summary>
		/// Each master field fills the parameter of the same name, so every master field needs a
		/// matching parameter for ParamByName to find.
		/// </summary>
		protected internal void SetParamsFromCursor()
		{
			if ( MasterDataLink.DataSource != null)
			{
				for (int i = 0; i < MasterDataLink.Fields.Count; i++)
				{
					TField field = MasterDataLink.Fields[i] as TField;
					this.Parameters.ParamByName(field.FieldName).Assign((MarshalByRefObject)(MasterDataLink.Fields[i] as TField));
				}
			}
		}

		/// <summary>
		/// AbsolutePosition takes the value as is, and rmCenter resync puts the target record in
		/// the middle of the buffers.
		/// </summary>
		protected internal override void SetRecNo( int Value)
		{
			if ( RecNo != Value)
			{
				DoBeforeScroll();
				Recordset.AbsolutePosition = (uint)Value;
				Resync(TResyncMode.rmCenter);
				DoAfterScroll();
			}
		}

		/// <summary>
		/// Index definitions are read from the provider's index schema only for table commands with
		/// a text; other types leave IndexDefs empty, and any failure is handled here without
		/// raising. Flag 3 is raised around the schema read and cleared in finally.
		/// </summary>
		protected internal override void UpdateIndexDefs()
		{
			try
			{
				FieldDefs.Update();
				IndexDefs.Clear();

				// use ADO's methods to retrieve indexes
				TCommandType commandType = CommandType;

				if ( commandType == TCommandType.cmdTable || commandType == TCommandType.cmdTableDirect)
				{
					if ( Elrevia.Delphi.Units.System.bdb(CommandText, "") != 0)
					{
						SetConnectionFlag( 3, true);

						try
						{
							_Connection connection = Command.ActiveConnection;
							// Only the fifth restriction is given, the command text; the first
							// four stay unassigned.
							object[] restrictions = new object[5];
							restrictions[0] = Units.Variants.Unassigned();
							restrictions[1] = Units.Variants.Unassigned();
							restrictions[2] = Units.Variants.Unassigned();
							restrictions[3] = Units.Variants.Unassigned();
							restrictions[4] = CommandText;
							_Recordset schema = connection.OpenSchema(AdSchemaIndexes, OleVariantHelper.op_Implicit(Units.Variants.VarArrayOf(restrictions)), Units.ADODB.EmptyParam);

							while ((short)schema.EOF == 0)
							{
								TOleVarData position = TOleVarData.FromObject(schema.Fields[TextHelpers.DecodeBase64Unicode("TwBSAEQASQBOAEEATABfAFAATwBTAEkAVABJAE8ATgA=")].Value);

								// Rows whose value in position is above 1 add a column to the
								// index already created under that name; the others start a new
								// TIndexDef with options taken from three more schema columns
								// tested with chn.
								if ( position.ulVal > 1)
								{
									TIndexDef existing = IndexDefs.Find(Units.ADODB.VNibw8NJf(schema.Fields[TextHelpers.DecodeBase64Unicode("SQBOAEQARQBYAF8ATgBBAE0ARQA=")].Value));
									existing.Fields = Units.SysUtils.Format(TextHelpers.DecodeBase64Unicode(""), new object[] { existing.Fields, (object)schema.Fields[TextHelpers.DecodeBase64Unicode("QwBPAEwAVQBNAE4AXwBOAEEATQBFAA==")].Value });
								}
								else
								{
									TIndexDef indexDef = IndexDefs.AddIndexDef();
									indexDef.Name = Units.ADODB.VNibw8NJf(schema.Fields[TextHelpers.DecodeBase64Unicode("SQBOAEQARQBYAF8ATgBBAE0ARQA=")].Value);
									indexDef.Fields = Units.ADODB.VNibw8NJf(schema.Fields[TextHelpers.DecodeBase64Unicode("QwBPAEwAVQBNAE4AXwBOAEEATQBFAA==")].Value);

									if ( Units.ADODB.chn(schema.Fields[TextHelpers.DecodeBase64Unicode("UABSAEkATQBBAFIAWQBfAEsARQBZAA==")].Value))
									{
										indexDef.Options = indexDef.Options | TIndexOptions.ixPrimary;
									}

									if ( Units.ADODB.chn(schema.Fields[TextHelpers.DecodeBase64Unicode("VQBOAEkAUQBVAEUA")].Value))
									{
										indexDef.Options = indexDef.Options | TIndexOptions.ixUnique;
									}

									if (! Units.ADODB.chn(schema.Fields[TextHelpers.DecodeBase64Unicode("QQBVAFQATwBfAFUAUABEAEEAVABFAA==")].Value))
									{
										indexDef.Options = indexDef.Options | TIndexOptions.ixNonMaintained;
									}
								}

								schema.MoveNext();
							}
						}
						finally
						{
							SetConnectionFlag( 3, false);
						}
					}
				}
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// The recordset is moved to the buffer's bookmark only when it is at BOF or EOF or cho
		/// reports a different row; an active linked dataset is realigned first. Calculated-field
		/// evaluation and bookmark-less cursors never reposition.
		/// </summary>
		protected internal void UpdateRecordSetPosition( IntPtr Buffer)
		{
			if ( State != TDataSetState.dsCalcFields && BookmarkSize > 0)
			{
				if ( (short)Recordset.BOF != 0 || (short)Recordset.EOF != 0 || ! Units.ADODB.cho(Recordset.Bookmark, Buffer))
				{
					if ( linkedDataSet != null && linkedDataSet.Active)
					{
						linkedDataSet.UpdateRecordSetPosition(linkedDataSet.ActiveBuffer());
					}

					InternalSetToRecord(Buffer);
					CursorPosChanged();
				}
			}
		}

		protected internal TMasterDataLink MasterDataLink
		{
			get
			{
				return masterLink;
			}
		}

		protected internal TADOCommand Command
		{
			get
			{
				return adoCommand;
			}
		}

		protected internal new string CommandText
		{
			get
			{
				return GetCommandText();
			}

			set
			{
				SetCommandText(value);
			}
		}

		protected internal int CommandTimeout
		{
			get
			{
				return ReadCommandTimeout();
			}

			set
			{
				SetCommandTimeout(value);
			}
		}

		protected internal TCommandType CommandType
		{
			get
			{
				return ReadCommandType();
			}

			set
			{
				SetCommandType(value);
			}
		}

		protected internal new TDataSource DataSource
		{
			get
			{
				return GetDataSource();
			}

			set
			{
				SetDataSource(value);
			}
		}

		protected internal new TFieldDefs FieldDefs
		{
			get
			{
				return base.FieldDefs;
			}

			set
			{
				base.FieldDefs = value;
			}
		}

		/// <summary>
		/// Streaming predicate: field definitions are written only after DefChanged has run.
		/// </summary>
		protected internal bool stored_FieldDefs()
		{
			return defsChanged;
		}

		protected internal TIndexDefs IndexDefs
		{
			get
			{
				return indexDefsValue;
			}

			set
			{
				indexDefsValue = value;
			}
		}

		protected internal new string IndexFieldNames
		{
			get
			{
				return ReadIndexFieldNames();
			}

			set
			{
				SetIndexFieldNames(value);
			}
		}

		protected internal new string MasterFields
		{
			get
			{
				return ReadMasterFields();
			}

			set
			{
				SetMasterFields(value);
			}
		}

		protected internal new bool ParamCheck
		{
			get
			{
				return ReadParamCheck();
			}

			set
			{
				SetParamCheck(value);
			}
		}

		protected internal TParameters Parameters
		{
			get
			{
				return ReadParameters();
			}

			set
			{
				SetParameters(value);
			}
		}

		protected internal new bool Prepared
		{
			get
			{
				return ReadPrepared();
			}

			set
			{
				SetPrepared(value);
			}
		}

		protected internal new bool StoreDefs
		{
			get
			{
				return defsChanged;
			}

			set
			{
				defsChanged = value;
			}
		}

		/// <summary>
		/// Finds the recordset's connection point for the events interface whose GUID is encoded
		/// here; it needs a recordset to exist.
		/// </summary>
		protected internal IConnectionPoint ConnectionPoint()
		{
			IConnectionPoint result;
			Guid eventsId = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMgA2ADYALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
			IConnectionPointContainer container = (IConnectionPointContainer)(object)Recordset;

			container.FindConnectionPoint(eventsId, out result);
			return result;
		}

		/// <summary>
		/// Shared bridge used by all the handlers below: the ADO status is converted into
		/// TEventStatus through BDXwSQqpL, the subscriber may change it, and indexing BDXwSQqpL
		/// converts it back. With no subscriber AdStatusUnwantedEvent is returned, which tells ADO
		/// to stop raising that event.
		/// </summary>
		protected internal void WillChangeField( int cFields, [OleVariant] object Fields, [TOleEnum] ref uint adStatus, _Recordset pRecordset)
		{
			if ( get_OnWillChangeField() != null)
			{
				TEventStatus status = (TEventStatus)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.BDXwSQqpL, adStatus);

				get_OnWillChangeField().Invoke(this, cFields, Fields, ref status);
				adStatus = Units.ADODB.BDXwSQqpL[(int)(byte)status];
			}
			else
			{
				adStatus = AdStatusUnwantedEvent;
			}
		}

		/// <summary>
		/// Explicit interface members only forward to the protected handler of the same name.
		/// </summary>
		void RecordsetEventsVt.WillChangeField(int cFields, object Fields, ref uint adStatus, _Recordset pRecordset)
		{
			this.WillChangeField(cFields, Fields, ref adStatus, pRecordset);
		}

		protected internal void FieldChangeComplete( int cFields, [OleVariant] object Fields, Error pError, [TOleEnum] ref uint adStatus, _Recordset pRecordset)
		{
			if ( get_OnFieldChangeComplete() != null)
			{
				TEventStatus status = (TEventStatus)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.BDXwSQqpL, adStatus);

				get_OnFieldChangeComplete().Invoke(this, cFields, Fields, pError, ref status);
				adStatus = Units.ADODB.BDXwSQqpL[(int)(byte)status];
			}
			else
			{
				adStatus = AdStatusUnwantedEvent;
			}
		}

		void RecordsetEventsVt.FieldChangeComplete(int cFields, object Fields, Error pError, ref uint adStatus, _Recordset pRecordset)
		{
			this.FieldChangeComplete(cFields, Fields, pError, ref adStatus, pRecordset);
		}

		/// <summary>
		/// The ADO reason is converted into TEventReason through m72522HKr before the subscriber
		/// sees it; the same mapping serves every reason-carrying event below.
		/// </summary>
		protected internal void WillChangeRecord( [TOleEnum] uint adReason, int cRecords, [TOleEnum] ref uint adStatus, _Recordset pRecordset)
		{
			if ( get_OnWillChangeRecord() != null)
			{
				TEventStatus status = (TEventStatus)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.BDXwSQqpL, adStatus);

				get_OnWillChangeRecord().Invoke(this, (TEventReason)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.m72522HKr, adReason), cRecords, ref status);
				adStatus = Units.ADODB.BDXwSQqpL[(int)(byte)status];
			}
			else
			{
				adStatus = AdStatusUnwantedEvent;
			}
		}

		void RecordsetEventsVt.WillChangeRecord(uint adReason, int cRecords, ref uint adStatus, _Recordset pRecordset)
		{
			this.WillChangeRecord(adReason, cRecords, ref adStatus, pRecordset);
		}

		protected internal void RecordChangeComplete( [TOleEnum] uint adReason, int cRecords, Error pError, [TOleEnum] ref uint adStatus, _Recordset pRecordset)
		{
			if ( get_OnRecordChangeComplete() != null)
			{
				TEventStatus status = (TEventStatus)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.BDXwSQqpL, adStatus);

				get_OnRecordChangeComplete().Invoke(this, (TEventReason)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.m72522HKr, adReason), cRecords, pError, ref status);
				adStatus = Units.ADODB.BDXwSQqpL[(int)(byte)status];
			}
			else
			{
				adStatus = AdStatusUnwantedEvent;
			}
		}

		void RecordsetEventsVt.RecordChangeComplete(uint adReason, int cRecords, Error pError, ref uint adStatus, _Recordset pRecordset)
		{
			this.RecordChangeComplete(adReason, cRecords, pError, ref adStatus, pRecordset);
		}

		protected internal void WillChangeRecordset( [TOleEnum] uint adReason, [TOleEnum] ref uint adStatus, _Recordset pRecordset)
		{
			if ( get_OnWillChangeRecordset() != null)
			{
				TEventStatus status = (TEventStatus)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.BDXwSQqpL, adStatus);

				get_OnWillChangeRecordset().Invoke(this, (TEventReason)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.m72522HKr, adReason), ref status);
				adStatus = Units.ADODB.BDXwSQqpL[(int)(byte)status];
			}
			else
			{
				adStatus = AdStatusUnwantedEvent;
			}
		}

		void RecordsetEventsVt.WillChangeRecordset(uint adReason, ref uint adStatus, _Recordset pRecordset)
		{
			this.WillChangeRecordset(adReason, ref adStatus, pRecordset);
		}

		protected internal void RecordsetChangeComplete( [TOleEnum] uint adReason, Error pError, [TOleEnum] ref uint adStatus, _Recordset pRecordset)
		{
			if ( get_OnRecordsetChangeComplete() != null)
			{
				TEventStatus status = (TEventStatus)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.BDXwSQqpL, adStatus);

				get_OnRecordsetChangeComplete().Invoke(this, (TEventReason)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.m72522HKr, adReason), pError, ref status);
				adStatus = Units.ADODB.BDXwSQqpL[(int)(byte)status];
			}
			else
			{
				adStatus = AdStatusUnwantedEvent;
			}
		}

		void RecordsetEventsVt.RecordsetChangeComplete(uint adReason, Error pError, ref uint adStatus, _Recordset pRecordset)
		{
			this.RecordsetChangeComplete(adReason, pError, ref adStatus, pRecordset);
		}

		protected internal void WillMove( [TOleEnum] uint adReason, [TOleEnum] ref uint adStatus, _Recordset pRecordset)
		{
			if ( get_OnWillMove() != null)
			{
				TEventStatus status = (TEventStatus)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.BDXwSQqpL, adStatus);

				get_OnWillMove().Invoke(this, (TEventReason)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.m72522HKr, adReason), ref status);
				adStatus = Units.ADODB.BDXwSQqpL[(int)(byte)status];
			}
			else
			{
				adStatus = AdStatusUnwantedEvent;
			}
		}

		void RecordsetEventsVt.WillMove(uint adReason, ref uint adStatus, _Recordset pRecordset)
		{
			this.WillMove(adReason, ref adStatus, pRecordset);
		}

		protected internal void MoveComplete( [TOleEnum] uint adReason, Error pError, [TOleEnum] ref uint adStatus, _Recordset pRecordset)
		{
			if ( get_OnMoveComplete() != null)
			{
				TEventStatus status = (TEventStatus)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.BDXwSQqpL, adStatus);

				get_OnMoveComplete().Invoke(this, (TEventReason)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.m72522HKr, adReason), pError, ref status);
				adStatus = Units.ADODB.BDXwSQqpL[(int)(byte)status];
			}
			else
			{
				adStatus = AdStatusUnwantedEvent;
			}
		}

		void RecordsetEventsVt.MoveComplete(uint adReason, Error pError, ref uint adStatus, _Recordset pRecordset)
		{
			this.MoveComplete(adReason, pError, ref adStatus, pRecordset);
		}

		/// <summary>
		/// fMoreData is passed by reference so the subscriber can report that more rows were
		/// appended.
		/// </summary>
		protected internal void EndOfRecordset( ref Elrevia.Delphi.WordBool fMoreData, [TOleEnum] ref uint adStatus, _Recordset pRecordset)
		{
			if ( get_OnEndOfRecordset() != null)
			{
				TEventStatus status = (TEventStatus)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.BDXwSQqpL, adStatus);

				get_OnEndOfRecordset().Invoke(this, ref fMoreData, ref status);
				adStatus = Units.ADODB.BDXwSQqpL[(int)(byte)status];
			}
			else
			{
				adStatus = AdStatusUnwantedEvent;
			}
		}

		void RecordsetEventsVt.EndOfRecordset(ref Elrevia.Delphi.WordBool fMoreData, ref uint adStatus, _Recordset pRecordset)
		{
			this.EndOfRecordset(ref fMoreData, ref adStatus, pRecordset);
		}

		/// <summary>
		/// When only OnFetchComplete is assigned, adStatus is returned as received rather than
		/// marked unwanted, unlike the other handlers.
		/// </summary>
		protected internal void FetchProgress( int Progress, int MaxProgress, [TOleEnum] ref uint adStatus, _Recordset pRecordset)
		{
			if ( get_OnFetchProgress() != null)
			{
				TEventStatus status = (TEventStatus)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.BDXwSQqpL, adStatus);

				get_OnFetchProgress().Invoke(this, Progress, MaxProgress, ref status);
				adStatus = Units.ADODB.BDXwSQqpL[(int)(byte)status];
			}
			else if ( get_OnFetchComplete() == null)
			{
				adStatus = AdStatusUnwantedEvent;
			}
		}

		void RecordsetEventsVt.FetchProgress(int Progress, int MaxProgress, ref uint adStatus, _Recordset pRecordset)
		{
			this.FetchProgress(Progress, MaxProgress, ref adStatus, pRecordset);
		}

		protected internal void FetchComplete( Error pError, [TOleEnum] ref uint adStatus, _Recordset pRecordset)
		{
			if ( get_OnFetchComplete() != null)
			{
				TEventStatus status = (TEventStatus)(byte)Units.ADODB.UCvFAlMGk(Units.ADODB.BDXwSQqpL, adStatus);

				get_OnFetchComplete().Invoke(this, pError, ref status);
				adStatus = Units.ADODB.BDXwSQqpL[(int)(byte)status];
			}
			else
			{
				adStatus = AdStatusUnwantedEvent;
			}
		}

		void RecordsetEventsVt.FetchComplete(Error pError, ref uint adStatus, _Recordset pRecordset)
		{
			this.FetchComplete(pError, ref adStatus, pRecordset);
		}

		/// <summary>
		/// Close and SetConnection(null) still need the command, so the owned objects are freed
		/// only afterwards. Each FreeAndNil goes through an object local and the field is set back
		/// from it; Disposed_ makes a second call do nothing.
		/// </summary>
		public override void Dispose()
		{
			if (! Disposed_)
			{
				Destroying();
				Close();
				SetConnection(null);

				object command = adoCommand;
				Units.SysUtils.FreeAndNil(ref command);
				adoCommand = command as TADOCommand;

				object changed = changedFields;
				Units.SysUtils.FreeAndNil(ref changed);
				changedFields = changed as TList;

				object indexDefs = indexDefsValue;
				Units.SysUtils.FreeAndNil(ref indexDefs);
				indexDefsValue = indexDefs as TIndexDefs;

				object fieldList = indexFields;
				Units.SysUtils.FreeAndNil(ref fieldList);
				indexFields = fieldList as TObjectList;

				object link = masterLink;
				Units.SysUtils.FreeAndNil(ref link);
				masterLink = link as TMasterDataLink;

				object parameters = paramsCache;
				Units.SysUtils.FreeAndNil(ref parameters);
				paramsCache = parameters as TParams;

				base.Dispose();
				Disposed_ = true;
			}
		}

		/// <summary>
		/// Tests a bookmark by moving the recordset to it; a null variant or any exception counts
		/// as invalid. A valid bookmark leaves the recordset there, so CursorPosChanged makes the
		/// next buffer access realign it.
		/// </summary>
		public override bool BookmarkValid( IntPtr Bookmark)
		{
			bool result = false;

			if ( Bookmark != IntPtr.Zero)
			{
				try
				{
					TOleVarData bookmark = (TOleVarData)Marshal.PtrToStructure(Bookmark, typeof(TOleVarData));

					if ( bookmark.VT != VtNull)
					{
						Recordset.Bookmark = bookmark;
						CursorPosChanged();
						result = true;
					}
				}
				catch (Exception)
				{
				}
			}

			return result;
		}

		/// <summary>
		/// Cancels any pending dataset edit first, then cancels the batch in the scope mapped
		/// through pqle6klR3. If ADO ends at both BOF and EOF while rows remain, it is moved to the
		/// first row before the buffers are refetched.
		/// </summary>
		public void CancelBatch( [DefaultParameterValue(TAffectRecords.arAll)] TAffectRecords AffectRecords)
		{
			Cancel();
			UpdateCursorPos();
			Recordset.CancelBatch(Units.ADODB.pqle6klR3[(int)(byte)AffectRecords]);

			if ( (short)Recordset.EOF != 0 && (short)Recordset.BOF != 0 && Recordset.RecordCount > 0)
			{
				Recordset.MoveFirst();
			}
			else
			{
				UpdateCursorPos();
			}

			Resync(default(TResyncMode));
		}

		public void CancelUpdates()
		{
			CancelBatch(TAffectRecords.arAll);
		}

		/// <summary>
		/// Takes the source's rows through an ADO clone with the lock type mapped by q8CUUfUFa; if
		/// opening fails, mainRecordset is dropped so no half-adopted clone remains.
		/// </summary>
		public void Clone( TCustomADODataSet Source, [DefaultParameterValue(TADOLockType.ltUnspecified)] TADOLockType LockType)
		{
			Close();
			mainRecordset = Source.Recordset.Clone(Units.ADODB.q8CUUfUFa[(int)(byte)LockType]);

			try
			{
				Open();
			}
			catch (Exception)
			{
				mainRecordset = null;
				throw;
			}
		}

		/// <summary>
		/// SignMatrix decides the answer when either bookmark pointer is zero; a matrix value of 2
		/// sends both bookmarks to the recordset comparison.
		/// </summary>
		public override int CompareBookmarks( IntPtr Bookmark1, IntPtr Bookmark2)
		{
			int result = SignMatrix.Matrix[Bookmark1 == IntPtr.Zero ? 1 : 0, Bookmark2 == IntPtr.Zero ? 1 : 0];

			if ( result == 2)
			{
				try
				{
					long first;
					long second;
					TOleVarData bookmark1 = (TOleVarData)Marshal.PtrToStructure(Bookmark1, typeof(TOleVarData));
					TOleVarData bookmark2 = (TOleVarData)Marshal.PtrToStructure(Bookmark2, typeof(TOleVarData));

					// Subtracting 1 maps ADO's less, equal and greater results (0, 1, 2) onto -1,
					// 0 and 1; larger results, such as bookmarks ADO cannot compare, stay above 1.
					result = (int)Recordset.CompareBookmarks(bookmark1, bookmark2) - 1;

					// For those, both bookmarks are read as 64-bit numbers and compared
					// numerically; any exception makes the result 0.
					if ( result > 1)
					{
						first = Convert.ToInt64(Marshal.GetObjectForNativeVariant(Bookmark1));
						second = Convert.ToInt64(Marshal.GetObjectForNativeVariant(Bookmark2));

						if ( first > second)
						{
							result = 1;
						}
						else
						{
							result = -1;
						}
					}
				}
				catch (Exception)
				{
					result = 0;
				}
			}

			return result;
		}

		public override TStream CreateBlobStream( TField Field, TBlobStreamMode Mode)
		{
			return new TADOBlobStream((TBlobField)(object)Field, Mode);
		}

		/// <summary>
		/// The cursor is aligned and marked changed before deleting, and Resync refetches the
		/// buffers afterwards.
		/// </summary>
		public void DeleteRecords( [DefaultParameterValue(TAffectRecords.arAll)] TAffectRecords AffectRecords)
		{
			CheckActive();
			UpdateCursorPos();
			CursorPosChanged();
			Units.ADODB.ZQ6fV5KMo(this, AffectRecords);
			Resync(default(TResyncMode));
		}

		[Browsable(false)]
		public bool EnableBCD
		{
			get
			{
				return enableBcdValue;
			}

			set
			{
				enableBcdValue = value;
			}
		}

		/// <summary>
		/// The bookmarks are copied into a variant array with bounds 0 to count-1, so three
		/// bookmarks give bounds 0 to 2, and assigned as Filter. The text filter and group are
		/// cleared first. Filtered is set only after First succeeds and is switched off again if
		/// anything fails.
		/// </summary>
		public void FilterOnBookmarks( params object[] Bookmarks)
		{
			if (Bookmarks != null)
			{
				Bookmarks = (object[])Bookmarks.Clone();
			}

			CheckBrowseMode();

			int count = Bookmarks == null ? 0 : Bookmarks.Length;
			int[] bounds = new int[2];
			bounds[0] = 0;
			bounds[1] = count - 1;
			object filter = OleVariantHelper.op_Implicit(Units.Variants.VarArrayCreate(bounds, 12));

			for (int i = 0; i < count; i++)
			{
				OleVariantHelper.set_Items(filter, new int[] { i }, Bookmarks[i]);
			}

			base.SetFilterText("");
			filterGroupValue = TFilterGroup.fgUnassigned;
			DestroyLookupCursor();

			try
			{
				Recordset.Filter = filter;
				First();
				base.SetFiltered(true);
			}
			catch (Exception)
			{
				base.SetFiltered(false);
				throw;
			}
		}

		public override int GetBlobFieldData( int FieldNo, ref byte[] Buffer)
		{
			return base.GetBlobFieldData(FieldNo, ref Buffer);
		}

		/// <summary>
		/// With parameters, each parameter whose name matches a master field pairs that field with
		/// the detail field of the same name, the detail field being looked up only when the master
		/// one was found. With MasterFields instead, master fields come from that list and detail
		/// fields from IndexName, else IndexFieldNames, else the first primary index after
		/// UpdateIndexDefs.
		/// </summary>
		public override void GetDetailLinkFields( TObjectList MasterFields, TObjectList DetailFields)
		{
			MasterFields.Clear();
			DetailFields.Clear();

			if ( DataSource != null && DataSource.DataSet != null)
			{
				if ( this.Parameters.Count > 0)
				{
					for (int i = 0; i < this.Parameters.Count; i++)
					{
						if ( AddLinkField(this.Parameters.get_Items(i).Name, DataSource.DataSet, MasterFields))
						{
							AddLinkField(this.Parameters.get_Items(i).Name, this, DetailFields);
						}
					}
				}
				else if ( Elrevia.Delphi.Units.System.bdb(this.MasterFields, "") != 0)
				{
					TIndexDef indexDef = null;

					DataSource.DataSet.GetFieldList(MasterFields, this.MasterFields);
					UpdateIndexDefs();

					if ( Elrevia.Delphi.Units.System.bdb(IndexName, "") != 0)
					{
						indexDef = IndexDefs.Find(IndexName);
					}
					else if ( Elrevia.Delphi.Units.System.bdb(IndexFieldNames, "") != 0)
					{
						indexDef = IndexDefs.GetIndexForFields(IndexFieldNames, false);
					}
					else
					{
						for (int i = 0; i < IndexDefs.Count; i++)
						{
							if ( (IndexDefs[i].Options & TIndexOptions.ixPrimary) != 0)
							{
								indexDef = IndexDefs[i];
								break;
							}
						}
					}

					if ( indexDef != null)
					{
						GetFieldList(DetailFields, indexDef.Fields);
					}
				}
			}
		}

		/// <summary>
		/// Defaults to native format, so CopyVariantToBuffer runs DataConvert for dates, BCD and
		/// byte arrays.
		/// </summary>
		public override bool GetFieldData( TField Field, IntPtr Buffer)
		{
			return GetFieldData(Field, Buffer, true);
		}

		/// <summary>
		/// Fetches lazily and caches: a slot whose type tag reads as zero for a data field is
		/// filled from the ADO field and written back, so later reads use the slot. Null gives
		/// false, and only with a non-zero Buffer is the value converted into it.
		/// </summary>
		public override unsafe bool GetFieldData( TField Field, IntPtr Buffer, bool NativeFormat)
		{
			FieldState state = default(FieldState);
			IntPtr recordBuffer = IntPtr.Zero;
			bool result;

			state.IsSet = NativeFormat;
			state.ValueOffset = Buffer;
			state.Field = Field;

			// A Reserved cleared by DataEvent triggers RefreshReserved, which captures the new
			// value and refetches the buffers before this read.
			if ( Reserved == null)
			{
				RefreshReserved(this);
			}

			result = GetActiveRecBuf(ref recordBuffer);

			if ( result)
			{
				state.ValueSize = new IntPtr(recordBuffer.ToInt32() + sizeof(OleVariantRecord) + state.Field.Index * sizeof(TOleVarData));
				state.OleData = (TOleVarData)Marshal.PtrToStructure(state.ValueSize, typeof(TOleVarData));

				if ( Marshal.ReadInt16(state.ValueSize) == 0 && state.Field.FieldNo > 0)
				{
					// Deleted rows cannot be read from ADO, so they yield null; otherwise the
					// recordset is realigned to this buffer before the field is read.
					if ((Marshal.ReadInt32(recordBuffer, 17) & AdRecDeleted) == 0)
					{
						UpdateRecordSetPosition(recordBuffer);
						state.OleData = TOleVarData.FromObject(Recordset.Fields[state.Field.FieldNo - 1].Value);
					}
					else
					{
						state.OleData = Units.ADOInt.NullVariantData;
					}

					if ( state.OleData.VT == VtEmpty)
					{
						state.OleData = Units.ADOInt.NullVariantData;
					}

					Marshal.StructureToPtr((object)state.OleData, state.ValueSize, false);
				}
				else
				{
					state.OleData = (TOleVarData)Marshal.PtrToStructure(state.ValueSize, typeof(TOleVarData));
				}

				result = state.OleData.VT != VtNull;

				if ( result && state.ValueOffset != IntPtr.Zero)
				{
					CopyVariantToBuffer(this, ref state);
				}
			}

			return result;
		}

		public override bool GetFieldData( int FieldNo, IntPtr Buffer)
		{
			return GetFieldData(FieldByNumber(FieldNo), Buffer);
		}

		/// <summary>
		/// Record numbers count as sequenced only with approximate positioning, a client-side
		/// cursor and no filter; a missing recordset gives false.
		/// </summary>
		public override bool IsSequenced()
		{
			return !(Recordset == null || (short)Recordset.Supports(AdApproxPosition) == 0 || CursorLocation == TCursorLocation.clUseServer || Filtered);
		}

		/// <summary>
		/// The file is opened as cmdFile with batch-optimistic locking, the file name standing in
		/// as command text.
		/// </summary>
		public void LoadFromFile( string FileName)
		{
			Close();
			CommandType = TCommandType.cmdFile;
			LockType = TADOLockType.ltBatchOptimistic;
			CommandText = FileName;
			Open();
		}

		/// <summary>
		/// Unlike Lookup, a match moves the visible cursor, and the buffers are refetched around
		/// the found record.
		/// </summary>
		public override bool Locate( string KeyFields, [Variant] object KeyValues, TLocateOptions Options)
		{
			bool result;

			DoBeforeScroll();
			result = LocateRecord(KeyFields, OleVariantHelper.op_Implicit(KeyValues), Options, true);

			if ( result)
			{
				Resync(TResyncMode.rmExact | TResyncMode.rmCenter);
				DoAfterScroll();
			}

			return result;
		}

		/// <summary>
		/// LocateRecord without syncing copies the found row into TempBuffer; in dsCalcFields the
		/// requested values, including calculated ones, are read from that buffer while the visible
		/// cursor stays put. No match returns Null.
		/// </summary>
		[return: Variant]
		public override object Lookup( string KeyFields, [Variant] object KeyValues, string ResultFields)
		{
			object result = Units.Variants.Null();

			if ( LocateRecord(KeyFields, OleVariantHelper.op_Implicit(KeyValues), default(TLocateOptions), false))
			{
				SetTempState( TDataSetState.dsCalcFields);

				try
				{
					CalculateFields(TempBuffer());
					result = get_FieldValues(ResultFields);
				}
				finally
				{
					RestoreState( TDataSetState.dsBrowse);
				}
			}

			return result;
		}

		/// <summary>
		/// Returns the next result without switching this dataset to it; the caller may assign it
		/// to another dataset's Recordset.
		/// </summary>
		public _Recordset NextRecordset( ref int RecordsAffected)
		{
			_Recordset result;
			object affected;

			CheckBrowseMode();
			result = Recordset.NextRecordset(out affected);
			RecordsAffected = OleVariantHelper.op_Implicit(affected);
			return result;
		}

		public void Requery( [DefaultParameterValue(default(TExecuteOptions))] TExecuteOptions Options)
		{
			CheckBrowseMode();
			InternalRequery(Options);
			First();
		}

		/// <summary>
		/// An existing file is deleted first, and a name whose lower-cased extension matches the
		/// encoded one is saved as pfXML whatever Format was passed.
		/// </summary>
		public void SaveToFile( [DefaultParameterValue("")] string FileName, [DefaultParameterValue(TPersistFormat.pfADTG)] TPersistFormat Format)
		{
			CheckBrowseMode();

			if ( System.IO.File.Exists(FileName))
			{
				Units.SysUtils.DeleteFile(FileName);
			}

			string extension = System.IO.Path.GetExtension(FileName);
			string lowered;

			if ( Elrevia.Delphi.Units.System.bdb(extension, null) != 0)
			{
				lowered = extension.ToLower();
			}
			else
			{
				lowered = "";
			}

			if ( Elrevia.Delphi.Units.System.bdb(lowered, TextHelpers.DecodeBase64Unicode("LgB4AG0AbAA=")) == 0)
			{
				Format = TPersistFormat.pfXML;
			}

			Recordset.Save(FileName, (byte)Format);
			CursorPosChanged();
		}

		/// <summary>
		/// Seek works on the recordset's current index; a not-found result or an exception returns
		/// false and only marks the position changed. On success the buffers are refetched around
		/// the found record.
		/// </summary>
		public bool Seek( [Variant] object KeyValues, [DefaultParameterValue(TSeekOption.soFirstEQ)] TSeekOption SeekOption)
		{
			bool result;

			DoBeforeScroll();
			CheckBrowseMode();

			try
			{
				Recordset.Seek(OleVariantHelper.op_Implicit(KeyValues), Units.ADODB.OLrgSoZd5[(int)(byte)SeekOption]);
				result = Recordset.EOF == Elrevia.Delphi.WordBool.MinValue;
			}
			catch (Exception)
			{
				result = false;
			}

			if ( result)
			{
				Resync(TResyncMode.rmExact | TResyncMode.rmCenter);
				DoAfterScroll();
			}
			else
			{
				CursorPosChanged();
			}

			return result;
		}

		/// <summary>
		/// Each set TCursorOption adds its o11dCOGZe entry to one mask, and ADO answers true only
		/// if it supports all of them; for coIndex alone the mask is just that option's entry.
		/// </summary>
		public bool Supports( TCursorOptions CursorOptions)
		{
			uint options = 0;

			CheckActive();

			for (TCursorOption option = TCursorOption.coHoldRecords; option <= TCursorOption.coIndex; option++)
			{
				if ( (byte)option < 16 && ((ushort)CursorOptions & (1 << (byte)option)) != 0)
				{
					options += Units.ADODB.o11dCOGZe[(int)(byte)option];
				}
			}

			return (short)Recordset.Supports(options) != 0;
		}

		/// <summary>
		/// Sends pending batch changes in the scope mapped through pqle6klR3, then refetches the
		/// buffers.
		/// </summary>
		public void UpdateBatch( [DefaultParameterValue(TAffectRecords.arAll)] TAffectRecords AffectRecords)
		{
			CheckBrowseMode();
			Recordset.UpdateBatch(Units.ADODB.pqle6klR3[(int)(byte)AffectRecords]);
			UpdateCursorPos();
			Resync(default(TResyncMode));
		}

		/// <summary>
		/// Deleted is checked before new, and new before modified, so a new row that was later
		/// deleted reports usDeleted.
		/// </summary>
		public override TUpdateStatus UpdateStatus()
		{
			TRecordStatusSet status = ReadRecordStatus();

			if ( (status & TRecordStatusSet.rsDeleted) != 0)
			{
				return TUpdateStatus.usDeleted;
			}
			else if ( (status & TRecordStatusSet.rsNew) != 0)
			{
				return TUpdateStatus.usInserted;
			}
			else if ( (status & TRecordStatusSet.rsModified) != 0)
			{
				return TUpdateStatus.usModified;
			}
			else
			{
				return TUpdateStatus.usUnmodified;
			}
		}

		[Browsable(false)]
		public string DesignerData
		{
			get
			{
				return designerDataValue;
			}

			set
			{
				designerDataValue = value;
			}
		}

		[Browsable(false)]
		public string IndexName
		{
			get
			{
				return ReadIndexName();
			}

			set
			{
				SetIndexName(value);
			}
		}

		[Browsable(false)]
		public int IndexFieldCount
		{
			get
			{
				return CountIndexFields();
			}
		}

		/// <summary>
		/// Exposed to other .NET languages under the name IndexFields; read IndexFieldCount first
		/// so the list behind it is current.
		/// </summary>
		[IndexerName("IndexFields")]
		[Browsable(false)]
		public TField this[int Index]
		{
			get
			{
				return GetIndexField(Index);
			}

			set
			{
				SetIndexField(Index, value);
			}
		}

		[Browsable(false)]
		public TFilterGroup FilterGroup
		{
			get
			{
				return ReadFilterGroup();
			}

			set
			{
				SetFilterGroup(value);
			}
		}

		[Browsable(false)]
		public Properties Properties
		{
			get
			{
				return ReadProperties();
			}
		}

		/// <summary>
		/// Assigning adopts an already open recordset through SetRecordset.
		/// </summary>
		[Browsable(false)]
		public _Recordset Recordset
		{
			get
			{
				return mainRecordset;
			}

			set
			{
				SetRecordset(value);
			}
		}

		[Browsable(false)]
		public TObjectStates RecordsetState
		{
			get
			{
				return ReadRecordsetState();
			}
		}

		[Browsable(false)]
		public TRecordStatusSet RecordStatus
		{
			get
			{
				return ReadRecordStatus();
			}
		}

		[Browsable(false)]
		public string Sort
		{
			get
			{
				return ReadSort();
			}

			set
			{
				SetSort(value);
			}
		}

		[DefaultValue((short)0)]
		[Browsable(true)]
		public new bool Active
		{
			get
			{
				return base.Active;
			}

			set
			{
				base.Active = value;
			}
		}

		[Browsable(true)]
		[DefaultValue((short)(-1))]
		public new bool AutoCalcFields
		{
			get
			{
				return base.AutoCalcFields;
			}

			set
			{
				base.AutoCalcFields = value;
			}
		}

		[DefaultValue(1)]
		[Browsable(true)]
		public int CacheSize
		{
			get
			{
				return ReadCacheSize();
			}

			set
			{
				SetCacheSize(value);
			}
		}

		[Browsable(true)]
		public TADOConnection Connection
		{
			get
			{
				return ReadConnection();
			}

			set
			{
				SetConnection(value);
			}
		}

		[Browsable(true)]
		public string ConnectionString
		{
			get
			{
				return ReadConnectionString();
			}

			set
			{
				SetConnectionString(value);
			}
		}

		[Browsable(true)]
		[DefaultValue((short)1)]
		public TCursorLocation CursorLocation
		{
			get
			{
				return ReadCursorLocation();
			}

			set
			{
				SetCursorLocation(value);
			}
		}

		[Browsable(true)]
		[DefaultValue((short)2)]
		public TCursorType CursorType
		{
			get
			{
				return ReadCursorType();
			}

			set
			{
				SetCursorType(value);
			}
		}

		[Browsable(true)]
		[DefaultValue((short)0)]
		public TExecuteOptions ExecuteOptions
		{
			get
			{
				return ReadExecuteOptions();
			}

			set
			{
				SetExecuteOptions(value);
			}
		}

		[Browsable(true)]
		public new string Filter
		{
			get
			{
				return base.Filter;
			}

			set
			{
				base.Filter = value;
			}
		}

		[Browsable(true)]
		[DefaultValue((short)0)]
		public new bool Filtered
		{
			get
			{
				return base.Filtered;
			}

			set
			{
				base.Filtered = value;
			}
		}

		[Browsable(true)]
		[DefaultValue((short)3)]
		public TADOLockType LockType
		{
			get
			{
				return ReadLockType();
			}

			set
			{
				SetLockType(value);
			}
		}

		[DefaultValue((short)0)]
		[Browsable(true)]
		public TMarshalOption MarshalOptions
		{
			get
			{
				return ReadMarshalOptions();
			}

			set
			{
				SetMarshalOptions(value);
			}
		}

		[Browsable(true)]
		[DefaultValue(0)]
		public int MaxRecords
		{
			get
			{
				return ReadMaxRecords();
			}

			set
			{
				SetMaxRecords(value);
			}
		}

		/// <summary>
		/// Synchronized members lock this instance; this and the following wrappers only re-expose
		/// the base class's events and accessors.
		/// </summary>
		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetNotifyEvent get_BeforeOpen()
		{
			return base.get_BeforeOpen();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_BeforeOpen(TDataSetNotifyEvent Value)
		{
			base.set_BeforeOpen(Value);
		}

		public new event TDataSetNotifyEvent BeforeOpen
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.BeforeOpen += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.BeforeOpen -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetNotifyEvent get_AfterOpen()
		{
			return base.get_AfterOpen();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_AfterOpen(TDataSetNotifyEvent Value)
		{
			base.set_AfterOpen(Value);
		}

		public new event TDataSetNotifyEvent AfterOpen
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.AfterOpen += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.AfterOpen -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetNotifyEvent get_BeforeClose()
		{
			return base.get_BeforeClose();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_BeforeClose(TDataSetNotifyEvent Value)
		{
			base.set_BeforeClose(Value);
		}

		public new event TDataSetNotifyEvent BeforeClose
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.BeforeClose += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.BeforeClose -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetNotifyEvent get_AfterClose()
		{
			return base.get_AfterClose();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_AfterClose(TDataSetNotifyEvent Value)
		{
			base.set_AfterClose(Value);
		}

		public new event TDataSetNotifyEvent AfterClose
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.AfterClose += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.AfterClose -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetNotifyEvent get_BeforeInsert()
		{
			return base.get_BeforeInsert();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_BeforeInsert(TDataSetNotifyEvent Value)
		{
			base.set_BeforeInsert(Value);
		}

		public new event TDataSetNotifyEvent BeforeInsert
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.BeforeInsert += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.BeforeInsert -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetNotifyEvent get_AfterInsert()
		{
			return base.get_AfterInsert();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_AfterInsert(TDataSetNotifyEvent Value)
		{
			base.set_AfterInsert(Value);
		}

		public new event TDataSetNotifyEvent AfterInsert
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.AfterInsert += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.AfterInsert -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetNotifyEvent get_BeforeEdit()
		{
			return base.get_BeforeEdit();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_BeforeEdit(TDataSetNotifyEvent Value)
		{
			base.set_BeforeEdit(Value);
		}

		public new event TDataSetNotifyEvent BeforeEdit
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.BeforeEdit += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.BeforeEdit -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetNotifyEvent get_AfterEdit()
		{
			return base.get_AfterEdit();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_AfterEdit(TDataSetNotifyEvent Value)
		{
			base.set_AfterEdit(Value);
		}

		public new event TDataSetNotifyEvent AfterEdit
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.AfterEdit += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.AfterEdit -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetNotifyEvent get_BeforePost()
		{
			return base.get_BeforePost();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_BeforePost(TDataSetNotifyEvent Value)
		{
			base.set_BeforePost(Value);
		}

		public new event TDataSetNotifyEvent BeforePost
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.BeforePost += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.BeforePost -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetNotifyEvent get_AfterPost()
		{
			return base.get_AfterPost();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_AfterPost(TDataSetNotifyEvent Value)
		{
			base.set_AfterPost(Value);
		}

		public new event TDataSetNotifyEvent AfterPost
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.AfterPost += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.AfterPost -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetNotifyEvent get_BeforeCancel()
		{
			return base.get_BeforeCancel();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_BeforeCancel(TDataSetNotifyEvent Value)
		{
			base.set_BeforeCancel(Value);
		}

		public new event TDataSetNotifyEvent BeforeCancel
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.BeforeCancel += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.BeforeCancel -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetNotifyEvent get_AfterCancel()
		{
			return base.get_AfterCancel();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_AfterCancel(TDataSetNotifyEvent Value)
		{
			base.set_AfterCancel(Value);
		}

		public new event TDataSetNotifyEvent AfterCancel
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.AfterCancel += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.AfterCancel -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetNotifyEvent get_BeforeDelete()
		{
			return base.get_BeforeDelete();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_BeforeDelete(TDataSetNotifyEvent Value)
		{
			base.set_BeforeDelete(Value);
		}

		public new event TDataSetNotifyEvent BeforeDelete
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.BeforeDelete += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.BeforeDelete -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetNotifyEvent get_AfterDelete()
		{
			return base.get_AfterDelete();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_AfterDelete(TDataSetNotifyEvent Value)
		{
			base.set_AfterDelete(Value);
		}

		public new event TDataSetNotifyEvent AfterDelete
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.AfterDelete += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.AfterDelete -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetNotifyEvent get_BeforeScroll()
		{
			return base.get_BeforeScroll();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_BeforeScroll(TDataSetNotifyEvent Value)
		{
			base.set_BeforeScroll(Value);
		}

		public new event TDataSetNotifyEvent BeforeScroll
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.BeforeScroll += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.BeforeScroll -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetNotifyEvent get_AfterScroll()
		{
			return base.get_AfterScroll();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_AfterScroll(TDataSetNotifyEvent Value)
		{
			base.set_AfterScroll(Value);
		}

		public new event TDataSetNotifyEvent AfterScroll
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.AfterScroll += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.AfterScroll -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetNotifyEvent get_BeforeRefresh()
		{
			return base.get_BeforeRefresh();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_BeforeRefresh(TDataSetNotifyEvent Value)
		{
			base.set_BeforeRefresh(Value);
		}

		public new event TDataSetNotifyEvent BeforeRefresh
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.BeforeRefresh += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.BeforeRefresh -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetNotifyEvent get_AfterRefresh()
		{
			return base.get_AfterRefresh();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_AfterRefresh(TDataSetNotifyEvent Value)
		{
			base.set_AfterRefresh(Value);
		}

		public new event TDataSetNotifyEvent AfterRefresh
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.AfterRefresh += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.AfterRefresh -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetNotifyEvent get_OnCalcFields()
		{
			return base.get_OnCalcFields();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_OnCalcFields(TDataSetNotifyEvent Value)
		{
			base.set_OnCalcFields(Value);
		}

		public new event TDataSetNotifyEvent OnCalcFields
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.OnCalcFields += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.OnCalcFields -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetErrorEvent get_OnDeleteError()
		{
			return base.get_OnDeleteError();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_OnDeleteError(TDataSetErrorEvent Value)
		{
			base.set_OnDeleteError(Value);
		}

		public new event TDataSetErrorEvent OnDeleteError
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.OnDeleteError += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.OnDeleteError -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetErrorEvent get_OnEditError()
		{
			return base.get_OnEditError();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_OnEditError(TDataSetErrorEvent Value)
		{
			base.set_OnEditError(Value);
		}

		public new event TDataSetErrorEvent OnEditError
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.OnEditError += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.OnEditError -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TFilterRecordEvent get_OnFilterRecord()
		{
			return base.get_OnFilterRecord();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_OnFilterRecord(TFilterRecordEvent Value)
		{
			base.set_OnFilterRecord(Value);
		}

		public new event TFilterRecordEvent OnFilterRecord
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.OnFilterRecord += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.OnFilterRecord -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetNotifyEvent get_OnNewRecord()
		{
			return base.get_OnNewRecord();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_OnNewRecord(TDataSetNotifyEvent Value)
		{
			base.set_OnNewRecord(Value);
		}

		public new event TDataSetNotifyEvent OnNewRecord
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.OnNewRecord += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.OnNewRecord -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new TDataSetErrorEvent get_OnPostError()
		{
			return base.get_OnPostError();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public new void set_OnPostError(TDataSetErrorEvent Value)
		{
			base.set_OnPostError(Value);
		}

		public new event TDataSetErrorEvent OnPostError
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { base.OnPostError += value; }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { base.OnPostError -= value; }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public TWillChangeFieldEvent get_OnWillChangeField()
		{
			return willChangeFieldHandler;
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public void set_OnWillChangeField(TWillChangeFieldEvent Value)
		{
			willChangeFieldHandler = Value;
		}

		/// <summary>
		/// These custom accessors keep one handler: add overwrites the slot, and remove clears it
		/// only when the same delegate is passed.
		/// </summary>
		public event TWillChangeFieldEvent OnWillChangeField
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { set_OnWillChangeField(value); }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { if (get_OnWillChangeField() == value) set_OnWillChangeField(null); }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public TFieldChangeCompleteEvent get_OnFieldChangeComplete()
		{
			return fieldChangeCompleteHandler;
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public void set_OnFieldChangeComplete(TFieldChangeCompleteEvent Value)
		{
			fieldChangeCompleteHandler = Value;
		}

		public event TFieldChangeCompleteEvent OnFieldChangeComplete
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { set_OnFieldChangeComplete(value); }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { if (get_OnFieldChangeComplete() == value) set_OnFieldChangeComplete(null); }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public TWillChangeRecordEvent get_OnWillChangeRecord()
		{
			return willChangeRecordHandler;
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public void set_OnWillChangeRecord(TWillChangeRecordEvent Value)
		{
			willChangeRecordHandler = Value;
		}

		public event TWillChangeRecordEvent OnWillChangeRecord
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { set_OnWillChangeRecord(value); }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { if (get_OnWillChangeRecord() == value) set_OnWillChangeRecord(null); }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public TRecordChangeCompleteEvent get_OnRecordChangeComplete()
		{
			return recordChangeCompleteHandler;
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public void set_OnRecordChangeComplete(TRecordChangeCompleteEvent Value)
		{
			recordChangeCompleteHandler = Value;
		}

		public event TRecordChangeCompleteEvent OnRecordChangeComplete
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { set_OnRecordChangeComplete(value); }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { if (get_OnRecordChangeComplete() == value) set_OnRecordChangeComplete(null); }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public TRecordsetReasonEvent get_OnWillChangeRecordset()
		{
			return willChangeRecordsetHandler;
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public void set_OnWillChangeRecordset(TRecordsetReasonEvent Value)
		{
			willChangeRecordsetHandler = Value;
		}

		public event TRecordsetReasonEvent OnWillChangeRecordset
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { set_OnWillChangeRecordset(value); }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { if (get_OnWillChangeRecordset() == value) set_OnWillChangeRecordset(null); }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public TRecordsetErrorEvent get_OnRecordsetChangeComplete()
		{
			return recordsetChangeCompleteHandler;
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public void set_OnRecordsetChangeComplete(TRecordsetErrorEvent Value)
		{
			recordsetChangeCompleteHandler = Value;
		}

		public event TRecordsetErrorEvent OnRecordsetChangeComplete
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { set_OnRecordsetChangeComplete(value); }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { if (get_OnRecordsetChangeComplete() == value) set_OnRecordsetChangeComplete(null); }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public TRecordsetReasonEvent get_OnWillMove()
		{
			return willMoveHandler;
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public void set_OnWillMove(TRecordsetReasonEvent Value)
		{
			willMoveHandler = Value;
		}

		public event TRecordsetReasonEvent OnWillMove
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { set_OnWillMove(value); }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { if (get_OnWillMove() == value) set_OnWillMove(null); }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public TRecordsetErrorEvent get_OnMoveComplete()
		{
			return moveCompleteHandler;
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public void set_OnMoveComplete(TRecordsetErrorEvent Value)
		{
			moveCompleteHandler = Value;
		}

		public event TRecordsetErrorEvent OnMoveComplete
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { set_OnMoveComplete(value); }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { if (get_OnMoveComplete() == value) set_OnMoveComplete(null); }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public TEndOfRecordsetEvent get_OnEndOfRecordset()
		{
			return endOfRecordsetHandler;
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public void set_OnEndOfRecordset(TEndOfRecordsetEvent Value)
		{
			endOfRecordsetHandler = Value;
		}

		public event TEndOfRecordsetEvent OnEndOfRecordset
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { set_OnEndOfRecordset(value); }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { if (get_OnEndOfRecordset() == value) set_OnEndOfRecordset(null); }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public TRecordsetEvent get_OnFetchComplete()
		{
			return fetchCompleteHandler;
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public void set_OnFetchComplete(TRecordsetEvent Value)
		{
			fetchCompleteHandler = Value;
		}

		public event TRecordsetEvent OnFetchComplete
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { set_OnFetchComplete(value); }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { if (get_OnFetchComplete() == value) set_OnFetchComplete(null); }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public TFetchProgressEvent get_OnFetchProgress()
		{
			return fetchProgressHandler;
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public void set_OnFetchProgress(TFetchProgressEvent Value)
		{
			fetchProgressHandler = Value;
		}

		public event TFetchProgressEvent OnFetchProgress
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { set_OnFetchProgress(value); }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { if (get_OnFetchProgress() == value) set_OnFetchProgress(null); }
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public TRecordsetCreate get_OnRecordsetCreate()
		{
			return recordsetCreateHandler;
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		public void set_OnRecordsetCreate(TRecordsetCreate Value)
		{
			recordsetCreateHandler = Value;
		}

		public event TRecordsetCreate OnRecordsetCreate
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add { set_OnRecordsetCreate(value); }

			[MethodImpl(MethodImplOptions.Synchronized)]
			remove { if (get_OnRecordsetCreate() == value) set_OnRecordsetCreate(null); }
		}

		/// <summary>
		/// Produces the source (Second) and connection (First) for Recordset.Open. Asynchronous
		/// options need a Connection component. Ordinary command types are prepared and opened
		/// through the command object, so First stays EmptyParam.
		/// </summary>
		private static void PrepareOpenArguments( ref ObjectPair args, TCustomADODataSet dataSet)
		{
			if ( dataSet.Connection == null && (dataSet.ExecuteOptions & (TExecuteOptions.eoAsyncExecute | TExecuteOptions.eoAsyncFetch | TExecuteOptions.eoAsyncFetchNonBlocking)) != 0)
			{
				Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Units.ADOConst), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AQQBEAE8AQwBvAG4AcwB0ADoAUwBDAG8AbgBuAGUAYwB0AGkAbwBuAFIAZQBxAHUAaQByAGUAZAA=")), null);
			}

			dataSet.connectionChanged = false;
			args.First = Units.ADODB.EmptyParam;

			TCommandType commandType = dataSet.CommandType;

			if ( commandType != TCommandType.cmdFile && commandType != TCommandType.cmdTableDirect)
			{
				// Flag 1 stays raised while the dataset is open; InternalClose clears it.
				dataSet.SetConnectionFlag( 1, true);
				dataSet.Command.Initialize(true);
				Units.ADODB.lEtESR7vK(dataSet);
				args.Second = dataSet.Command.CommandObject;
			}
			else
			{
				// File and table-direct types bypass the command object: an opened Connection's
				// object, or else a non-empty connection string, becomes First and the command
				// text becomes Second.
				if ( dataSet.Connection != null)
				{
					dataSet.Connection.Open();
					args.First = dataSet.Connection.ConnectionObject;
				}
				else if ( Elrevia.Delphi.Units.System.bdb(dataSet.ConnectionString, "") != 0)
				{
					args.First = dataSet.ConnectionString;
				}

				dataSet.Command.CheckCommandText();
				args.Second = dataSet.CommandText;
			}
		}

		/// <summary>
		/// Creates the recordset object from the encoded class id and applies the cached location,
		/// cache size, record limit and index before Open, since these are read when the recordset
		/// opens.
		/// </summary>
		private static void CreateRecordset( ref ObjectPair args, TCustomADODataSet dataSet)
		{
			dataSet.mainRecordset = (_Recordset)Units.ADODB.fEcIpbNi3(new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAANQAzADUALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA==")));
			dataSet.Recordset.CursorLocation = Units.ADODB.PcflS7gsg[(int)(byte)dataSet.cursorLocationValue];
			dataSet.Recordset.CacheSize = dataSet.cacheSizeValue;
			dataSet.Recordset.MaxRecords = dataSet.maxRecordsValue;

			if ( Elrevia.Delphi.Units.System.bdb(dataSet.indexNameValue, "") != 0)
			{
				dataSet.Recordset.Index = dataSet.indexNameValue;
				dataSet.RebuildIndexFields();
			}

			dataSet.EnableEvents();

			// Only when OnRecordsetCreate is assigned is the connection attached this early,
			// either the dispatch object in First or the command's active connection, so the
			// handler receives a connected recordset.
			if ( dataSet.recordsetCreateHandler != null)
			{
				if ( Units.Variants.VarType(OleVariantHelper.op_Implicit(args.First)) == 9)
				{
					dataSet.Recordset.set_ActiveConnection(args.First);
				}
				else if ( dataSet.Command.CommandObject.get_ActiveConnection() != null)
				{
					dataSet.Recordset.set_ActiveConnection(dataSet.Command.CommandObject.get_ActiveConnection());
				}

				dataSet.recordsetCreateHandler.Invoke(dataSet, dataSet.mainRecordset);
			}
		}

		/// <summary>
		/// Adds a field definition for every ADO field whose type maps to something other than
		/// ftUnknown; unmapped columns get no definition.
		/// </summary>
		private static void AddFieldDef( ref BoolHolder autoIncInfo, TCustomADODataSet dataSet, Field field, TFieldDefs fieldDefs)
		{
			TFieldType fieldType = Units.ADODB.aDGAtJKa7(field.Type_, dataSet.EnableBCD);

			if ( fieldType != TFieldType.ftUnknown)
			{
				int size = 0;
				int precision = 0;
				int suffix = 0;
				TFieldDef fieldDef = fieldDefs.AddFieldDef();

				fieldDef.FieldNo = fieldDefs.Count;

				string name = field.Name;

				// Empty or duplicate names get a numbered suffix, first 1, then 2 and onwards,
				// until IndexOf finds no clash; unnamed columns use one encoded format and named
				// ones another.
				while (Elrevia.Delphi.Units.System.bdb(name, "") == 0 || fieldDefs.IndexOf(name) >= 0)
				{
					suffix++;

					if ( Elrevia.Delphi.Units.System.bdb(field.Name, "") == 0)
					{
						name = Units.SysUtils.Format(TextHelpers.DecodeBase64Unicode("QwBPAEwAVQBNAE4AJQBkAA=="), new object[] { (object)suffix });
					}
					else
					{
						name = Units.SysUtils.Format(TextHelpers.DecodeBase64Unicode("JQBzAF8AJQBkAA=="), new object[] { field.Name, (object)suffix });
					}
				}

				fieldDef.Name = name;

				// Numeric columns without scale and with precision below 10 become ftInteger, so
				// NUMERIC(9,0) maps to an integer while NUMERIC(10,0) keeps its mapped type.
				if ( field.Type_ == AdNumeric && field.NumericScale == 0 && field.Precision < 10)
				{
					fieldType = TFieldType.ftInteger;
				}

				switch ( fieldType)
				{
					case TFieldType.ftString:
					case TFieldType.ftBytes:
					case TFieldType.ftVarBytes:
					case TFieldType.ftFixedChar:
					case TFieldType.ftWideString:
					case TFieldType.ftFixedWideChar:
						size = field.DefinedSize;
						break;

					case TFieldType.ftInteger:
						// Integers become ftAutoInc only when the column property tested in
						// InternalInitFieldDefs exists and is true on this column.
						if ( autoIncInfo.Enabled && OleVariantHelper.op_Equality(field.Properties[AdoColumnProperties.wg.i2ObgHMb2].Value, OleVariantHelper.op_Implicit(true)))
						{
							fieldType = TFieldType.ftAutoInc;
						}
						break;

					case TFieldType.ftBCD:
						precision = field.Precision;
						// The scale is read as a signed byte and a negative result becomes 4; for
						// example a NumericScale of 255 reads as -1 and gives size 4.
						size = (sbyte)field.NumericScale;

						if ( size < 0)
						{
							size = 4;
						}
						break;

					case TFieldType.ftGuid:
						size = 38;
						break;
				}

				if ( (AdFldRowID & field.Attributes) != 0)
				{
					fieldDef.Attributes = fieldDef.Attributes | TFieldAttributes.faHiddenCol;
				}

				if ( (AdFldFixed & field.Attributes) != 0)
				{
					fieldDef.Attributes = fieldDef.Attributes | TFieldAttributes.faFixed;
				}

				// Columns without any updatable attribute bit, and every auto-increment column,
				// become read-only fields.
				if ( (AdFldUpdatableMask & field.Attributes) == 0 || fieldType == TFieldType.ftAutoInc)
				{
					fieldDef.Attributes = fieldDef.Attributes | TFieldAttributes.faReadonly;
				}

				fieldDef.DataType = fieldType;
				fieldDef.Size = size;
				fieldDef.Precision = precision;

				// A nested dataset column turns ObjectView on, but only before any persistent
				// fields exist.
				if ( fieldDef.DataType == TFieldType.ftDataSet && dataSet.Fields.Count == 0)
				{
					dataSet.ObjectView = true;
				}
			}
		}

		/// <summary>
		/// Lays out one binding at the running offset: status at offset, length at offset + 4,
		/// value at offset + 8. Wide-string columns need two bytes per character, so their size is
		/// doubled unless it is uint.MaxValue, where doubling would overflow.
		/// </summary>
		private static void InitBinding( ref DBBINDING binding, DBCOLUMNINFO column, ref uint offset)
		{
			binding = default(DBBINDING);
			binding.dwPart = 7;
			binding.iOrdinal = column.iOrdinal;
			binding.wType = column.wType;
			binding.obStatus = offset;
			binding.obLength = offset + 4;
			binding.obValue = offset + 8;

			if ( binding.wType == DbTypeWStr && column.ulColumnSize != uint.MaxValue)
			{
				binding.cbMaxLen = column.ulColumnSize << 1;
			}
			else
			{
				binding.cbMaxLen = column.ulColumnSize;
			}

			// The offset advances by the value size plus 15, rounded down to a multiple of 8: a
			// 10-byte value advances it by 24, and a 20-character wide string (40 bytes) by 48,
			// leaving the 8-byte header plus room for the value.
			offset = offset + ((binding.cbMaxLen + 15) & 0xFFFFFFF8);
		}

		/// <summary>
		/// Builds an accessor covering every column of the rowset in one row buffer; the
		/// column-info and string buffers from GetColumnInfo are freed in finally even when
		/// creating the accessor fails.
		/// </summary>
		private static void SetAccessorInfo( TCustomADODataSet dataSet)
		{
			uint columnCount = 0;
			IntPtr stringsBuffer = IntPtr.Zero;
			IntPtr columnInfo;
			DBCOLUMNINFO[] columns = new DBCOLUMNINFO[4097];
			IColumnsInfo columnsInfo = (IColumnsInfo)(object)dataSet.rowset;

			Units.ComObj.OleCheck(columnsInfo.GetColumnInfo(ref columnCount, out columnInfo, out stringsBuffer));

			try
			{
				uint bindingOffset = 0;

				// Column info is copied into a fixed array of 4097 entries, from which the first
				// columnCount are bound.
				Array.Copy((Array)((object)Units.WinUtils.NativeBufToArray(columnInfo, (Array)columns) as DBCOLUMNINFO[]), (Array)columns, 4097);

				DBBINDING[] bindings = new DBBINDING[(int)columnCount < 0 ? 0 : (int)columnCount];

				// prepare bindings
				for (uint i = 0; i < columnCount; i++)
				{
					InitBinding(ref bindings[(int)i], columns[(int)i], ref bindingOffset);
				}

				// create accessor
				Units.ComObj.OleCheck(dataSet.accessor.CreateAccessor(DbAccessorRowData, columnCount, bindings, bindingOffset, ref dataSet.accessorHandle, IntPtr.Zero));

				dataSet.bindingSize = (int)bindingOffset;
			}
			finally
			{
				Units.ADODB.chj.Free(stringsBuffer);
				Units.ADODB.chj.Free(columnInfo);
			}
		}

		/// <summary>
		/// With an ancestor, the data is stored only when it differs from the ancestor's; without
		/// one, only when bdb finds it non-empty.
		/// </summary>
		private static bool DesignerDataStored( TCustomADODataSet dataSet, ref FilerHolder holder)
		{
			if ( holder.Filer.Ancestor != null)
			{
				return Elrevia.Delphi.Units.System.bdb(((object)holder.Filer.Ancestor as TCustomADODataSet).DesignerData, dataSet.DesignerData) != 0;
			}
			else
			{
				return Elrevia.Delphi.Units.System.bdb(dataSet.DesignerData, "") != 0;
			}
		}

		/// <summary>
		/// True as soon as one master field value differs from the parameter of the same name; with
		/// no data source nothing has changed.
		/// </summary>
		private static bool MasterParamsChanged( TCustomADODataSet dataSet)
		{
			bool result = false;

			if ( dataSet.MasterDataLink.DataSource != null)
			{
				for (int i = 0; i < dataSet.MasterDataLink.Fields.Count; i++)
				{
					TField field = dataSet.MasterDataLink.Fields[i] as TField;

					if ( VariantHelper.op_Inequality(dataSet.Parameters.ParamByName(field.FieldName).Value, field.Value))
					{
						result = true;
						break;
					}
				}
			}

			return result;
		}

		/// <summary>
		/// Converts the cached variant into the field's native buffer layout for the field's
		/// DataType; unsupported types raise an error naming the type and field.
		/// </summary>
		private static void CopyVariantToBuffer( TCustomADODataSet dataSet, ref FieldState state)
		{
			object value;
			byte[] bytes;
			IntPtr temp;
			decimal number;

			switch ( state.Field.DataType)
			{
				case TFieldType.ftString:
				case TFieldType.ftFixedChar:
				case TFieldType.ftGuid:
					// The string is read from the BSTR and an encoded suffix is appended before
					// conversion to bytes; wide strings below are handled the same way with two
					// bytes per character.
					bytes = Elrevia.Delphi.Units.System.BytesOf(string.Concat(Marshal.PtrToStringBSTR(state.OleData.bStrVal), TextHelpers.DecodeBase64Unicode("AAA=")));
					Marshal.Copy(bytes, 0, state.ValueOffset, bytes != null ? bytes.Length : 0);
					break;

				case TFieldType.ftWideString:
				case TFieldType.ftFixedWideChar:
					bytes = Elrevia.Delphi.Units.System.WideBytesOf(string.Concat(Marshal.PtrToStringBSTR(state.OleData.bStrVal), TextHelpers.DecodeBase64Unicode("AAA=")));
					Marshal.Copy(bytes, 0, state.ValueOffset, bytes != null ? bytes.Length : 0);
					break;

				// A one-byte variant is read through its byte member, anything else through the
				// matching 16-bit member, so narrower provider types still fill the 16-bit buffer.
				case TFieldType.ftSmallint:
					if ( state.OleData.VT == VtUI1)
					{
						Marshal.WriteInt16(state.ValueOffset, (short)state.OleData.cVal);
					}
					else
					{
						Marshal.WriteInt16(state.ValueOffset, state.OleData.iVal);
					}
					break;

				case TFieldType.ftWord:
					if ( state.OleData.VT == VtUI1)
					{
						Marshal.WriteInt16(state.ValueOffset, (short)state.OleData.bVal);
					}
					else
					{
						Marshal.WriteInt16(state.ValueOffset, (short)state.OleData.uiVal);
					}
					break;

				case TFieldType.ftInteger:
				case TFieldType.ftAutoInc:
					Marshal.WriteInt32(state.ValueOffset, state.OleData.lVal);
					break;

				case TFieldType.ftFloat:
				case TFieldType.ftCurrency:
					// Doubles are copied as their 8 raw bytes; other variant types are converted
					// to double through the runtime first.
					if ( state.OleData.VT == VtR8)
					{
						Marshal.WriteInt64(state.ValueOffset, state.OleData.dblVal);
					}
					else
					{
						value = Marshal.GetObjectForNativeVariant(state.ValueSize);
						Marshal.WriteInt64(state.ValueOffset, BitConverter.DoubleToInt64Bits(Convert.ToDouble(value)));
					}
					break;

				// BCD values pass through an 8-byte currency value: a currency variant is used as
				// is, anything else is converted to decimal and then to OLE currency. In native
				// format DataConvert turns that into the field's BCD layout, otherwise the
				// currency bytes are written directly.
				case TFieldType.ftBCD:
					if ( state.OleData.VT == VtCy)
					{
						if ( state.IsSet)
						{
							temp = Marshal.AllocHGlobal(8);

							try
							{
								Marshal.WriteInt64(temp, state.OleData.cyVal);
								dataSet.DataConvert(state.Field, temp, state.ValueOffset, true);
							}
							finally
							{
								Marshal.FreeHGlobal(temp);
							}
						}
						else
						{
							Marshal.WriteInt64(state.ValueOffset, state.OleData.cyVal);
						}
					}
					else
					{
						value = Marshal.GetObjectForNativeVariant(state.ValueSize);

						if ( value is decimal)
						{
							number = (decimal)value;
						}
						else
						{
							number = Convert.ToDecimal(value);
						}

						if ( state.IsSet)
						{
							temp = Marshal.AllocHGlobal(8);

							try
							{
								Marshal.WriteInt64(temp, decimal.ToOACurrency(number));
								dataSet.DataConvert(state.Field, temp, state.ValueOffset, true);
							}
							finally
							{
								Marshal.FreeHGlobal(temp);
							}
						}
						else
						{
							Marshal.WriteInt64(state.ValueOffset, decimal.ToOACurrency(number));
						}
					}
					break;

				case TFieldType.ftBoolean:
					Marshal.WriteInt16(state.ValueOffset, (short)(ushort)(short)state.OleData.vBool);
					break;

				case TFieldType.ftDate:
				case TFieldType.ftTime:
				case TFieldType.ftDateTime:
					// Dates are an 8-byte OLE date; in native format DataConvert turns it into the
					// field's date-time layout.
					if ( state.IsSet)
					{
						temp = Marshal.AllocHGlobal(8);

						try
						{
							Marshal.WriteInt64(temp, state.OleData.vDate);
							dataSet.DataConvert(state.Field, temp, state.ValueOffset, true);
						}
						finally
						{
							Marshal.FreeHGlobal(temp);
						}
					}
					else
					{
						Marshal.WriteInt64(state.ValueOffset, state.OleData.vDate);
					}
					break;

				case TFieldType.ftBytes:
				case TFieldType.ftVarBytes:
					if ( state.IsSet)
					{
						// In native format the safe array's data is accessed through mAtY1y6dX,
						// converted by DataConvert, and released through S2gq4Yg99 in finally.
						Units.WinUtils.SafeArrayCheck(AdoBindings.AdoConnection.mAtY1y6dX(state.OleData.pArray, out temp));

						try
						{
							dataSet.DataConvert(state.Field, temp, state.ValueOffset, true);
						}
						finally
						{
							Units.WinUtils.SafeArrayCheck(AdoBindings.AdoConnection.S2gq4Yg99(state.OleData.pArray));
						}
					}
					else
					{
						bytes = Marshal.GetObjectForNativeVariant(state.ValueSize) as byte[];
						Marshal.Copy(bytes, 0, state.ValueOffset, bytes != null ? bytes.Length : 0);
					}
					break;

				case TFieldType.ftLargeint:
					Marshal.WriteInt64(state.ValueOffset, state.OleData.int64Val);
					break;

				case TFieldType.ftBlob:
				case TFieldType.ftMemo:
				case TFieldType.ftGraphic:
				case TFieldType.ftFmtMemo:
				case TFieldType.ftParadoxOle:
				case TFieldType.ftDBaseOle:
				case TFieldType.ftTypedBinary:
				case TFieldType.ftVariant:
				case TFieldType.ftWideMemo:
					// Blob, memo and variant fields receive the variant itself rather than
					// converted data.
					Marshal.StructureToPtr((object)state.OleData, state.ValueOffset, false);
					break;

				default:
					Units.Db.DatabaseErrorFmt(Elrevia.Delphi.Units.System.bah(typeof(Units.ADOConst), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AQQBEAE8AQwBvAG4AcwB0ADoAUwBVAHMAdQBwAHAAbwByAHQAZQBkAEYAaQBlAGwAZABUAHkAcABlAA==")), new object[] { Units.Db.FieldTypeNames[(int)(byte)state.Field.DataType], state.Field.DisplayName }, null);
					break;
			}
		}

		private static void RefreshReserved( TCustomADODataSet dataSet)
		{
			dataSet.Reserved = (object)Units.ADODB.df8QFvacx(dataSet);
			dataSet.UpdateCursorPos();
			dataSet.Resync(default(TResyncMode));
		}

		/// <summary>
		/// Reverse of CopyVariantToBuffer: the variant type tag is taken from JXcpLMmYa by the
		/// field's DataType, then the native value is read into the matching variant member.
		/// Strings become new BSTRs, and BCD and byte arrays go through a temporary unmanaged
		/// buffer that is freed in finally.
		/// </summary>
		private static unsafe void BufferToVariant( TCustomADODataSet dataSet, ref SetFieldDataHolder.SetFieldDataArgs args, ref TOleVarData data)
		{
			IntPtr temp;
			byte[] bytes;
			decimal number;

			data.VT = (short)Units.ADODB.JXcpLMmYa[(int)(byte)args.i2ObgHMb2.DataType];

			switch ( args.i2ObgHMb2.DataType)
			{
				case TFieldType.ftString:
				case TFieldType.ftFixedChar:
				case TFieldType.ftGuid:
					data.bStrVal = Marshal.StringToBSTR(Marshal.PtrToStringAnsi(args.o7yn25EnX));
					break;

				case TFieldType.ftWideString:
				case TFieldType.ftFixedWideChar:
					data.bStrVal = Marshal.StringToBSTR(Marshal.PtrToStringUni(args.o7yn25EnX));
					break;

				case TFieldType.ftInteger:
				case TFieldType.ftAutoInc:
					data.intVal = Marshal.ReadInt32(args.o7yn25EnX);
					break;

				case TFieldType.ftSmallint:
					data.iVal = Marshal.ReadInt16(args.o7yn25EnX);
					break;

				case TFieldType.ftWord:
					data.uiVal = (ushort)Marshal.ReadInt16(args.o7yn25EnX);
					break;

				case TFieldType.ftBoolean:
					data.vBool = (Elrevia.Delphi.WordBool)(short)(Marshal.ReadInt16(args.o7yn25EnX) != 0 ? -1 : 0);
					break;

				case TFieldType.ftFloat:
				case TFieldType.ftCurrency:
					data.int64Val = Marshal.ReadInt64(args.o7yn25EnX);
					break;

				case TFieldType.ftBlob:
				case TFieldType.ftMemo:
				case TFieldType.ftGraphic:
				case TFieldType.ftVariant:
				case TFieldType.ftWideMemo:
					data = (TOleVarData)Marshal.PtrToStructure(args.o7yn25EnX, typeof(TOleVarData));
					break;

				// In native format DataConvert turns the field's date-time layout into the 8-byte
				// OLE date before it is stored.
				case TFieldType.ftDate:
				case TFieldType.ftTime:
				case TFieldType.ftDateTime:
					if ( args.N8mP82pP2)
					{
						temp = Marshal.AllocHGlobal(sizeof(Elrevia.Delphi.TDateTime));

						try
						{
							dataSet.DataConvert(args.i2ObgHMb2, args.o7yn25EnX, temp, false);
							data.vDate = Marshal.ReadInt64(temp);
						}
						finally
						{
							Marshal.FreeHGlobal(temp);
						}
					}
					else
					{
						data.vDate = Marshal.ReadInt64(args.o7yn25EnX);
					}
					break;

				// In native format DataConvert produces the 8-byte currency value directly;
				// otherwise the buffer already holds currency, which is wrapped as a decimal
				// variant.
				case TFieldType.ftBCD:
					if ( args.N8mP82pP2)
					{
						temp = Marshal.AllocHGlobal(8);

						try
						{
							dataSet.DataConvert(args.i2ObgHMb2, args.o7yn25EnX, temp, false);
							data.cyVal = Marshal.ReadInt64(temp);
						}
						finally
						{
							Marshal.FreeHGlobal(temp);
						}
					}
					else
					{
						number = decimal.FromOACurrency(Marshal.ReadInt64(args.o7yn25EnX));
						temp = Marshal.AllocHGlobal(sizeof(TOleVarData));

						try
						{
							Marshal.GetNativeVariantForObject((object)number, temp);
							data = (TOleVarData)Marshal.PtrToStructure(temp, typeof(TOleVarData));
						}
						finally
						{
							Marshal.FreeHGlobal(temp);
						}
					}
					break;

				case TFieldType.ftBytes:
				case TFieldType.ftVarBytes:
					// BYTE arrays in DataSet are 2 byte shorter than ADODB ones
					// adjust array size
					bytes = new byte[Math.Max(args.i2ObgHMb2.DataSize - 2, 0)];

					if ( args.N8mP82pP2)
					{
						temp = Marshal.AllocHGlobal(args.i2ObgHMb2.DataSize);

						try
						{
							dataSet.DataConvert(args.i2ObgHMb2, args.o7yn25EnX, temp, true);
							Marshal.Copy(temp, bytes, 0, bytes.Length);
						}
						finally
						{
							Marshal.FreeHGlobal(temp);
						}
					}
					else
					{
						// copy bytes from native dataset buffer to array
						Marshal.Copy(args.o7yn25EnX, bytes, 0, bytes.Length);
					}

					// set variant buffer
					temp = Marshal.AllocHGlobal(sizeof(TOleVarData));

					try
					{
						Marshal.GetNativeVariantForObject((object)bytes, temp);
						data = (TOleVarData)Marshal.PtrToStructure(temp, typeof(TOleVarData));
					}
					finally
					{
						Marshal.FreeHGlobal(temp);
					}
					break;

				case TFieldType.ftLargeint:
					data.int64Val = Marshal.ReadInt64(args.o7yn25EnX);
					break;

				default:
					Units.Db.DatabaseErrorFmt(Elrevia.Delphi.Units.System.bah(typeof(Units.ADOConst), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AQQBEAE8AQwBvAG4AcwB0ADoAUwBVAHMAdQBwAHAAbwByAHQAZQBkAEYAaQBlAGwAZABUAHkAcABlAA==")), new object[] { Units.Db.FieldTypeNames[(int)(byte)args.i2ObgHMb2.DataType], args.i2ObgHMb2.DisplayName }, null);
					break;
			}
		}

		/// <summary>
		/// Writes each changed, non-empty, updatable field into the current ADO row, calls Update
		/// while the row has pending changes, then releases any pessimistic lock. On failure the
		/// ADO change is cancelled and the position marked changed before the exception continues.
		/// </summary>
		private static unsafe void PostChangedFields( TCustomADODataSet dataSet)
		{
			try
			{
				int count = dataSet.changedFields.Count;

				for (int i = 0; i < count; i++)
				{
					TField field = dataSet.changedFields[i] as TField;
					IntPtr activeBuffer = dataSet.ActiveBuffer();
					IntPtr fieldData = new IntPtr(activeBuffer.ToInt32() + sizeof(OleVariantRecord) + field.Index * sizeof(TOleVarData));
					TOleVarData value = (TOleVarData)Marshal.PtrToStructure(fieldData, typeof(TOleVarData));

					if ( value.VT != VtEmpty && (AdFldUpdatableMask & dataSet.Recordset.Fields[field.FieldNo - 1].Attributes) != 0)
					{
						dataSet.Recordset.Fields[field.FieldNo - 1].Value = value;
					}
				}

				// Update runs only while ADO's EditMode is non-zero, that is while the row has an
				// edit or add in progress.
				if ( dataSet.Recordset.EditMode * 3 != 0)
				{
					dataSet.Recordset.Update(Units.ADODB.EmptyParam, Units.ADODB.EmptyParam);
				}

				dataSet.ReleaseLock();
			}
			catch (Exception)
			{
				dataSet.CursorPosChanged();
				dataSet.Recordset.CancelUpdate();
				throw;
			}
		}

		/// <summary>
		/// Reassigning the recordset's own bookmark realigns it on the posted row; if that leaves
		/// it at BOF or EOF it steps back when possible and the dataset cursor is realigned.
		/// Bookmark-less cursors skip this.
		/// </summary>
		private static void RestorePostPosition( TCustomADODataSet dataSet)
		{
			if ( dataSet.BookmarkSize > 0)
			{
				try
				{
					dataSet.Recordset.Bookmark = dataSet.Recordset.Bookmark;

					if ( (short)dataSet.Recordset.EOF != 0 || (short)dataSet.Recordset.BOF != 0)
					{
						if ( (short)dataSet.Recordset.BOF == 0 && (short)dataSet.Recordset.Supports(AdMovePrevious) != 0)
						{
							dataSet.Recordset.MovePrevious();
						}

						dataSet.CursorPosChanged();
						dataSet.UpdateCursorPos();
					}
				}
				catch (Exception)
				{
					dataSet.CursorPosChanged();
				}
			}
		}

		/// <summary>
		/// Returns the first index with the option bit set whose fields all exist here; a candidate
		/// that fails GetFieldList is skipped and the search continues.
		/// </summary>
		private static TIndexDef GetIndexForOption( TCustomADODataSet dataSet, TIndexOption option)
		{
			TIndexDef result = null;

			for (int i = 0; i < dataSet.IndexDefs.Count; i++)
			{
				if ( (byte)option < 8 && ((byte)dataSet.IndexDefs[i].Options & (1 << (byte)option)) != 0)
				{
					try
					{
						result = dataSet.IndexDefs[i];
						dataSet.GetFieldList(null, result.Fields);
					}
					catch (Exception)
					{
						result = null;
						continue;
					}

					break;
				}
			}

			return result;
		}

		/// <summary>
		/// Any failure while reaching the COM+ object context counts as not being in a transaction.
		/// </summary>
		private static bool InObjectContextTransaction()
		{
			bool result = false;

			try
			{
				IObjectContext context = ComInterop.ComContextInterop.CurrentObjectContext();

				if ( context != null)
				{
					result = (int)context.IsInTransaction() != 0;
				}
			}
			catch (Exception)
			{
			}

			return result;
		}

		/// <summary>
		/// Opens the table, turns each parameter into a condition on the field of the same name,
		/// joins them with an encoded conjunction and applies the result as the text filter.
		/// </summary>
		private static void ApplyTableParams( ref ParamHolder holder, TCustomADODataSet dataSet)
		{
			string filterText = null;

			dataSet.Open();

			for (int i = 0; i < holder.Params.Count; i++)
			{
				string condition = Units.ADODB.PvJ1C36n7(dataSet.FieldByName(holder.Params[i].Name), holder.Params[i].Value, false);

				if ( Elrevia.Delphi.Units.System.bdb(filterText, "") != 0)
				{
					filterText = string.Concat(filterText, TextHelpers.DecodeBase64Unicode("IABBAE4ARAAgAA=="), condition);
				}
				else
				{
					filterText = condition;
				}
			}

			dataSet.ActivateTextFilter(filterText);
			dataSet.First();
		}

		/// <summary>
		/// Appends the named field to the list when it exists, and tells the caller whether it did.
		/// </summary>
		private static bool AddLinkField( string fieldName, TDataSet dataSet, TList fields)
		{
			TField field = dataSet.FindField(fieldName);

			if ( field != null)
			{
				fields.Add(field);
			}

			return field != null;
		}

		/// <summary>
		/// Factory that creates TCustomADODataSet instances on request; its static constructor
		/// fills Instance and runs TCustomADODataSet's class constructor, so Units.ADODB is
		/// initialized before the first instance exists.
		/// </summary>
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class ADODataSetFactory : TDataSet.ly
		{
			public static TCustomADODataSet.ADODataSetFactory Instance;

			public ADODataSetFactory()
			{
				FInstanceTypeHandle = typeof(TCustomADODataSet).TypeHandle;
				FClassParent = TDataSet.ly.but;
			}

			static ADODataSetFactory()
			{
				Instance = new TCustomADODataSet.ADODataSetFactory();
				RuntimeHelpers.RunClassConstructor(typeof(TCustomADODataSet).TypeHandle);
			}

			public override object CreateComponent( System.ComponentModel.Component AOwner)
			{
				return new TCustomADODataSet(AOwner);
			}
		}
	}
}
