/*
 * Declares enumerations, flag sets, subrange enums and dual COM interfaces for a command,
 * connection, parameter and recordset object model; the using alias fixes which Properties type
 * every interface returns. Most plain enumerations take implicit ordinals from 0 in declaration
 * order, so inserting or reordering a member shifts every later value. Each flags enum paired with
 * an ordinal enum shown here gives a member the bit 1 << ordinal of its namesake. The ComImport
 * interfaces are called through slots laid out in declaration order, so their members must keep
 * their order. Both _Command.Execute and _Connection.Execute hand back a _Recordset, which exposes
 * the fields, filtering and navigation.
 */
using Properties = LorlaRel.Sys.Adox.Properties;
namespace Elrevia.Vcl {

	/// <summary>
	/// Ordinals start at 1, so ctTable is 2 and ctStoredProc is 3, filling the 1..3 range named in
	/// the attribute; default(TSQLCommandType) is 0, which names no member and lies outside that
	/// range.
	/// </summary>
	[Elrevia.Delphi.TSubrange]
	[Elrevia.Delphi.TUInt32Subrange(0x1, 0x3, typeof(TPSCommandType))]
	public enum TSQLCommandType : byte
	{
		ctQuery = 0x1,
		ctTable,
		ctStoredProc
	}

	/// <summary>
	/// Implicit ordinals run from stUnknown = 0 to stDistinct = 25, and a zero-initialized token
	/// reads as stUnknown.
	/// </summary>
	public enum TSQLToken : byte
	{
		stUnknown,
		stTableName,
		stFieldName,
		stAscending,
		stDescending,
		stSelect,
		stFrom,
		stWhere,
		stGroupBy,
		stHaving,
		stUnion,
		stPlan,
		stOrderBy,
		stForUpdate,
		stEnd,
		stPredicate,
		stValue,
		stIsNull,
		stIsNotNull,
		stLike,
		stAnd,
		stOr,
		stNumber,
		stAllFields,
		stComment,
		stDistinct
	}

	/// <summary>
	/// Forty members, siAsserts = 0 through siProviderSpecific = 39; a stored ordinal changes
	/// meaning if a member is inserted before it.
	/// </summary>
	public enum TSchemaInfo : byte
	{
		siAsserts,
		siCatalogs,
		siCharacterSets,
		siCollations,
		siColumns,
		siCheckConstraints,
		siConstraintColumnUsage,
		siConstraintTableUsage,
		siKeyColumnUsage,
		siReferentialConstraints,
		siTableConstraints,
		siColumnsDomainUsage,
		siIndexes,
		siColumnPrivileges,
		siTablePrivileges,
		siUsagePrivileges,
		siProcedures,
		siSchemata,
		siSQLLanguages,
		siStatistics,
		siTables,
		siTranslations,
		siProviderTypes,
		siViews,
		siViewColumnUsage,
		siViewTableUsage,
		siProcedureParameters,
		siForeignKeys,
		siPrimaryKeys,
		siProcedureColumns,
		siDBInfoKeywords,
		siDBInfoLiterals,
		siCubes,
		siDimensions,
		siHierarchies,
		siLevels,
		siMeasures,
		siProperties,
		siMembers,
		siProviderSpecific
	}

	/// <summary>
	/// Four levels numbered 0 to 3 in a 32-bit uint, in the same order as the Windows impersonation
	/// levels, with SecurityAnonymous lowest.
	/// </summary>
	public enum TSecurityImpersonationLevel : uint
	{
		SecurityAnonymous,
		SecurityIdentification,
		SecurityImpersonation,
		SecurityDelegation
	}

	/// <summary>
	/// Several enums here reuse the so prefix, and soDown appears in two of them; C# scopes member
	/// names to their enum, so these never collide but every use names the enum.
	/// </summary>
	public enum TSeekOption : byte
	{
		soFirstEQ,
		soLastEQ,
		soAfterEQ,
		soAfter,
		soBeforeEQ,
		soBefore
	}

	/// <summary>
	/// soBeginning = 0, soCurrent = 1 and soEnd = 2 follow the order of System.IO.SeekOrigin, so a
	/// numeric cast between the two maps member to member.
	/// </summary>
	public enum TSeekOrigin : byte
	{
		soBeginning,
		soCurrent,
		soEnd
	}

	/// <summary>
	/// One bit per modifier or button, all within a byte; a combination is an OR, e.g. ssShift |
	/// ssCtrl = 0x5, and 0 means none is set.
	/// </summary>
	[System.SerializableAttribute]
	[System.FlagsAttribute]
	[Elrevia.Delphi.TSetElementType(typeof(ft))]
	public enum TShiftState : byte
	{
		ssShift = 0x1,
		ssAlt = 0x2,
		ssCtrl = 0x4,
		ssLeft = 0x8,
		ssRight = 0x10,
		ssMiddle = 0x20,
		ssDouble = 0x40
	}

	/// <summary>
	/// Thirteen codes from stErr = 0 to stObj = 12, so a zero-initialized value reads as stErr.
	/// </summary>
	public enum TSimpleType : byte
	{
		stErr,
		stEmp,
		stNul,
		stBoo,
		stI32,
		stU32,
		stI64,
		stU64,
		stDec,
		stDtm,
		stDbl,
		stStr,
		stObj
	}

	/// <summary>
	/// Subrange 1..8 stored as an enum that names only its bounds; the lengths between, such as
	/// (TSoundexIntLength)4, are valid casts without names, while 0, the default, is below the
	/// range.
	/// </summary>
	[Elrevia.Delphi.TSubrange]
	[Elrevia.Delphi.TUInt32Subrange(0x1, 0x8, typeof(byte))]
	public enum TSoundexIntLength : byte
	{
		MinValue = 0x1,
		MaxValue = 0x8
	}

	/// <summary>
	/// Same bounds-only pattern over 1..0x7fffffff in a uint; the upper bound equals int.MaxValue,
	/// so any in-range value also fits a signed int.
	/// </summary>
	[Elrevia.Delphi.TUInt32Subrange(0x1, 0x7fffffff, typeof(uint))]
	[Elrevia.Delphi.TSubrange]
	public enum TSoundexLength : uint
	{
		MinValue = 0x1,
		MaxValue = 0x7fffffff
	}

	/// <summary>
	/// sofUnknown is 0, so an unset format reads as unknown rather than binary or text.
	/// </summary>
	public enum TStreamOriginalFormat : byte
	{
		sofUnknown,
		sofBinary,
		sofText
	}

	/// <summary>
	/// soReference is 0, so a zero-initialized ownership value selects it rather than soOwned.
	/// </summary>
	public enum TStreamOwnership : byte
	{
		soReference,
		soOwned
	}

	/// <summary>
	/// Ordinals 0 to 2 fix the bit each member gets in TStringSearchOptions.
	/// </summary>
	public enum TStringSeachOption : byte
	{
		soDown,
		soMatchCase,
		soWholeWord
	}

	/// <summary>
	/// Each bit is 1 &lt;&lt; the ordinal of the same-named TStringSeachOption member: soDown 0 →
	/// 0x1, soMatchCase 1 → 0x2, soWholeWord 2 → 0x4.
	/// </summary>
	[System.SerializableAttribute]
	[System.FlagsAttribute]
	[Elrevia.Delphi.TSetElementType(typeof(TStringSeachOption))]
	public enum TStringSearchOptions : byte
	{
		soDown = 0x1,
		soMatchCase = 0x2,
		soWholeWord = 0x4
	}

	/// <summary>
	/// Five single-bit members up to 0x10, so every combination fits within 0x1F.
	/// </summary>
	[System.SerializableAttribute]
	[System.FlagsAttribute]
	[Elrevia.Delphi.TSetElementType(typeof(ga))]
	public enum TStringsDefined : byte
	{
		sdDelimiter = 0x1,
		sdQuoteChar = 0x2,
		sdNameValueSeparator = 0x4,
		sdLineBreak = 0x8,
		sdStrictDelimiter = 0x10
	}

	/// <summary>
	/// Here the flags enum has the singular name and names the plural TTextFormats as its element
	/// type. Each bit is 1 &lt;&lt; the TTextFormats ordinal, e.g. tfLeft ordinal 8 → 0x100 and
	/// tfWordBreak ordinal 0x11 → 0x20000. Eighteen bits exceed 16, which calls for uint.
	/// </summary>
	[System.SerializableAttribute]
	[System.FlagsAttribute]
	[Elrevia.Delphi.TSetElementType(typeof(TTextFormats))]
	public enum TTextFormat : uint
	{
		tfBottom = 0x1,
		tfCalcRect = 0x2,
		tfCenter = 0x4,
		tfEditControl = 0x8,
		tfEndEllipsis = 0x10,
		tfPathEllipsis = 0x20,
		tfExpandTabs = 0x40,
		tfExternalLeading = 0x80,
		tfLeft = 0x100,
		tfModifyString = 0x200,
		tfNoClip = 0x400,
		tfNoPrefix = 0x800,
		tfRight = 0x1000,
		tfRtlReading = 0x2000,
		tfSingleLine = 0x4000,
		tfTop = 0x8000,
		tfVerticalCenter = 0x10000,
		tfWordBreak = 0x20000
	}

	/// <summary>
	/// Explicit ordinals 0 to 0x11 fix the bit position of each TTextFormat member, so a value
	/// changed here without the matching change there breaks the 1 &lt;&lt; ordinal correspondence.
	/// </summary>
	public enum TTextFormats : byte
	{
		tfBottom = 0x0,
		tfCalcRect = 0x1,
		tfCenter = 0x2,
		tfEditControl = 0x3,
		tfEndEllipsis = 0x4,
		tfPathEllipsis = 0x5,
		tfExpandTabs = 0x6,
		tfExternalLeading = 0x7,
		tfLeft = 0x8,
		tfModifyString = 0x9,
		tfNoClip = 0xa,
		tfNoPrefix = 0xb,
		tfRight = 0xc,
		tfRtlReading = 0xd,
		tfSingleLine = 0xe,
		tfTop = 0xf,
		tfVerticalCenter = 0x10,
		tfWordBreak = 0x11
	}

	/// <summary>
	/// tpNormal sits in the middle at 2; the default value 0 is tpLowest, not tpNormal.
	/// </summary>
	public enum TThreadPriority : byte
	{
		tpLowest,
		tpLower,
		tpNormal,
		tpHigher,
		tpHighest
	}

	/// <summary>
	/// TokenICPad takes ordinal 0 so that TokenUser is 1 and TokenStatistics is 10, the numbering
	/// Windows uses for token information classes.
	/// </summary>
	public enum TTokenInformationClass : uint
	{
		TokenICPad,
		TokenUser,
		TokenGroups,
		TokenPrivileges,
		TokenOwner,
		TokenPrimaryGroup,
		TokenDefaultDacl,
		TokenSource,
		TokenType,
		TokenImpersonationLevel,
		TokenStatistics
	}

	/// <summary>
	/// TokenTPad holds 0 so that TokenPrimary is 1 and TokenImpersonation is 2, as in the Windows
	/// token type values.
	/// </summary>
	public enum TTokenType : uint
	{
		TokenTPad,
		TokenPrimary,
		TokenImpersonation
	}

	/// <summary>
	/// Subrange 0..1 of TVerticalAlignment: taAlignTop = 0 and taAlignBottom = 1 equal that enum's
	/// first two members, so a cast either way keeps the member, while taVerticalCenter (2) lies
	/// outside.
	/// </summary>
	[Elrevia.Delphi.TUInt32Subrange(0x0, 0x1, typeof(TVerticalAlignment))]
	[Elrevia.Delphi.TSubrange]
	public enum TTopBottom : byte
	{
		taAlignTop,
		taAlignBottom
	}

	public enum TTransparentMode : byte
	{
		tmAuto,
		tmFixed
	}

	/// <summary>
	/// Eighteen kinds, tkUnknown = 0 to tkDynArray = 17; TTypeKinds gives each one the bit 1
	/// &lt;&lt; ordinal.
	/// </summary>
	public enum TTypeKind : byte
	{
		tkUnknown,
		tkInteger,
		tkChar,
		tkEnumeration,
		tkFloat,
		tkString,
		tkSet,
		tkClass,
		tkMethod,
		tkWChar,
		tkLString,
		tkWString,
		tkVariant,
		tkArray,
		tkRecord,
		tkInterface,
		tkInt64,
		tkDynArray
	}

	/// <summary>
	/// Bit n stands for TTypeKind ordinal n, e.g. tkClass 7 → 0x80 and tkDynArray 17 → 0x20000; the
	/// top bit passes 16 bits, so the set is a uint.
	/// </summary>
	[System.SerializableAttribute]
	[System.FlagsAttribute]
	[Elrevia.Delphi.TSetElementType(typeof(TTypeKind))]
	public enum TTypeKinds : uint
	{
		tkUnknown = 0x1,
		tkInteger = 0x2,
		tkChar = 0x4,
		tkEnumeration = 0x8,
		tkFloat = 0x10,
		tkString = 0x20,
		tkSet = 0x40,
		tkClass = 0x80,
		tkMethod = 0x100,
		tkWChar = 0x200,
		tkLString = 0x400,
		tkWString = 0x800,
		tkVariant = 0x1000,
		tkArray = 0x2000,
		tkRecord = 0x4000,
		tkInterface = 0x8000,
		tkInt64 = 0x10000,
		tkDynArray = 0x20000
	}

	/// <summary>
	/// uaFail is 0, so a fresh or default value means uaFail; the order from uaFail to uaApplied
	/// fixes each ordinal.
	/// </summary>
	public enum TUpdateAction : byte
	{
		uaFail,
		uaAbort,
		uaSkip,
		uaRetry,
		uaApplied
	}

	/// <summary>
	/// ukModify is 0 and therefore the default kind.
	/// </summary>
	public enum TUpdateKind : byte
	{
		ukModify,
		ukInsert,
		ukDelete
	}

	/// <summary>
	/// upWhereAll is 0 and therefore the default mode.
	/// </summary>
	public enum TUpdateMode : byte
	{
		upWhereAll,
		upWhereChanged,
		upWhereKeyOnly
	}

	/// <summary>
	/// Four bits from rtModified 0x1 to rtUnmodified 0x8. TUpdateStatusSet puts usUnmodified at 0x1
	/// instead, so a direct numeric cast between the two sets mismatches: rtModified 0x1 would read
	/// as usUnmodified.
	/// </summary>
	[System.SerializableAttribute]
	[System.FlagsAttribute]
	[Elrevia.Delphi.TSetElementType(typeof(fy))]
	public enum TUpdateRecordTypes : byte
	{
		rtModified = 0x1,
		rtInserted = 0x2,
		rtDeleted = 0x4,
		rtUnmodified = 0x8
	}

	/// <summary>
	/// Ordinals usUnmodified = 0 to usDeleted = 3 fix the bits of TUpdateStatusSet.
	/// </summary>
	public enum TUpdateStatus : byte
	{
		usUnmodified,
		usModified,
		usInserted,
		usDeleted
	}

	/// <summary>
	/// Each bit is 1 &lt;&lt; the TUpdateStatus ordinal: usUnmodified 0 → 0x1, usDeleted 3 → 0x8;
	/// all four together make 0xF.
	/// </summary>
	[System.SerializableAttribute]
	[System.FlagsAttribute]
	[Elrevia.Delphi.TSetElementType(typeof(TUpdateStatus))]
	public enum TUpdateStatusSet : byte
	{
		usUnmodified = 0x1,
		usModified = 0x2,
		usInserted = 0x4,
		usDeleted = 0x8
	}

	/// <summary>
	/// Signed subrange -1..1 with only the ends named; 0 is both the middle value and the default,
	/// and it is a valid cast with no member name.
	/// </summary>
	[Elrevia.Delphi.TInt32Subrange(-1, 1, typeof(sbyte))]
	[Elrevia.Delphi.TSubrange]
	public enum TValueRelationship : sbyte
	{
		MinValue = -1,
		MaxValue = 0x1
	}

	/// <summary>
	/// Same -1..1 shape as TValueRelationship; 0 is reachable only as (TValueSign)0.
	/// </summary>
	[Elrevia.Delphi.TInt32Subrange(-1, 1, typeof(sbyte))]
	[Elrevia.Delphi.TSubrange]
	public enum TValueSign : sbyte
	{
		MinValue = -1,
		MaxValue = 0x1
	}

	/// <summary>
	/// Twenty-two tags, vaNull = 0 to vaDouble = 21, numbered by declaration order; a tag stored as
	/// its byte changes meaning if members move.
	/// </summary>
	public enum TValueType : byte
	{
		vaNull,
		vaList,
		vaInt8,
		vaInt16,
		vaInt32,
		vaExtended,
		vaString,
		vaIdent,
		vaFalse,
		vaTrue,
		vaBinary,
		vaSet,
		vaLString,
		vaNil,
		vaCollection,
		vaSingle,
		vaCurrency,
		vaDate,
		vaWString,
		vaInt64,
		vaUTF8String,
		vaDouble
	}

	/// <summary>
	/// vrEqual is 0, so a default relationship reads as equal.
	/// </summary>
	public enum TVariantRelationship : byte
	{
		vrEqual,
		vrLessThan,
		vrGreaterThan,
		vrNotEqual
	}

	/// <summary>
	/// taVerticalCenter comes last at 2, which keeps the first two ordinals shared with TTopBottom.
	/// </summary>
	public enum TVerticalAlignment : byte
	{
		taAlignTop,
		taAlignBottom,
		taVerticalCenter
	}

	/// <summary>
	/// wrSignaled is 0, so a default value reads as signaled rather than as wrError (3).
	/// </summary>
	public enum TWaitResult : byte
	{
		wrSignaled,
		wrTimeout,
		wrAbandoned,
		wrError
	}

	public enum TXactAttribute : byte
	{
		xaCommitRetaining,
		xaAbortRetaining
	}

	/// <summary>
	/// xaCommitRetaining ordinal 0 → 0x1 and xaAbortRetaining 1 → 0x2; both together are 0x3.
	/// </summary>
	[System.SerializableAttribute]
	[System.FlagsAttribute]
	[Elrevia.Delphi.TSetElementType(typeof(TXactAttribute))]
	public enum TXactAttributes : byte
	{
		xaCommitRetaining = 0x1,
		xaAbortRetaining = 0x2
	}

	/// <summary>
	/// The single member exposes the Properties collection, whose type comes from the using alias
	/// at the top of the file.
	/// </summary>
	[System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
	[System.Runtime.InteropServices.GuidAttribute("00000534-0000-0010-8000-00AA006D2EA4")]
	[System.Runtime.InteropServices.ComImportAttribute()]
	public interface _ADO
	{
		[System.ComponentModel.Browsable(false)]
		Properties Properties { get; }
	}

	[System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
	[System.Runtime.InteropServices.GuidAttribute("00000512-0000-0010-8000-00AA006D2EA4")]
	[System.Runtime.InteropServices.ComImportAttribute()]
	public interface _Collection
	{
		/// <summary>
		/// Browsable(false) keeps these members out of design-time property lists.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		int Count { get; }

		/// <summary>
		/// Marshaled as IUnknown, the result arrives as an untyped object, and any enumerator
		/// interface has to be reached from it by a cast.
		/// </summary>
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
		object _NewEnum();

		void Refresh();
	}

	[System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
	[System.Runtime.InteropServices.GuidAttribute("0000054E-0000-0010-8000-00AA006D2EA4")]
	[System.Runtime.InteropServices.ComImportAttribute()]
	public interface _Command
	{
		[System.ComponentModel.Browsable(false)]
		Properties Properties { get; }

		/// <summary>
		/// ActiveConnection is split into a getter, a setter typed to _Connection and a variant
		/// setter taking any object. As plain methods, each keeps its own slot in declared order.
		/// </summary>
		_Connection get_ActiveConnection();

		void set_ActiveConnection([System.Runtime.InteropServices.InAttribute()]_Connection ppvObject);

		void _set_ActiveConnection([OleVariant]object ppvObject);

		[System.ComponentModel.Browsable(false)]
		string CommandText { get; [param: System.Runtime.InteropServices.InAttribute()]set; }

		[System.ComponentModel.Browsable(false)]
		int CommandTimeout { get; set; }

		[System.ComponentModel.Browsable(false)]
		Elrevia.Delphi.WordBool Prepared { get; set; }

		/// <summary>
		/// RecordsAffected comes back through the out variant, Parameters goes by ref marked [In],
		/// and Options is a plain int code.
		/// </summary>
		_Recordset Execute([OleVariant] out object RecordsAffected, [System.Runtime.InteropServices.InAttribute()][OleVariant] ref object Parameters, int Options);

		/// <summary>
		/// Type_ and Direction are numeric codes marked TOleEnum rather than typed enums, so the
		/// caller supplies the code number itself.
		/// </summary>
		_Parameter CreateParameter([System.Runtime.InteropServices.InAttribute()]string Name, [TOleEnum]uint Type_, [TOleEnum]uint Direction, int Size, [OleVariant]object Value);

		[System.ComponentModel.Browsable(false)]
		Parameters Parameters { get; }

		[System.ComponentModel.Browsable(false)]
		[TOleEnum]
		uint CommandType { [return: TOleEnum]
		get; [param: TOleEnum]
		set; }

		[System.ComponentModel.Browsable(false)]
		string Name { get; [param: System.Runtime.InteropServices.InAttribute()]
		set; }

		[System.ComponentModel.Browsable(false)]
		int State { get; }

		void Cancel();
	}

	[System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
	[System.Runtime.InteropServices.GuidAttribute("00000550-0000-0010-8000-00AA006D2EA4")]
	[System.Runtime.InteropServices.ComImportAttribute()]
	public interface _Connection
	{
		[System.ComponentModel.Browsable(false)]
		Properties Properties { get; }

		[System.ComponentModel.Browsable(false)]
		string ConnectionString { get; [param: System.Runtime.InteropServices.InAttribute()]set; }

		[System.ComponentModel.Browsable(false)]
		int CommandTimeout { get; set; }

		[System.ComponentModel.Browsable(false)]
		int ConnectionTimeout { get; set; }

		[System.ComponentModel.Browsable(false)]
		string Version { get; }

		void Close();

		/// <summary>
		/// Unlike _Command.Execute, this takes the command text directly and has no parameter
		/// argument; the affected count still returns through an out variant.
		/// </summary>
		_Recordset Execute([System.Runtime.InteropServices.InAttribute()]string CommandText, [OleVariant] out object RecordsAffected, int Options);

		int BeginTrans();

		void CommitTrans();

		void RollbackTrans();

		void Open([System.Runtime.InteropServices.InAttribute()]string ConnectionString, [System.Runtime.InteropServices.InAttribute()]string UserID, [System.Runtime.InteropServices.InAttribute()]string Password, int Options);

		[System.ComponentModel.Browsable(false)]
		Errors Errors { get; }

		[System.ComponentModel.Browsable(false)]
		string DefaultDatabase { get; [param: System.Runtime.InteropServices.InAttribute()]
		set; }

		[System.ComponentModel.Browsable(false)]
		[TOleEnum]
		uint IsolationLevel { [return: TOleEnum]
		get; [param: TOleEnum]
		set; }

		[System.ComponentModel.Browsable(false)]
		int Attributes { get; set; }

		[System.ComponentModel.Browsable(false)]
		[TOleEnum]
		uint CursorLocation { [return: TOleEnum]
		get; [param: TOleEnum]
		set; }

		[System.ComponentModel.Browsable(false)]
		[TOleEnum]
		uint Mode { [return: TOleEnum]
		get; [param: TOleEnum]
		set; }

		[System.ComponentModel.Browsable(false)]
		string Provider { get; [param: System.Runtime.InteropServices.InAttribute()]
		set; }

		[System.ComponentModel.Browsable(false)]
		int State { get; }

		/// <summary>
		/// Schema is a numeric code, while Restrictions and SchemaID pass as variants.
		/// </summary>
		_Recordset OpenSchema([TOleEnum]uint Schema, [OleVariant]object Restrictions, [OleVariant]object SchemaID);

		void Cancel();
	}

	/// <summary>
	/// Repeats _Collection's Count, _NewEnum and Refresh in the same order, since a ComImport
	/// interface gets no slots from a base interface, then adds Append and Delete.
	/// </summary>
	[System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
	[System.Runtime.InteropServices.GuidAttribute("00000513-0000-0010-8000-00AA006D2EA4")]
	[System.Runtime.InteropServices.ComImportAttribute()]
	public interface _DynaCollection
	{
		[System.ComponentModel.Browsable(false)]
		int Count { get; }

		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
		object _NewEnum();

		void Refresh();

		/// <summary>
		/// The argument is marshaled as IDispatch, so it must be a COM object that supports that
		/// interface.
		/// </summary>
		void Append([System.Runtime.InteropServices.InAttribute()][System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)]object Object_);

		void Delete([OleVariant]object Index);
	}

	/// <summary>
	/// The Max member counts the real levels before it: FindExInfoMaxInfoLevel is 1 after one
	/// level.
	/// </summary>
	public enum _FINDEX_INFO_LEVELS : uint
	{
		FindExInfoStandard,
		FindExInfoMaxInfoLevel
	}

	/// <summary>
	/// FindExSearchMaxSearchOp is 3, the number of search operations declared before it.
	/// </summary>
	public enum _FINDEX_SEARCH_OPS : uint
	{
		FindExSearchNameMatch,
		FindExSearchLimitToDirectories,
		FindExSearchLimitToDevices,
		FindExSearchMaxSearchOp
	}

	/// <summary>
	/// GetFileExMaxInfoLevel is 1, one past the single real level.
	/// </summary>
	public enum _GET_FILEEX_INFO_LEVELS : uint
	{
		GetFileExInfoStandard,
		GetFileExMaxInfoLevel
	}

	[System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
	[System.Runtime.InteropServices.GuidAttribute("0000050C-0000-0010-8000-00AA006D2EA4")]
	[System.Runtime.InteropServices.ComImportAttribute()]
	public interface _Parameter
	{
		[System.ComponentModel.Browsable(false)]
		Properties Properties { get; }

		[System.ComponentModel.Browsable(false)]
		string Name { get; [param: System.Runtime.InteropServices.InAttribute()]
		set; }

		/// <summary>
		/// Value is typed as TOleVarData, unlike the members elsewhere that pass variants as
		/// [OleVariant] object.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		TOleVarData Value { get; set; }

		[System.ComponentModel.Browsable(false)]
		[TOleEnum]
		uint Type_ { [return: TOleEnum]
		get; [param: TOleEnum]
		set; }

		[System.ComponentModel.Browsable(false)]
		[TOleEnum]
		uint Direction { [return: TOleEnum]
		get; [param: TOleEnum]
		set; }

		[System.ComponentModel.Browsable(false)]
		byte Precision { get; set; }

		[System.ComponentModel.Browsable(false)]
		byte NumericScale { get; set; }

		[System.ComponentModel.Browsable(false)]
		int Size { get; set; }

		/// <summary>
		/// The chunk passes as a variant, so one method accepts any value type.
		/// </summary>
		void AppendChunk([OleVariant]object Val);

		[System.ComponentModel.Browsable(false)]
		int Attributes { get; set; }
	}

	[System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
	[System.Runtime.InteropServices.GuidAttribute("00000555-0000-0010-8000-00AA006D2EA4")]
	[System.Runtime.InteropServices.ComImportAttribute()]
	public interface _Recordset
	{
		[System.ComponentModel.Browsable(false)]
		Properties Properties { get; }

		/// <summary>
		/// AbsolutePosition, like the other TOleEnum members, travels as a bare uint code.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		[TOleEnum]
		uint AbsolutePosition { [return: TOleEnum]
		get; [param: TOleEnum]
		set; }

		/// <summary>
		/// The connection setter takes an IDispatch object, the variant setter any object, and the
		/// getter returns a variant; each keeps its slot in this order.
		/// </summary>
		void set_ActiveConnection([System.Runtime.InteropServices.InAttribute()][System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)]object pvar);

		void _set_ActiveConnection([OleVariant]object pvar);

		[return: OleVariant]
		object get_ActiveConnection();

		[System.ComponentModel.Browsable(false)]
		Elrevia.Delphi.WordBool BOF { get; }

		[System.ComponentModel.Browsable(false)]
		TOleVarData Bookmark { get; set; }

		[System.ComponentModel.Browsable(false)]
		int CacheSize { get; set; }

		[System.ComponentModel.Browsable(false)]
		[TOleEnum]
		uint CursorType { [return: TOleEnum]
		get; [param: TOleEnum]
		set; }

		[System.ComponentModel.Browsable(false)]
		Elrevia.Delphi.WordBool EOF { get; }

		[System.ComponentModel.Browsable(false)]
		Fields Fields { get; }

		[System.ComponentModel.Browsable(false)]
		[TOleEnum]
		uint LockType { [return: TOleEnum]
		get; [param: TOleEnum]
		set; }

		[System.ComponentModel.Browsable(false)]
		int MaxRecords { get; set; }

		[System.ComponentModel.Browsable(false)]
		int RecordCount { get; }

		/// <summary>
		/// set_Source takes an IDispatch object and _set_Source a string, so an object source and a
		/// text source go through different slots.
		/// </summary>
		void set_Source([System.Runtime.InteropServices.InAttribute()][System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IDispatch)]object pvSource);

		void _set_Source([System.Runtime.InteropServices.InAttribute()]string pvSource);

		[return: OleVariant]
		object get_Source();

		void AddNew([OleVariant]object FieldList, [OleVariant]object Values);

		void CancelUpdate();

		void Close();

		/// <summary>
		/// AffectRecords is a numeric code choosing which records the delete covers.
		/// </summary>
		void Delete([TOleEnum]uint AffectRecords);

		[return: OleVariant]
		object GetRows(int Rows, [OleVariant]object Start, [OleVariant]object Fields);

		void Move(int NumRecords, [OleVariant]object Start);

		void MoveNext();

		void MovePrevious();

		void MoveFirst();

		void MoveLast();

		void Open([OleVariant]object Source, [OleVariant]object ActiveConnection, [TOleEnum]uint CursorType, [TOleEnum]uint LockType, int Options);

		void Requery(int Options);

		/// <summary>
		/// _xResync takes only AffectRecords; Resync, declared later, adds ResyncValues, and the
		/// two remain distinct slots.
		/// </summary>
		void _xResync([TOleEnum]uint AffectRecords);

		void Update([OleVariant]object Fields, [OleVariant]object Values);

		[System.ComponentModel.Browsable(false)]
		[TOleEnum]
		uint AbsolutePage { [return: TOleEnum]
		get; [param: TOleEnum]
		set; }

		[System.ComponentModel.Browsable(false)]
		[TOleEnum]
		uint EditMode { [return: TOleEnum]
		get; }

		[System.ComponentModel.Browsable(false)]
		[OleVariant]
		object Filter { [return: OleVariant]
		get; [param: OleVariant]
		set; }

		[System.ComponentModel.Browsable(false)]
		int PageCount { get; }

		[System.ComponentModel.Browsable(false)]
		int PageSize { get; set; }

		[System.ComponentModel.Browsable(false)]
		string Sort { get; [param: System.Runtime.InteropServices.InAttribute()]set; }

		[System.ComponentModel.Browsable(false)]
		int Status { get; }

		[System.ComponentModel.Browsable(false)]
		int State { get; }

		/// <summary>
		/// _xClone takes no arguments, while the later Clone takes a LockType code; each keeps its
		/// own slot.
		/// </summary>
		_Recordset _xClone();

		void UpdateBatch([TOleEnum]uint AffectRecords);

		void CancelBatch([TOleEnum]uint AffectRecords);

		[System.ComponentModel.Browsable(false)]
		[TOleEnum]
		uint CursorLocation { [return: TOleEnum]
		get; [param: TOleEnum]
		set; }

		_Recordset NextRecordset([OleVariant] out object RecordsAffected);

		Elrevia.Delphi.WordBool Supports([TOleEnum]uint CursorOptions);

		/// <summary>
		/// IndexerName makes this indexer's property name Collect instead of the default Item, so
		/// late-bound callers find it under that name.
		/// </summary>
		[System.Runtime.CompilerServices.IndexerName("Collect")]
		[System.ComponentModel.Browsable(false)]
		object this[[OleVariant]object Index] { [return: OleVariant]
		get; [param: OleVariant]
		set; }

		[System.ComponentModel.Browsable(false)]
		[TOleEnum]
		uint MarshalOptions { [return: TOleEnum]
		get; [param: TOleEnum]
		set; }

		/// <summary>
		/// Criteria is a string, SkipRecords a count, SearchDirection a numeric code and Start a
		/// variant position.
		/// </summary>
		void Find([System.Runtime.InteropServices.InAttribute()]string Criteria, int SkipRecords, [TOleEnum]uint SearchDirection, [OleVariant]object Start);

		void Cancel();

		[System.ComponentModel.Browsable(false)]
		object DataSource { [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
		get; [param: System.Runtime.InteropServices.InAttribute()][param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
		set; }

		void Save([System.Runtime.InteropServices.InAttribute()]string FileName, [TOleEnum]uint PersistFormat);

		[System.ComponentModel.Browsable(false)]
		object ActiveCommand { [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)]
		get; }

		[System.ComponentModel.Browsable(false)]
		Elrevia.Delphi.WordBool StayInSync { get; set; }

		string GetString([TOleEnum]uint StringFormat, int NumRows, [System.Runtime.InteropServices.InAttribute()]string ColumnDelimeter, [System.Runtime.InteropServices.InAttribute()]string RowDelimeter, [System.Runtime.InteropServices.InAttribute()]string NullExpr);

		[System.ComponentModel.Browsable(false)]
		string DataMember { get; [param: System.Runtime.InteropServices.InAttribute()]set; }

		/// <summary>
		/// Both bookmarks pass as TOleVarData, and the comparison result comes back as a numeric
		/// code.
		/// </summary>
		[return: TOleEnum]
		uint CompareBookmarks(TOleVarData Bookmark1, TOleVarData Bookmark2);

		_Recordset Clone([TOleEnum]uint LockType);

		void Resync([TOleEnum]uint AffectRecords, [TOleEnum]uint ResyncValues);

		void Seek([OleVariant]object KeyValues, [TOleEnum]uint SeekOption);

		[System.ComponentModel.Browsable(false)]
		string Index { get; [param: System.Runtime.InteropServices.InAttribute()]
		set; }
	}

	/// <summary>
	/// REGKIND_DEFAULT = 0, REGKIND_REGISTER = 1 and REGKIND_NONE = 2, matching the Windows REGKIND
	/// values, stored in a byte.
	/// </summary>
	public enum tagREGKIND : byte
	{
		REGKIND_DEFAULT,
		REGKIND_REGISTER,
		REGKIND_NONE
	}
}
