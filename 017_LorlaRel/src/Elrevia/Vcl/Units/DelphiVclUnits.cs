/*
 * Wraps .NET and Win32 calls for a Delphi-style runtime: currency formatting, abort, OS and file
 * version queries, disk space, interface and GUID checks, and library loading, plus rectangle and
 * point helpers that hand off to TRect, TPoint and TSmallPoint. Shared static fields carry process
 * state: InitializeUnit fills the Win32 version fields and path delimiters, and the version checks
 * read those fields, so they only give meaningful answers after it has run. RunInitProcedure is
 * registered as VCLInitLocaleOverride and picks the UI culture from a registry value keyed by the
 * running program's path, falling back to the thread's current UI culture. The Types static
 * constructor builds EmptyRect and forces the Elrevia.Delphi.Units.System class constructor before
 * calling its own InitializeUnit.
 */
namespace Elrevia.Vcl.Units
{
    using System;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using System.Globalization;
    using System.IO;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Security;
    using System.Security.Permissions;
    using System.Text;
    using System.Threading;
    using Microsoft.Win32;
    using Elrevia.Delphi;


    public sealed partial class SysUtils {

        /// <summary>
        /// The format string is passed through TranslateFloatFormat before Currency.ToString, so
        /// the caller's format syntax is converted first; Provider supplies the culture-specific
        /// symbols.
        /// </summary>
        public static string FormatCurr([In] string Format, Currency Value, IFormatProvider Provider) {
            string _result;
            _result = Value.ToString(TranslateFloatFormat(Format), Provider);
            return _result;
        }

        public static void Abort() {
            // Always throws; the EAbort message is fetched by bah from the SysConst resources
            // under the encoded key.
            throw new EAbort(Elrevia.Delphi.Units.System.bah(typeof(SysConst), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUwB5AHMAQwBvAG4AcwB0ADoAUwBPAHAAZQByAGEAdABpAG8AbgBBAGIAbwByAHQAZQBkAA==")));
        }

        public static void Beep() {
            // Type 0 asks MessageBeep for the default system sound.
            UnsafeNativeMethods.MessageBeep(0);
        }

        internal static void InitPathDelimiters() {
            // Taking the separators from System.IO.Path makes PathDelim, DriveDelim and PathSep
            // match the running platform, for example backslash, colon and semicolon on Windows.
            PathDelim = System.IO.Path.DirectorySeparatorChar;
            DriveDelim = System.IO.Path.VolumeSeparatorChar;
            PathSep = System.IO.Path.PathSeparator;
        }

        /// <summary>
        /// Copies Environment.OSVersion into the static Win32 fields that CheckOSVersion and
        /// CheckWin32Version compare against.
        /// </summary>
        internal static void InitWin32Version() {
            OperatingSystem _os;
            Version _version;
            _os = Environment.OSVersion;
            _version = _os.Version;
            Win32Platform = (int)_os.Platform;
            Win32MajorVersion = _version.Major;
            Win32MinorVersion = _version.Minor;
            Win32BuildNumber = _version.Build;
            // The service pack string is stored only for the Win32Windows and Win32NT platforms;
            // on any other platform Win32CSDVersion keeps whatever it held before.
            if (Win32Platform == (int)PlatformID.Win32Windows || Win32Platform == (int)PlatformID.Win32NT) Win32CSDVersion = _os.ServicePack;
        }

        public static bool CheckOSVersion(int AMajor, [In, Optional, DefaultParameterValue(0)] int AMinor) {
            // True when the major version is higher, or equal with a minor at least AMinor; with
            // 6.1 running, (6,0) and (5,9) give true and (6,2) gives false. The build number is
            // ignored.
            bool _result = Win32MajorVersion > AMajor || Win32MajorVersion == AMajor && Win32MinorVersion >= AMinor;
            return _result;
        }

        public static bool CheckWin32Version(int AMajor, [In, Optional, DefaultParameterValue(0)] int AMinor) {
            bool _result;
            // Uses the same comparison as CheckOSVersion against the same fields, so both give
            // identical answers.
            _result = Win32MajorVersion > AMajor || Win32MajorVersion == AMajor && Win32MinorVersion >= AMinor;
            return _result;
        }

        /// <summary>File version for a given file.</summary>
        /// <param name="AFileName">Full path of the file</param>
        /// <returns>File version, or UInt32.MaxValue on error</returns>
        public static uint GetFileVersion([In] string AFileName) {
            // uint.MaxValue stays as the result on every failure path, so callers must test for it
            // before using the value.
            uint _result = uint.MaxValue;
            uint uVersionInfoSize, uDummyHandle;
            // A size of 0 means the file has no readable version resource, and the method returns
            // the sentinel.
            uVersionInfoSize = UnsafeNativeMethods.GetFileVersionInfoSize(AFileName, out uDummyHandle);
            if (uVersionInfoSize != 0) {
                // A size too large for int turns negative after the cast and becomes an empty
                // buffer rather than an exception here.
                byte[] _VersionInfo = new byte[(int)uVersionInfoSize < 0 ? 0 : (int)uVersionInfoSize];
                if (UnsafeNativeMethods.GetFileVersionInfo(AFileName, uDummyHandle, uVersionInfoSize, _VersionInfo) != false) {
                    uint puiInfoSize;
                    IntPtr bufptr3;
                    // On success bufptr3 points at the fixed file information block inside the
                    // version data just read.
                    if (UnsafeNativeMethods.VerQueryValue(_VersionInfo, cs.akt("XAA="), out bufptr3, out puiInfoSize) != false) {
                        tagVS_FIXEDFILEINFO _VsFileInfo = ((tagVS_FIXEDFILEINFO)Marshal.PtrToStructure(bufptr3, typeof(tagVS_FIXEDFILEINFO)));
                        // Only the most significant DWORD is returned, with major in the high 16
                        // bits and minor in the low 16 bits; for file version 10.0.19041.1 the
                        // result is 0x000A0000 and the build and revision are lost.
                        _result = _VsFileInfo.dwFileVersionMS;
                    }
                }
            }
            return _result;
        }

        public static void CheckThreadingModel(ApartmentState Model) {
            // Compares against the current thread only; a mismatch raises a plain Exception whose
            // resource message is formatted with the requested Model.
            if (System.Threading.Thread.CurrentThread.ApartmentState != Model) {
                string arg1 = Elrevia.Delphi.Units.System.bah(typeof(SysConst), @"ThreadingModelMessage");
                object[] arg2 = new object[] {Model};
                throw new Exception(Format(arg1, arg2));
            }
        }

        public static int InterlockedIncrement(ref int Addend) {
            // Atomic, and returns the value after the increment.
            int _result = System.Threading.Interlocked.Increment(ref Addend);
            return _result;
        }

        public static int InterlockedDecrement(ref int Addend) {
            int _result = System.Threading.Interlocked.Decrement(ref Addend);
            return _result;
        }

        public static int InterlockedExchange(ref int Target, int Value) {
            // Atomic; returns the value Target held before Value was stored.
            int _result = System.Threading.Interlocked.Exchange(ref Target, Value);
            return _result;
        }

        public static string GetEnvironmentVariable([In] string Name) {
            string _result = Environment.GetEnvironmentVariable(Name);
            return _result;
        }

        internal static LongBool GetFreeSpace(char Drive, ref long TotalBytes, ref long FreeBytes) {
            // The drive character is made into a string by bdz and joined with a fixed suffix to
            // form the path; the free count is written to the second argument and the total to the
            // third, which is how DiskFree and DiskSize read them.
            LongBool _result = UnsafeNativeMethods.GetDiskFreeSpace(Elrevia.Delphi.Units.System.bdz(Drive) + cs.akt("OgBcAA=="), out FreeBytes, out TotalBytes, IntPtr.Zero);
            return _result;
        }

        internal static LongBool GetFreeSpace1(out long TotalBytes, out long FreeBytes) {
            // No path is passed, which serves the drive-number-0 cases of DiskFree and DiskSize.
            LongBool _result = UnsafeNativeMethods.GetDiskFreeSpace(IntPtr.Zero, out FreeBytes, out TotalBytes, IntPtr.Zero);
            return _result;
        }

        public static long DiskFree([In] string Drive) {
            // Only the first character is used, so an empty string throws IndexOutOfRangeException
            // instead of returning -1.
            long _result = DiskFree(Drive[0]);
            return _result;
        }

        public static long DiskFree(char Drive) {
            long _result = 0;
            long TotalBytes = 0;
            // A zero LongBool from the native call means failure and is reported as -1.
            if ((int)GetFreeSpace(Drive, ref TotalBytes, ref _result) == 0) _result = -1;
            return _result;
        }

        public static long DiskFree(byte Drive) {
            long _result = -1;
            // Drive numbers map to letters by adding 64, so 1 gives 'A' and 3 gives 'C'; 0 queries
            // without a path through GetFreeSpace1.
            if (Drive > 0) _result = DiskFree((char)(Drive + 64)); else {
                long TotalBytes;
                if (Drive == 0 && (int)GetFreeSpace1(out TotalBytes, out _result) == 0) _result = -1;
            }
            return _result;
        }

        public static long DiskSize([In] string Drive) {
            long _result = DiskSize(Drive[0]);
            return _result;
        }

        public static long DiskSize(char Drive) {
            long _result = 0;
            long FreeBytes = 0;
            // Mirrors DiskFree(char) but keeps the total byte count, and gives -1 on failure.
            if ((int)GetFreeSpace(Drive, ref _result, ref FreeBytes) == 0) _result = -1;
            return _result;
        }

        public static long DiskSize(byte Drive) {
            long _result = -1;
            // Uses the same mapping as DiskFree(byte): 1..n become letters from 'A', and 0 goes
            // through GetFreeSpace1.
            if (Drive > 0) _result = DiskSize((char)(Drive + 64)); else {
                long FreeBytes;
                if (Drive == 0 && (int)GetFreeSpace1(out _result, out FreeBytes) == 0) _result = -1;
            }
            return _result;
        }

        public static bool Supports([In] object Instance, [In] [TAliasType(typeof(RuntimeTypeHandle))] RuntimeTypeHandle IID, out object Intf) {
            Intf = null;
            // IsInstanceOfType returns false for a null Instance, so Intf stays null and the
            // result is false.
            bool _result = System.Type.GetTypeFromHandle(IID).IsInstanceOfType(Instance);
            if (_result) {
                Type intfType = System.Type.GetTypeFromHandle(IID);
                if (!intfType.IsInstanceOfType(Instance)) {
                    throw (Exception)(Elrevia.Delphi.Units.System.bbv(Instance, intfType));
                }
                // Intf receives the same object reference, not a wrapper or proxy.
                Intf = Instance;
            }
            return _result;
        }

        public static bool Supports([In] object Instance, [In] [TAliasType(typeof(RuntimeTypeHandle))] RuntimeTypeHandle IID) {
            bool _result = System.Type.GetTypeFromHandle(IID).IsInstanceOfType(Instance);
            return _result;
        }

        public static bool Supports([In] [TAliasType(typeof(ClassRef))] ClassRef AClass, [In] [TAliasType(typeof(RuntimeTypeHandle))] RuntimeTypeHandle IID) {
            // Checks the class itself through its InstanceType, so no instance is needed; true
            // when the IID type is the class, a base of it or an interface it implements.
            bool _result = System.Type.GetTypeFromHandle(IID).IsAssignableFrom(AClass.InstanceType());
            return _result;
        }

        [return: HRESULT()]
        public static int CreateGUID(out Guid Guid) {
            // Guid.NewGuid reports no failure, so the HRESULT result is always 0.
            Guid = System.Guid.NewGuid();
            int _result = 0;
            return _result;
        }

        public static Guid StringToGUID([In] string S) {
            // The Guid constructor throws on malformed text instead of returning an empty GUID.
            var _result = new Guid(S);
            return _result;
        }

        public static string GUIDToString([In] Guid GUID) {
            // Uses the default Guid format: hyphenated digits without braces.
            string _result = GUID.ToString();
            return _result;
        }

        public static bool IsEqualGUID([In] Guid guid1, [In] Guid guid2) {
            bool _result = guid1.Equals(guid2);
            return _result;
        }

        internal static string FormatMessageTableEntry(uint uId, uint uLangId) {
            StringBuilder _poEntryStr;
            _poEntryStr = new StringBuilder(1024);
            // The message is written into a 1024-character StringBuilder, and its capacity is
            // passed as the size limit.
            UnsafeNativeMethods.FormatMessageW(uId, uLangId, _poEntryStr, _poEntryStr.Capacity);
            string _result = _poEntryStr.ToString();
            return _result;
        }

        public static TLanguages Languages() {
            // Creates the TLanguages instance once, stores it in com, and returns that same
            // instance on every later call.
            if (com == null) com = new TLanguages();
            TLanguages _result = com;
            return _result;
        }

        [return: THandle]
        public static IntPtr SafeLoadLibrary([In] string Filename, [In] [Optional] [DefaultParameterValue(32768u)] uint ErrorMode) {
            // The error mode is changed only for the LoadLibrary call; the finally block restores
            // the previous mode even when loading throws.
            uint OldMode = UnsafeNativeMethods.SetErrorMode(ErrorMode);
            try {
                return (IntPtr)UnsafeNativeMethods.LoadLibrary(Filename);
            } finally {
                UnsafeNativeMethods.SetErrorMode(OldMode);
            }
        }

        internal static CultureInfo GetCultureFromWin32([In] string Code) {
            // Returns null when bdb reports no difference between Code and the empty string, or
            // when no culture matches.
            if (Elrevia.Delphi.Units.System.bdb(Code, @"") != 0) {
                if ((Code?.Length??0) == 3) {
                    CultureInfo[] allCultures = CultureInfo.GetCultures(CultureTypes.SpecificCultures);
                    for (int i = 0; i < allCultures.Length; i++) {
                        // A three-letter code is matched case-insensitively against the Windows
                        // language name of each specific culture, for example "ENU" against en-US;
                        // the first match in enumeration order wins.
                        if (string.Compare(allCultures[i].ThreeLetterWindowsLanguageName, Code, true) == 0) return allCultures[i];
                    }
                } else {
                    CultureInfo[] allCultures = CultureInfo.GetCultures(CultureTypes.NeutralCultures);
                    for (int i = 0; i < allCultures.Length; i++) {
                        // Other lengths compare only the first two characters against neutral
                        // cultures, so "EN" matches the first neutral culture whose Windows name
                        // starts with "EN".
                        if (string.Compare(allCultures[i].ThreeLetterWindowsLanguageName, 0, Code, 0, 2, true) == 0) return allCultures[i];
                    }
                }
            }
            return null;
        }

        internal static void RunInitProcedure()
        {
            // Runs only while kn2SgpcrJ is unset, so after the first successful pass later calls
            // do nothing.
            if (kn2SgpcrJ == null) {
                System.Security.Permissions.RegistryPermission perm = new System.Security.Permissions.RegistryPermission(System.Security.Permissions.RegistryPermissionAccess.Read, cs.akt("XAA="));
                try {
                    perm.Assert();
                    RegistryKey key;
                    object val;
                    try {
                        // The current-user key is tried first, and the local-machine key is used
                        // only when the former is absent.
                        key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(cs.akt(""), false);
                        if (key == null)
                            key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cs.akt(""), false);
                        if (key != null) {
                            // When there is no entry assembly, the process main module path
                            // becomes the value name; otherwise the entry assembly's location is
                            // used.
                            bool isExe = System.Reflection.Assembly.GetEntryAssembly() == null;
                            string rkPath;
                            if (isExe) rkPath = System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName;
                            else rkPath = System.Reflection.Assembly.GetEntryAssembly().Location;
                            val = key.GetValue(rkPath);
                            // A program-specific value takes priority, and the key's default value
                            // is the fallback.
                            if (val == null) val = key.GetValue(string.Empty);
                            if (val is string && Elrevia.Delphi.Units.System.bdb(val as string, "") != 0) {
                                // Only in the no-entry-assembly case is the value first tried as a
                                // Windows three-letter code; otherwise, or when that fails, it is
                                // parsed as a culture name.
                                if (isExe == true) kn2SgpcrJ = GetCultureFromWin32(val as string);
                                if (kn2SgpcrJ == null)
                                    try {
                                        kn2SgpcrJ = new System.Globalization.CultureInfo(val as string);
                                    } catch (System.Exception ex) {
                                        object wrapped = ex is RuntimeWrappedException ? (ex as RuntimeWrappedException).WrappedException : ex;
                                        Elrevia.Delphi.Units.System.baf = wrapped;
                                        Elrevia.Delphi.Units.System.baf = null;
                                    }
                            }
                        }
                    } finally {
                        // RevertAssert runs in finally so the asserted registry permission ends
                        // even when the read throws.
                        CodeAccessPermission.RevertAssert();
                    }
                } catch (System.Security.SecurityException securityEx) {
                    Elrevia.Delphi.Units.System.baf = securityEx;
                    Elrevia.Delphi.Units.System.baf = null;
                } catch (Exception ex) {
                    object wrapped = ex is RuntimeWrappedException ? (ex as RuntimeWrappedException).WrappedException : ex;
                    Elrevia.Delphi.Units.System.baf = wrapped;
                    throw;
                }
                // With no registry culture, kn2SgpcrJ adopts the thread's UI culture; otherwise
                // the thread's UI culture is switched to the chosen one, and only if it differs.
                if (kn2SgpcrJ == null) kn2SgpcrJ = System.Threading.Thread.CurrentThread.CurrentUICulture; else if (!System.Threading.Thread.CurrentThread.CurrentUICulture.Equals(kn2SgpcrJ)) System.Threading.Thread.CurrentThread.CurrentUICulture = kn2SgpcrJ;
            }
        }

        public static void InitializeUnit() {
            Elrevia.Delphi.Units.System.TraditionalClassNames = true;
            // The locale override is registered first; the version, delimiter and format-setting
            // setup then fills the shared static fields read by the methods above.
            Elrevia.Delphi.Units.System.VCLInitLocaleOverride = new TVCLInitLocaleOverride(RunInitProcedure);
            InitWin32Version();
            InitPathDelimiters();
            GetFormatSettings();
        }

    } // end of SysUtils

    public sealed class Types {
        /// <summary>
        /// Comparison result constants: -1, 0 and 1 for less, equal and greater.
        /// </summary>
        public const sbyte LessThanValue = -1;
        public const byte EqualsValue = 0;
        public const sbyte GreaterThanValue = 1;

        public static TRect EmptyRect;

        /// <summary>
        /// EmptyRect is built with all four edges zero.
        /// </summary>
        static Types() {
            TRect LEmptyRect = new TRect();
            LEmptyRect.Left = 0;
            LEmptyRect.Right = 0;
            LEmptyRect.Top = 0;
            LEmptyRect.Bottom = 0;
            EmptyRect = LEmptyRect;
            // Forces the Elrevia.Delphi.Units.System class constructor to finish before Types
            // initializes further.
            RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
            InitializeUnit();
        }

        public static bool EqualRect([In] TRect R1, [In] TRect R2) {
            bool _result = R1.Equals(R2);
            return _result;
        }

        public static TRect Rect(int ALeft, int ATop, int ARight, int ABottom) {
            var _result = TRect.Create(ALeft, ATop, ARight, ABottom);
            return _result;
        }

        public static TRect Rect([In] TPoint ATopLeft, [In] TPoint ABottomRight) {
            var _result = TRect.Create(ATopLeft, ABottomRight);
            return _result;
        }

        public static bool PtInRect([In] TRect ARect, [In] TPoint P) {
            bool _result = ARect.Contains(P);
            return _result;
        }

        public static bool PtInRect([In] TRect ARect, int ALeft, int ATop) {
            bool _result = ARect.Contains(ALeft, ATop);
            return _result;
        }

        public static bool RectInRect([In] TRect R1, [In] TRect R2) {
            bool _result = R1.Contains(R2);
            return _result;
        }

        public static bool IntersectRect(out TRect ARect, [In] TRect R1, [In] TRect R2) {
            bool _result = R1.GetIntersect(R2, out ARect);
            return _result;
        }

        public static bool UnionRect(out TRect ARect, [In] TRect R1, [In] TRect R2) {
            bool _result = R1.GetUnion(R2, out ARect);
            return _result;
        }

        public static bool IsRectEmpty([In] TRect ARect) {
            bool _result = ARect.IsEmpty();
            return _result;
        }

        public static bool OffsetRect(ref TRect ARect, int DX, int DY) {
            // The rectangle is replaced by its shifted copy, and the result is always true.
            ARect = ARect.GetOffset(DX, DY);
            bool _result = true;
            return _result;
        }

        public static TRect Bounds(int ALeft, int ATop, int AWidth, int AHeight) {
            // Takes a width and height rather than right and bottom edges.
            var _result = TRect.Bounds(ALeft, ATop, AWidth, AHeight);
            return _result;
        }

        public static TPoint CenterPoint([In] TRect ARect) {
            var _result = ARect.GetCenterPoint();
            return _result;
        }

        public static TPoint Point(int AX, int AY) {
            var _result = TPoint.Create(AX, AY);
            return _result;
        }

        public static TSmallPoint SmallPoint(short AX, short AY) {
            var _result = TSmallPoint.Create(AX, AY);
            return _result;
        }

        public static TSmallPoint SmallPoint(uint XY) {
            // Builds the point from a single packed 32-bit value, handled by TSmallPoint.Create.
            var _result = TSmallPoint.Create(XY);
            return _result;
        }

        public static bool PointsEqual([In] TPoint P1, [In] TPoint P2) {
            bool _result = P1.Equals(P2);
            return _result;
        }

        public static bool PointsEqual([In] TSmallPoint P1, [In] TSmallPoint P2) {
            bool _result = P1.Equals(P2);
            return _result;
        }

        public static bool InvalidPoint(int X, int Y) {
            bool _result = TPoint.Create(X, Y).IsInvalid();
            return _result;
        }

        public static bool InvalidPoint([In] TPoint At) {
            bool _result = At.IsInvalid();
            return _result;
        }

        public static bool InvalidPoint([In] TSmallPoint At) {
            bool _result = At.IsInvalid();
            return _result;
        }

        /// <summary>
        /// Has no body; it is called from the static constructor.
        /// </summary>
        public static void InitializeUnit() {
        }
    } // end of Types

} // end of Elrevia.Vcl.Units
