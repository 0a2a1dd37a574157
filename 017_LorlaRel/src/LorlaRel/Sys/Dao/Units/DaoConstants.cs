/*
 * Holds the numeric codes and identifiers for a DAO data-access layer as members of one
 * static-style holder class. Open modes, lock modes, field and relation attributes, data types,
 * query types, permissions, sort orders and engine options are compile-time constants; the
 * interface and class identifiers are static Guid fields filled in by the static constructor.
 * Reading a constant never runs that constructor, but the first read of a Guid field or the first
 * call to EnsureInitialized does. The constructor parses every Guid, then forces the type
 * initializers of several other units to run in a fixed order.
 */
using System;
using System.Runtime.CompilerServices;

namespace LorlaRel.Sys.Dao.Units
{
	// Defines the constants and types for the Data Access Objects (DAO).
	#region DaoConstants

	public sealed class DaoConstants
	{
	/// <summary>
	/// Unlike the CLASS_ Guid fields further down, this identifier is a const string, so it is
	/// compiled into each caller and must be parsed to become a Guid.
	/// </summary>
	public const string CLASS_DBEngine = "{00000100-0000-0010-8000-00AA006D2EA4}";

	public const byte DAOMajorVersion = 5;

	public const byte DAOMinorVersion = 0;

	/// <summary>
	/// Open types are distinct powers of two from 1 to 16, so each sets exactly one bit.
	/// </summary>
	public const byte dbOpenTable = 1;

	public const byte dbOpenDynaset = 2;

	public const byte dbOpenSnapshot = 4;

	public const byte dbOpenForwardOnly = 8;

	public const byte dbOpenDynamic = 16;

	/// <summary>
	/// Edit states are the sequential values 0 to 2 rather than bits, so a state is tested with
	/// equality, not with a mask.
	/// </summary>
	public const byte dbEditNone = 0;

	public const byte dbEditInProgress = 1;

	public const byte dbEditAdd = 2;

	/// <summary>
	/// These option flags take the bits 1 through 128 of a byte; for example dbReadOnly |
	/// dbFailOnError is 4 | 128 = 132, and C# widens the result of | on bytes to int.
	/// </summary>
	public const byte dbDenyWrite = 1;

	public const byte dbDenyRead = 2;

	public const byte dbReadOnly = 4;

	public const byte dbAppendOnly = 8;

	public const byte dbInconsistent = 16;

	public const byte dbConsistent = 32;

	public const byte dbSQLPassThrough = 64;

	public const byte dbFailOnError = 128;

	/// <summary>
	/// These flags continue the bit sequence from 256 to 2048; they are ushort because 256 no
	/// longer fits in a byte.
	/// </summary>
	public const ushort dbForwardOnly = 256;

	public const ushort dbSeeChanges = 512;

	public const ushort dbRunAsync = 1024;

	public const ushort dbExecDirect = 2048;

	/// <summary>
	/// Lock modes are plain choices, not bits: 3 and 5 are not powers of two, and 3 equals 1 | 2,
	/// so these values must not be combined or masked.
	/// </summary>
	public const byte dbPessimistic = 2;

	public const byte dbOptimistic = 3;

	public const byte dbOptimisticValue = 1;

	public const byte dbOptimisticBatch = 5;

	/// <summary>
	/// Criteria values are single bits from 1 to 32.
	/// </summary>
	public const byte dbCriteriaKey = 1;

	public const byte dbCriteriaModValues = 2;

	public const byte dbCriteriaAllCols = 4;

	public const byte dbCriteriaTimestamp = 8;

	public const byte dbCriteriaDeleteInsert = 16;

	public const byte dbCriteriaUpdate = 32;

	/// <summary>
	/// Field attributes are single bits; 8192 and 32768 need ushort, and 32768 is the top bit of a
	/// ushort.
	/// </summary>
	public const byte dbFixedField = 1;

	public const byte dbVariableField = 2;

	public const byte dbAutoIncrField = 16;

	public const byte dbUpdatableField = 32;

	public const ushort dbSystemField = 8192;

	public const ushort dbHyperlinkField = 32768;

	public const byte dbDescending = 1;

	/// <summary>
	/// Type codes run from 1 to 23, with 13 and 14 unused; each identifies one type, so compare
	/// them with equality.
	/// </summary>
	public const byte dbBoolean = 1;

	public const byte dbByte = 2;

	public const byte dbInteger = 3;

	public const byte dbLong = 4;

	public const byte dbCurrency = 5;

	public const byte dbSingle = 6;

	public const byte dbDouble = 7;

	public const byte dbDate = 8;

	public const byte dbBinary = 9;

	public const byte dbText = 10;

	public const byte dbLongBinary = 11;

	public const byte dbMemo = 12;

	public const byte dbGUID = 15;

	public const byte dbBigInt = 16;

	public const byte dbVarBinary = 17;

	public const byte dbChar = 18;

	public const byte dbNumeric = 19;

	public const byte dbDecimal = 20;

	public const byte dbFloat = 21;

	public const byte dbTime = 22;

	public const byte dbTimeStamp = 23;

	/// <summary>
	/// Relation attributes are single bits spread from 1 to 2^25; dbRelationLeft is 16777216 = 2^24
	/// and dbRelationRight is 33554432 = 2^25, which is why those two are uint.
	/// </summary>
	public const byte dbRelationUnique = 1;

	public const byte dbRelationDontEnforce = 2;

	public const byte dbRelationInherited = 4;

	public const ushort dbRelationUpdateCascade = 256;

	public const ushort dbRelationDeleteCascade = 4096;

	public const uint dbRelationLeft = 16777216u;

	public const uint dbRelationRight = 33554432u;

	/// <summary>
	/// 65536 = 2^16, 131072 = 2^17, 536870912 = 2^29 and 1073741824 = 2^30 are single bits, but
	/// dbSystemObject is 2^31 + 2 and sets two bits. A test for it therefore needs (x &amp;
	/// dbSystemObject) == dbSystemObject, and an unchecked cast of it to int gives -2147483646.
	/// </summary>
	public const uint dbAttachExclusive = 65536u;

	public const uint dbAttachSavePWD = 131072u;

	public const uint dbSystemObject = 2147483650u;

	public const uint dbAttachedTable = 1073741824u;

	public const uint dbAttachedODBC = 536870912u;

	public const byte dbHiddenObject = 1;

	/// <summary>
	/// Query types are multiples of 16 from 0 to 240, so they sit in the upper four bits of a byte.
	/// Several are not single bits (48 = 32 | 16), and dbQSelect is 0, which no mask test can
	/// detect, so compare with equality.
	/// </summary>
	public const byte dbQSelect = 0;

	public const byte dbQProcedure = 224;

	public const byte dbQAction = 240;

	public const byte dbQCrosstab = 16;

	public const byte dbQDelete = 32;

	public const byte dbQUpdate = 48;

	public const byte dbQAppend = 64;

	public const byte dbQMakeTable = 80;

	public const byte dbQDDL = 96;

	public const byte dbQSQLPassThrough = 112;

	public const byte dbQSetOperation = 128;

	public const byte dbQSPTBulk = 144;

	public const byte dbQCompound = 160;

	/// <summary>
	/// Prepare values are 1 and 2, below 16, so they share no bits with the nonzero query-type
	/// values above.
	/// </summary>
	public const byte dbQPrepare = 1;

	public const byte dbQUnprepare = 2;

	/// <summary>
	/// Version and encryption values are single bits from 1 to 64 in one byte.
	/// </summary>
	public const byte dbVersion10 = 1;

	public const byte dbEncrypt = 2;

	public const byte dbDecrypt = 4;

	public const byte dbVersion11 = 8;

	public const byte dbVersion20 = 16;

	public const byte dbVersion30 = 32;

	public const byte dbVersion40 = 64;

	/// <summary>
	/// Sort codes are not unique. dbSortGeneral and dbSortPDXIntl are both 1033, dbSortNorwdan and
	/// dbSortPDXNor are both 1030, and dbSortSwedFin and dbSortPDXSwe are both 1053. A value
	/// therefore cannot be mapped back to a single name, and a switch with both members of a pair
	/// as case labels will not compile.
	/// </summary>
	public const ushort dbSortNeutral = 1024;

	public const ushort dbSortArabic = 1025;

	public const ushort dbSortCyrillic = 1049;

	public const ushort dbSortCzech = 1029;

	public const ushort dbSortDutch = 1043;

	public const ushort dbSortGeneral = 1033;

	public const ushort dbSortGreek = 1032;

	public const ushort dbSortHebrew = 1037;

	public const ushort dbSortHungarian = 1038;

	public const ushort dbSortIcelandic = 1039;

	public const ushort dbSortNorwdan = 1030;

	public const ushort dbSortPDXIntl = 1033;

	public const ushort dbSortPDXNor = 1030;

	public const ushort dbSortPDXSwe = 1053;

	public const ushort dbSortPolish = 1045;

	public const ushort dbSortSpanish = 1034;

	public const ushort dbSortSwedFin = 1053;

	public const ushort dbSortTurkish = 1055;

	public const ushort dbSortJapanese = 1041;

	public const ushort dbSortChineseSimplified = 2052;

	public const ushort dbSortChineseTraditional = 1028;

	public const ushort dbSortKorean = 1042;

	public const ushort dbSortThai = 1054;

	public const ushort dbSortSlovenian = 1060;

	/// <summary>
	/// 4294967295 is uint.MaxValue with all 32 bits set, so it reads as -1 when reinterpreted as a
	/// 32-bit int; it is the only sort code not held in a ushort.
	/// </summary>
	public const uint dbSortUndefined = 4294967295u;

	public const byte dbFreeLocks = 1;

	public const byte dbRefreshCache = 8;

	/// <summary>
	/// dbSecFullAccess is 1048575 = 2^20 - 1, the low 20 bits set. Every other dbSec value in this
	/// class is below 2^20, so full access contains all of their bits.
	/// </summary>
	public const byte dbSecNoAccess = 0;

	public const uint dbSecFullAccess = 1048575u;

	/// <summary>
	/// These four permissions are bits 16 to 19: 65536, 131072, 262144 and 524288.
	/// </summary>
	public const uint dbSecDelete = 65536u;

	public const uint dbSecReadSec = 131072u;

	public const uint dbSecWriteSec = 262144u;

	public const uint dbSecWriteOwner = 524288u;

	/// <summary>
	/// Database-level permissions are the single bits 1, 2, 4 and 8, and they reuse the low values
	/// of the object-level permissions below.
	/// </summary>
	public const byte dbSecDBCreate = 1;

	public const byte dbSecDBOpen = 2;

	public const byte dbSecDBExclusive = 4;

	public const byte dbSecDBAdmin = 8;

	public const byte dbSecCreate = 1;

	public const byte dbSecReadDef = 4;

	/// <summary>
	/// 65548 = 65536 + 8 + 4, so dbSecWriteDef contains the dbSecDelete and dbSecReadDef bits. A
	/// test such as (x &amp; dbSecReadDef) != 0 also matches it, so combined permissions should be
	/// checked with (x &amp; flag) == flag.
	/// </summary>
	public const uint dbSecWriteDef = 65548u;

	/// <summary>
	/// 20 = 16 + 4, so this value also contains the dbSecReadDef bit.
	/// </summary>
	public const byte dbSecRetrieveData = 20;

	public const byte dbSecInsertData = 32;

	public const byte dbSecReplaceData = 64;

	public const byte dbSecDeleteData = 128;

	/// <summary>
	/// Replication options are 1, 2, 4 and 16. dbRepMakeReadOnly and dbRepMakePartial reuse 2 and
	/// 1, so a value only tells members apart within its own small group.
	/// </summary>
	public const byte dbRepExportChanges = 1;

	public const byte dbRepImportChanges = 2;

	public const byte dbRepImpExpChanges = 4;

	public const byte dbRepSyncInternet = 16;

	public const byte dbRepMakeReadOnly = 2;

	public const byte dbRepMakePartial = 1;

	public const byte dbUseODBC = 1;

	public const byte dbUseJet = 2;

	/// <summary>
	/// The default cursor is uint.MaxValue, all bits set, while the other cursor choices are the
	/// sequential values 1 to 4.
	/// </summary>
	public const uint dbUseDefaultCursor = 4294967295u;

	public const byte dbUseODBCCursor = 1;

	public const byte dbUseServerCursor = 2;

	public const byte dbUseClientBatchCursor = 3;

	public const byte dbUseNoCursor = 4;

	/// <summary>
	/// Driver prompt choices are the sequential values 0 to 3, declared out of numeric order.
	/// </summary>
	public const byte dbDriverPrompt = 2;

	public const byte dbDriverNoPrompt = 1;

	public const byte dbDriverComplete = 0;

	public const byte dbDriverCompleteRequired = 3;

	/// <summary>
	/// Option identifiers are 6, 8 and 57 to 66 with 64 absent; they are separate keys compared by
	/// equality, not flags.
	/// </summary>
	public const byte dbPageTimeout = 6;

	public const byte dbLockRetry = 57;

	public const byte dbMaxBufferSize = 8;

	public const byte dbUserCommitSync = 58;

	public const byte dbImplicitCommitSync = 59;

	public const byte dbExclusiveAsyncDelay = 60;

	public const byte dbSharedAsyncDelay = 61;

	public const byte dbMaxLocksPerFile = 62;

	public const byte dbLockDelay = 63;

	public const byte dbRecycleLVs = 65;

	public const byte dbFlushTransactionTimeout = 66;

	/// <summary>
	/// Parameter directions are 1 to 4, and dbParamInputOutput = 3 equals dbParamInput |
	/// dbParamOutput.
	/// </summary>
	public const byte dbParamInput = 1;

	public const byte dbParamOutput = 2;

	public const byte dbParamInputOutput = 3;

	public const byte dbParamReturnValue = 4;

	/// <summary>
	/// Update types are the single bits 1, 2 and 4.
	/// </summary>
	public const byte dbUpdateBatch = 4;

	public const byte dbUpdateRegular = 1;

	public const byte dbUpdateCurrentRecord = 2;

	/// <summary>
	/// Record states are the sequential values 0 to 4, so each record has exactly one of them.
	/// </summary>
	public const byte dbRecordUnmodified = 0;

	public const byte dbRecordModified = 1;

	public const byte dbRecordNew = 2;

	public const byte dbRecordDeleted = 3;

	public const byte dbRecordDBDeleted = 4;

	public const byte dbForceOSFlush = 1;

	public const byte LogMessages = 0;

	public const byte KeepLocal = 0;

	public const byte Replicable = 0;

	public const byte ReplicableBool = 0;

	public const byte V1xNullBehavior = 0;

	/// <summary>
	/// The Guid fields are ordinary static fields, neither const nor readonly, and they hold
	/// Guid.Empty until the static constructor assigns them. Because the class has an explicit
	/// static constructor, the first read of any of these fields runs that constructor, whereas
	/// reading a const above is inlined by the compiler and runs nothing.
	/// </summary>
	public static Guid LIBID_DAO;

	public static Guid IID__DAO;

	public static Guid IID__DBEngine;

	public static Guid IID__Collection;

	public static Guid IID__DynaCollection;

	public static Guid IID_Properties;

	public static Guid IID_Property_;

	public static Guid IID_Workspaces;

	public static Guid IID_Workspace;

	public static Guid IID_Databases;

	public static Guid IID_Database;

	public static Guid IID_TableDefs;

	public static Guid IID__TableDef;

	public static Guid CLASS_TableDef;

	public static Guid IID_Fields;

	public static Guid IID__Field;

	public static Guid CLASS_Field;

	public static Guid IID_Indexes;

	public static Guid IID__Index;

	public static Guid CLASS_Index;

	public static Guid IID_Recordset;

	public static Guid IID__QueryDef;

	public static Guid CLASS_QueryDef;

	public static Guid IID_Parameters;

	public static Guid IID_Parameter;

	public static Guid IID_Connection;

	public static Guid IID_QueryDefs;

	public static Guid IID_Recordsets;

	public static Guid IID_Relations;

	public static Guid IID__Relation;

	public static Guid CLASS_Relation;

	public static Guid IID_Containers;

	public static Guid IID_Container;

	public static Guid IID_Documents;

	public static Guid IID_Document;

	public static Guid IID_Users;

	public static Guid IID__User;

	public static Guid CLASS_User;

	public static Guid IID_Groups;

	public static Guid IID__Group;

	public static Guid CLASS_Group;

	public static Guid IID_Connections;

	public static Guid IID_Errors;

	public static Guid IID_Error;

	public static Guid CLASS_PrivDBEngine;

	public static Guid IID_IndexFields;

/// <summary>
/// The runtime runs this at most once, before the first static field access or static method call
/// on the class. It assigns all Guids in declaration order, then forces the listed type
/// initializers, and finally calls EnsureInitialized.
/// </summary>
static DaoConstants()
{
  // Each Guid comes from the string that TextHelpers.DecodeBase64Unicode returns, parsed by the
  // Guid(string) constructor. A malformed string throws FormatException, which leaves this
  // constructor as a TypeInitializationException, and every later use of the class throws again.
  LIBID_DAO = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAyADUARQAwADEALQAwADAAMAAwAC0AMAAwADAAMAAtAEMAMAAwADAALQAwADAAMAAwADAAMAAwADAAMAAwADQANgB9AA=="));
  IID__DAO = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAAwAEEALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID__DBEngine = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAAyADEALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID__Collection = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMABBADAALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID__DynaCollection = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMABBADIALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Properties = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAAyADkALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Property_ = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAAyADcALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Workspaces = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAAzAEIALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Workspace = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAAzADkALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Databases = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA3ADMALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Database = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA3ADEALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_TableDefs = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA0AEIALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID__TableDef = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA0ADkALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  CLASS_TableDef = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMQAwADMALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Fields = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA1ADMALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID__Field = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA1ADEALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  CLASS_Field = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMQAwADQALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Indexes = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA1AEIALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID__Index = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA1ADkALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  CLASS_Index = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMQAwADUALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Recordset = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAAzADEALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID__QueryDef = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA3ADkALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  CLASS_QueryDef = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMQAwADgALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Parameters = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA4ADMALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Parameter = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA4ADEALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Connection = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA0ADEALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_QueryDefs = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA3AEIALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Recordsets = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAAzADMALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Relations = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA4AEIALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID__Relation = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA4ADkALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  CLASS_Relation = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMQAwADkALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Containers = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA5ADMALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Container = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA5ADEALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Documents = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA5AEIALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Document = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA5ADkALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Users = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA2AEIALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID__User = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA2ADkALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  CLASS_User = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMQAwADcALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Groups = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA2ADMALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID__Group = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA2ADEALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  CLASS_Group = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMQAwADYALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Connections = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA0ADMALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Errors = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAAyADUALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_Error = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAAyADMALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  CLASS_PrivDBEngine = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMQAwADEALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));
  IID_IndexFields = new Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAAMAA1AEQALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="));

  // RunClassConstructor runs a type's static constructor only if it has not run yet, so the order
  // here sets which of these units initialize first. Because the Guids are already assigned at
  // this point, an initializer that reads them on this thread sees their final values.
  RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
  RuntimeHelpers.RunClassConstructor(typeof(GdiInterop.GdiNative).TypeHandle);
  RuntimeHelpers.RunClassConstructor(typeof(AdoBindings.AdoConnection).TypeHandle);
  RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
  RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
  RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Variants).TypeHandle);
  RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ComObj).TypeHandle);

  // The method body is empty, so this call has no effect beyond the constructor work already done.
  EnsureInitialized();
}

/// <summary>
/// Calling this from elsewhere has one effect: if the static constructor has not yet run, the
/// runtime runs it first, which assigns the Guids and forces the dependent initializers. Later
/// calls do nothing.
/// </summary>
public static void EnsureInitialized()
{
}
  }
  #endregion
}
