/*
 * Defines an 8-byte union whose two 32-bit halves share storage with one 64-bit value, and a class
 * of resource-key constants for ADO messages. Both types use static constructors to make other
 * units' class constructors run before their own static setup completes. The ADOConst constructor
 * then calls Initialize.
 */
namespace Elrevia.Vcl
{
    /// <summary>
    /// With explicit layout, Size 8 and Pack 1, the struct is exactly 8 bytes, so all three fields
    /// read and write the same memory.
    /// </summary>
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit, Pack = 1, Size = 8)]
    public struct ULARGE_INTEGER
    {
        [System.Runtime.InteropServices.FieldOffset(0)]
        public uint LowPart; //Offset: 0x0000
        /// <summary>
        /// HighPart at offset 4 holds the upper 32 bits on a little-endian machine, so a QuadPart
        /// of 0x100000002 reads as LowPart 2 and HighPart 1.
        /// </summary>
        [System.Runtime.InteropServices.FieldOffset(4)]
        public uint HighPart; //Offset: 0x0004
        /// <summary>
        /// QuadPart is a signed long, so a value with the top bit of HighPart set reads back as
        /// negative.
        /// </summary>
        [System.Runtime.InteropServices.FieldOffset(0)]
        public long QuadPart; //Offset: 0x0000
        /// <summary>
        /// Makes the Api type's class constructor run when this struct's static constructor runs.
        /// </summary>
        static ULARGE_INTEGER()
        {
            System.Runtime.CompilerServices
                .RuntimeHelpers.RunClassConstructor(
                    typeof(Elrevia.Vcl.GraphicsNative.Api).TypeHandle);
        }
    }
}
namespace Elrevia.Vcl.Units
{
    public sealed class ADOConst
    {
        /// <summary>
        /// Each constant is a lookup key, not message text: its value is the type's full name, a
        /// colon, then the constant's own name, and the attribute marks it as a resource key.
        /// </summary>
        [Elrevia.Delphi.TResourceKeyString]
        public const string SInvalidEnumValue
            = "Elrevia.Vcl.ADOConst:SInvalidEnumValue";
        [Elrevia.Delphi.TResourceKeyString]
        public const string SMissingConnection
            = "Elrevia.Vcl.ADOConst:SMissingConnection";
        [Elrevia.Delphi.TResourceKeyString]
        public const string SNoDetailFilter
            = "Elrevia.Vcl.ADOConst:SNoDetailFilter";
        [Elrevia.Delphi.TResourceKeyString]
        public const string SBookmarksRequired
            = "Elrevia.Vcl.ADOConst:SBookmarksRequired";
        [Elrevia.Delphi.TResourceKeyString]
        public const string SMissingCommandText
            = "Elrevia.Vcl.ADOConst:SMissingCommandText";
        [Elrevia.Delphi.TResourceKeyString]
        public const string SNoResultSet
            = "Elrevia.Vcl.ADOConst:SNoResultSet";
        [Elrevia.Delphi.TResourceKeyString]
        public const string SADOCreateError
            = "Elrevia.Vcl.ADOConst:SADOCreateError";
        [Elrevia.Delphi.TResourceKeyString]
        public const string SEventsNotSupported
            = "Elrevia.Vcl.ADOConst:SEventsNotSupported";
        [Elrevia.Delphi.TResourceKeyString]
        public const string SUsupportedFieldType
            = "Elrevia.Vcl.ADOConst:SUsupportedFieldType";
        [Elrevia.Delphi.TResourceKeyString]
        public const string SNoMatchingADOType
            = "Elrevia.Vcl.ADOConst:SNoMatchingADOType";
        [Elrevia.Delphi.TResourceKeyString]
        public const string SConnectionRequired
            = "Elrevia.Vcl.ADOConst:SConnectionRequired";
        [Elrevia.Delphi.TResourceKeyString]
        public const string SCantRequery
            = "Elrevia.Vcl.ADOConst:SCantRequery";
        [Elrevia.Delphi.TResourceKeyString]
        public const string SNoFilterOptions
            = "Elrevia.Vcl.ADOConst:SNoFilterOptions";
        [Elrevia.Delphi.TResourceKeyString]
        public const string SRecordsetNotOpen
            = "Elrevia.Vcl.ADOConst:SRecordsetNotOpen";
        [Elrevia.Delphi.TResourceKeyString]
        public const string sNameAttr
            = "Elrevia.Vcl.ADOConst:sNameAttr";
        [Elrevia.Delphi.TResourceKeyString]
        public const string sValueAttr
            = "Elrevia.Vcl.ADOConst:sValueAttr";
        /// <summary>
        /// Sets startup order: the self-reference does not rerun a constructor already in progress,
        /// then the System unit's class constructor runs, and only after that Initialize.
        /// </summary>
        static ADOConst()
        {
            // Elrevia.Vcl.Units.ADOConst
            System.Runtime.CompilerServices
                .RuntimeHelpers.RunClassConstructor(
                    typeof(
                        Elrevia.Vcl.Units.ADOConst).TypeHandle);
            // Elrevia.Delphi.Units.System
            System.Runtime.CompilerServices
                .RuntimeHelpers.RunClassConstructor(
                    typeof(
                        Elrevia.Delphi.Units.System).TypeHandle);
            Initialize();
        }
        /// <summary>
        /// Public, so callers can invoke it directly; its body returns at once.
        /// </summary>
        public static void Initialize()
        {
            return;
        }
    }
}
