/*
 * Binds Win32 functions from advapi32, kernel32, mpr, version, gdi32 and user32 as static extern
 * methods, so managed code can reach the registry, files, synchronization objects, locales,
 * resources, GDI drawing, windows, messages and the clipboard. The class has no state of its own,
 * and every handle passes through as a raw nint that callers must keep and release themselves.
 * Most functions that fail report it through a false or zero result and a Win32 last-error code.
 * SetLastError = true makes the runtime capture that code right after the call, where
 * Marshal.GetLastWin32Error can read it. The registry and WNet calls instead return the error code
 * as their result, with zero meaning success. On .NET Framework, SuppressUnmanagedCodeSecurity
 * skips the per-call permission stack walk.
 */
namespace Interop {
    internal sealed partial class NativeMethods {
        /// <summary>
        /// Releases a key handle obtained from RegOpenKey, RegOpenKeyEx, RegCreateKeyEx or
        /// RegConnectRegistry; the result is zero on success or a Win32 error code, because
        /// registry functions return their status directly. Each opened key must be closed exactly
        /// once.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegCloseKey", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegCloseKey([Elrevia.Vcl.THandle] nint hKey);
        /// <summary>
        /// Opens a predefined root key on another computer and returns a new handle in result,
        /// which must later go to RegCloseKey. CharSet.Auto, with no exact spelling, lets the
        /// runtime pick the W-suffixed export on Unicode platforms, so machineName is marshalled as
        /// UTF-16.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegConnectRegistry", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegConnectRegistry(string machineName, [Elrevia.Vcl.THandle] nint hKey, [Elrevia.Vcl.THandle] out nint result);
        /// <summary>
        /// Creates a subkey, or opens it if it already exists, under hKey. The disposition out
        /// value tells which case happened (REG_CREATED_NEW_KEY or REG_OPENED_EXISTING_KEY), so a
        /// caller can initialize defaults only for a fresh key. Zero means success.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegCreateKeyEx", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegCreateKeyEx([Elrevia.Vcl.THandle] nint hKey, string subKey, uint reserved, string className, uint options, uint desiredAccess, nint securityAttributes, [Elrevia.Vcl.THandle] out nint result, out uint disposition);
        /// <summary>
        /// Overload of RegCreateKeyEx that takes className as a raw pointer, so a caller can pass
        /// zero for "no class" rather than marshalling a string; apart from that it behaves like
        /// the string form.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegCreateKeyEx", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegCreateKeyEx([Elrevia.Vcl.THandle] nint hKey, string subKey, uint reserved, nint className, uint options, uint desiredAccess, nint securityAttributes, [Elrevia.Vcl.THandle] out nint result, out uint disposition);
        /// <summary>
        /// Deletes a named subkey of hKey. On Windows the subkey must have no subkeys of its own,
        /// so a tree must be removed leaves first, for example by enumerating with RegEnumKeyEx and
        /// recursing before deleting the parent.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegDeleteKey", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegDeleteKey([Elrevia.Vcl.THandle] nint hKey, string subKey);
        /// <summary>
        /// Removes one named value from an open key. The handle must have been opened with
        /// set-value access, and a missing value yields a nonzero error code rather than an
        /// exception.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegDeleteValue", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegDeleteValue([Elrevia.Vcl.THandle] nint hKey, string valueName);
        /// <summary>
        /// Reads the name of the subkey at position index. Callers loop index from zero until the
        /// result is ERROR_NO_MORE_ITEMS. nameLength is in/out and counted in characters: on input
        /// it is the capacity of name including the terminator, and on output it is the length
        /// written without it, so it must be reset before each iteration. className, classLength
        /// and lastWriteTime can take zero.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegEnumKeyEx", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegEnumKeyEx([Elrevia.Vcl.THandle] nint hKey, uint index, System.Text.StringBuilder name, ref uint nameLength, nint reserved, System.Text.StringBuilder className, nint classLength, nint lastWriteTime);
        /// <summary>
        /// Enumerates value names the same way RegEnumKeyEx enumerates subkeys, using index from
        /// zero up to ERROR_NO_MORE_ITEMS. Because type, data and dataLength are raw pointers,
        /// passing zero for all three fetches only names. valueNameLength is in/out in characters
        /// and must be reset each round.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegEnumValue", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegEnumValue([Elrevia.Vcl.THandle] nint hKey, uint index, System.Text.StringBuilder valueName, ref uint valueNameLength, nint reserved, nint type, nint data, nint dataLength);
        /// <summary>
        /// Blocks until changes made under hKey have been written to disk. It is needed only when a
        /// write must survive a crash right away, since the system writes lazily otherwise.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegFlushKey", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegFlushKey([Elrevia.Vcl.THandle] nint hKey);
        /// <summary>
        /// Mounts a hive file as subKey under hKey. hKey must be HKEY_USERS or HKEY_LOCAL_MACHINE,
        /// and the calling process needs the backup and restore privileges enabled. The hive stays
        /// mounted until RegUnLoadKey removes it.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegLoadKey", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegLoadKey([Elrevia.Vcl.THandle] nint hKey, string subKey, string fileName);
        /// <summary>
        /// Opens a subkey with default access and no options. The handle in result must be closed
        /// with RegCloseKey, and a missing key gives a nonzero error code with no handle.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegOpenKey", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegOpenKey([Elrevia.Vcl.THandle] nint hKey, string subKey, [Elrevia.Vcl.THandle] out nint result);
        /// <summary>
        /// Opens an existing subkey with an explicit desiredAccess mask. Unlike RegCreateKeyEx it
        /// never creates anything, so a missing key is reported as a nonzero result and result is
        /// left unusable.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegOpenKeyEx", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegOpenKeyEx([Elrevia.Vcl.THandle] nint hKey, string subKey, uint options, uint desiredAccess, [Elrevia.Vcl.THandle] out nint result);
        /// <summary>
        /// Queries counts and maximum sizes for a key in a single call, so callers can size buffers
        /// once before enumerating. maxSubKeyLength and maxValueNameLength exclude the terminator
        /// and count characters, so a buffer needs one more; maxValueLength counts bytes. The
        /// pointer parameters take zero when those fields are not needed.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegQueryInfoKey", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegQueryInfoKey([Elrevia.Vcl.THandle] nint hKey, nint className, nint classLength, nint reserved, ref uint subKeyCount, ref uint maxSubKeyLength, nint maxClassLength, out uint valueCount, out uint maxValueNameLength, out uint maxValueLength, nint securityDescriptor, out Elrevia.Vcl._FILETIME lastWriteTime);
        /// <summary>
        /// Reads a value's type and raw bytes into data. dataLength is in/out in bytes; if data is
        /// too small, the call returns ERROR_MORE_DATA and sets dataLength to the required size, so
        /// the caller can resize the buffer and call again.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegQueryValueEx", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegQueryValueEx([Elrevia.Vcl.THandle] nint hKey, string valueName, nint reserved, out uint type, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] byte[] data, ref uint dataLength);
        /// <summary>
        /// Pointer form of RegQueryValueEx. Passing zero for data makes it a size probe: it stores
        /// the needed byte count in dataLength and the kind in type, so a caller can allocate
        /// exactly once before calling the byte[] overload.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegQueryValueEx", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegQueryValueEx([Elrevia.Vcl.THandle] nint hKey, string valueName, nint reserved, out uint type, nint data, ref uint dataLength);
        /// <summary>
        /// String form of RegQueryValueEx, with type skipped by passing zero. dataLength is still
        /// counted in bytes while the StringBuilder holds UTF-16 characters, so a builder with
        /// capacity 128 must be passed with dataLength 256. Stored strings are not guaranteed to be
        /// null-terminated.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegQueryValueEx", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegQueryValueEx([Elrevia.Vcl.THandle] nint hKey, string valueName, nint reserved, nint type, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] System.Text.StringBuilder data, ref int dataLength);
        /// <summary>
        /// Schedules a hive file to replace the one behind subKey at the next restart, keeping the
        /// current file as oldFile. Like the other hive calls, it needs the backup and restore
        /// privileges.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegReplaceKey", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegReplaceKey([Elrevia.Vcl.THandle] nint hKey, string subKey, string newFile, string oldFile);
        /// <summary>
        /// Overwrites the key tree under hKey with the contents of a saved hive file. flags selects
        /// options such as a volatile restore, and the process needs the restore privilege.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegRestoreKey", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegRestoreKey([Elrevia.Vcl.THandle] nint hKey, string fileName, uint flags);
        /// <summary>
        /// Writes the key tree under hKey to a new hive file that RegLoadKey or RegRestoreKey can
        /// read later. The call fails if fileName already exists. securityAttributes may be zero to
        /// use the default security for the file.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegSaveKey", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegSaveKey([Elrevia.Vcl.THandle] nint hKey, string fileName, nint securityAttributes);
        /// <summary>
        /// Writes a value of the given type. dataLength is in bytes and must match the bytes meant
        /// for the registry; for a UTF-16 string type it should include the two-byte terminator, so
        /// "abc" takes 8 bytes. Zero means success.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegSetValueEx", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegSetValueEx([Elrevia.Vcl.THandle] nint hKey, string valueName, uint reserved, uint type, [System.Runtime.InteropServices.In] byte[] data, uint dataLength);
        /// <summary>
        /// Unmounts a hive previously mounted with RegLoadKey. It fails while any handle into that
        /// hive is still open, so every key under it must be closed first.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("advapi32.dll", EntryPoint = "RegUnLoadKey", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int RegUnLoadKey([Elrevia.Vcl.THandle] nint hKey, string subKey);
        /// <summary>
        /// Reads the serial device's error flags and queue status into errors and stat, and clears
        /// the device's error state. While an error flag is set, further reads and writes on the
        /// port fail, so this must be called after a comm error before I/O can resume.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "ClearCommError", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool ClearCommError([Elrevia.Vcl.THandle] nint hFile, out uint errors, out Elrevia.Vcl._COMSTAT stat);
        /// <summary>
        /// Releases a kernel handle such as a file, event, mutex or file mapping. It must not be
        /// used for find handles, registry keys, GDI objects or module handles, which each have
        /// their own release functions in this class.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "CloseHandle", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool CloseHandle([Elrevia.Vcl.THandle] nint handle);
        /// <summary>
        /// Bound explicitly to CompareStringA with CharSet.Ansi, so both strings are converted to
        /// the system ANSI code page before comparing. It returns 1, 2 or 3 for less, equal and
        /// greater, or 0 on failure, so subtracting 2 gives a C-style result: an equal pair yields
        /// 2 - 2 = 0. A count of -1 means the string runs to its terminator.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "CompareStringA", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int CompareString(uint locale, uint flags, string string1, int count1, string string2, int count2);
        /// <summary>
        /// Copies a file. When failIfExists is true, an existing target makes the call fail instead
        /// of overwriting it, and the reason is left in the last-error code.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "CopyFile", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool CopyFile(string existingFileName, string newFileName, Elrevia.Delphi.LongBool failIfExists);
        /// <summary>
        /// Creates or opens a named event using explicit security attributes. If an event of that
        /// name already exists, the existing handle is returned and the last error is
        /// ERROR_ALREADY_EXISTS, which is why SetLastError is needed to tell creation apart from
        /// opening.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "CreateEvent", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CreateEvent([System.Runtime.InteropServices.In] ref Elrevia.Vcl._SECURITY_ATTRIBUTES eventAttributes, Elrevia.Delphi.LongBool manualReset, Elrevia.Delphi.LongBool initialState, string name);
        /// <summary>
        /// CreateEvent overload that takes the attributes as a raw pointer, so zero can be passed
        /// for default security. A null name makes an unnamed event. manualReset decides whether
        /// the event stays signaled until ResetEvent is called or resets after releasing one
        /// waiter.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "CreateEvent", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CreateEvent(nint eventAttributes, Elrevia.Delphi.LongBool manualReset, Elrevia.Delphi.LongBool initialState, string name);
        /// <summary>
        /// Opens or creates a file, device or serial port. On failure it returns
        /// INVALID_HANDLE_VALUE (all bits set), not zero, so callers must compare against -1. A
        /// successful handle is released with CloseHandle.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "CreateFile", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CreateFile(string fileName, uint desiredAccess, uint shareMode, nint securityAttributes, uint creationDisposition, uint flagsAndAttributes, [Elrevia.Vcl.THandle] nint templateFile);
        /// <summary>
        /// Creates a file mapping object over hFile, or over the paging file when hFile is
        /// INVALID_HANDLE_VALUE. Unlike CreateFile it returns zero on failure. A size of zero in
        /// both halves maps the whole current file.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "CreateFileMapping", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CreateFileMapping([Elrevia.Vcl.THandle] nint hFile, nint attributes, uint protect, uint maximumSizeHigh, uint maximumSizeLow, string name);
        /// <summary>
        /// Creates or opens a named mutex with explicit security. A nonzero initialOwner gives
        /// ownership to the calling thread only when the mutex is newly created, and
        /// ERROR_ALREADY_EXISTS in the last error shows that the call merely opened an existing
        /// one.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "CreateMutex", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CreateMutex([System.Runtime.InteropServices.In] ref Elrevia.Vcl._SECURITY_ATTRIBUTES mutexAttributes, int initialOwner, string name);
        /// <summary>
        /// CreateMutex overload that takes zero for default security attributes. Ownership and
        /// already-exists reporting work the same as in the structure-based form.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "CreateMutex", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CreateMutex(nint mutexAttributes, int initialOwner, string name);
        /// <summary>
        /// Frees the resources of a critical section. It may run only once no thread owns or waits
        /// on it, and only after InitializeCriticalSection; the structure must be initialized again
        /// before any further use.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "DeleteCriticalSection", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern void DeleteCriticalSection(ref Elrevia.Vcl._RTL_CRITICAL_SECTION criticalSection);
        /// <summary>
        /// Deletes a file by name. It fails when the file is open without delete sharing or is
        /// read-only, and the cause is left in the last-error code.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "DeleteFile", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool DeleteFile(string fileName);
        /// <summary>
        /// Blocks until the calling thread owns the critical section. Ownership is recursive, so a
        /// thread that enters twice must leave twice before another thread can get in.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "EnterCriticalSection", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern void EnterCriticalSection(ref Elrevia.Vcl._RTL_CRITICAL_SECTION criticalSection);
        /// <summary>
        /// Calls localeEnumProc once for each locale selected by flags. The callback returns
        /// nonzero to continue and zero to stop early. The delegate is kept alive by the marshaller
        /// only for the duration of this call.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "EnumSystemLocales", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool EnumSystemLocales(Elrevia.Vcl.TFNLocaleEnumProc localeEnumProc, uint flags);
        /// <summary>
        /// Converts a FILETIME to the packed FAT date and time. Only dates from 1980 through 2107
        /// fit, and the time field stores seconds divided by two, so 10:00:13 comes back as
        /// 10:00:12. The conversion uses the FILETIME as given, so a UTC value should first go
        /// through FileTimeToLocalFileTime if local FAT time is wanted.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "FileTimeToDosDateTime", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool FileTimeToDosDateTime([System.Runtime.InteropServices.In] ref Elrevia.Vcl._FILETIME fileTime, out ushort fatDate, out ushort fatTime);
        /// <summary>
        /// Shifts a UTC FILETIME to local time using the current time-zone settings rather than the
        /// daylight rule in force on the date being converted. LocalFileTimeToFileTime is the
        /// reverse step.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "FileTimeToLocalFileTime", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool FileTimeToLocalFileTime([System.Runtime.InteropServices.In] ref Elrevia.Vcl._FILETIME fileTime, out Elrevia.Vcl._FILETIME localFileTime);
        /// <summary>
        /// Splits a FILETIME, which counts 100-nanosecond ticks since 1601-01-01, into calendar
        /// fields. Values at or above 0x8000000000000000 are rejected.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "FileTimeToSystemTime", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool FileTimeToSystemTime([System.Runtime.InteropServices.In] ref Elrevia.Vcl._FILETIME fileTime, out Elrevia.Vcl._SYSTEMTIME systemTime);
        /// <summary>
        /// Closes a search handle from FindFirstFile. Such handles must not be passed to
        /// CloseHandle.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "FindClose", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool FindClose([Elrevia.Vcl.THandle] nint hFindFile);
        /// <summary>
        /// Starts a directory search for a name or wildcard pattern and fills findFileData with the
        /// first match. On failure it returns INVALID_HANDLE_VALUE rather than zero, and when a
        /// handle is returned it must eventually go to FindClose.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "FindFirstFile", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint FindFirstFile(string fileName, out Elrevia.Vcl._WIN32_FIND_DATA findFileData);
        /// <summary>
        /// Advances a search to the next match. It returns false with ERROR_NO_MORE_FILES once the
        /// listing is exhausted, which is the normal end of the loop rather than a failure.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "FindNextFile", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool FindNextFile([Elrevia.Vcl.THandle] nint hFindFile, out Elrevia.Vcl._WIN32_FIND_DATA findFileData);
        /// <summary>
        /// Locates a resource in hModule by string name and string type. The returned handle feeds
        /// LoadResource and SizeofResource and is zero when nothing matches.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "FindResource", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint FindResource([Elrevia.Vcl.THandle] nint hModule, string name, string type);
        /// <summary>
        /// FindResource overload taking the type as an integer identifier, as used for predefined
        /// resource types, with the name still given as a string.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "FindResource", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint FindResource([Elrevia.Vcl.THandle] nint hModule, string name, int type);
        /// <summary>
        /// FindResource overload taking both the name and the type as integer identifiers, for
        /// resources numbered rather than named.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "FindResource", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint FindResource([Elrevia.Vcl.THandle] nint hModule, int name, int type);
        /// <summary>
        /// FindResource overload pairing an integer resource identifier with a string type name.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "FindResource", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint FindResource([Elrevia.Vcl.THandle] nint hModule, int name, string type);
        /// <summary>
        /// Writes dirty pages of a mapped view back to the file. A byte count of zero flushes from
        /// baseAddress to the end of the view. It starts the writes but does not wait for the disk
        /// to commit them.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "FlushViewOfFile", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool FlushViewOfFile([System.Runtime.InteropServices.In] nint baseAddress, uint numberOfBytesToFlush);
        /// <summary>
        /// Builds message text into buffer, usually the system text for an error code. size counts
        /// characters, and the result is the number of characters stored, excluding the terminator,
        /// or zero on failure. When arguments is zero, callers normally add the flag that ignores
        /// inserts so that placeholders are not expanded.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "FormatMessage", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint FormatMessage(uint flags, nint source, uint messageId, uint languageId, System.Text.StringBuilder buffer, uint size, nint arguments);
        /// <summary>
        /// Decrements the load count of a module from LoadLibrary and unloads it when the count
        /// reaches zero. Any function pointer from GetProcAddress becomes invalid after that.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "FreeLibrary", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool FreeLibrary([Elrevia.Vcl.THandle] nint hModule);
        /// <summary>
        /// Kept for compatibility with 16-bit resource handling. On Win32, a handle from
        /// LoadResource needs no explicit release.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "FreeResource", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool FreeResource([Elrevia.Vcl.THandle] nint hResData);
        /// <summary>
        /// Returns the identifier of the system ANSI code page, which governs every CharSet.Ansi
        /// marshalling in this class.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetACP", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetACP();
        /// <summary>
        /// Fills cpInfo for a code page. A MaxCharSize above one marks a multibyte code page where
        /// one character can take two bytes, which is the case CharNext handles.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetCPInfo", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GetCPInfo(uint codePage, out Elrevia.Vcl._cpinfo cpInfo);
        /// <summary>
        /// Reads the current serial settings into dcb. Callers usually change a few fields and
        /// write them back with SetCommState, so that settings they did not touch are kept.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetCommState", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GetCommState([Elrevia.Vcl.THandle] nint hFile, out Elrevia.Vcl._DCB dcb);
        /// <summary>
        /// Writes the NetBIOS computer name into buffer. size is in/out in characters: the capacity
        /// including terminator on input, and the length without it on success. When the buffer is
        /// too small, the call fails and size is set to the required capacity.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetComputerName", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GetComputerName(System.Text.StringBuilder buffer, ref uint size);
        /// <summary>
        /// Returns the operating-system identifier of the calling thread, which differs from the
        /// managed thread id.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetCurrentThreadId", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetCurrentThreadId();
        /// <summary>
        /// Reports the space on the volume containing directoryName. freeBytesAvailable reflects
        /// the caller's quota and can be smaller than the volume's real free space.
        /// totalNumberOfFreeBytes is a raw pointer and takes zero to skip it.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetDiskFreeSpaceEx", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GetDiskFreeSpaceEx(string directoryName, out long freeBytesAvailable, out long totalNumberOfBytes, nint totalNumberOfFreeBytes);
        /// <summary>
        /// GetDiskFreeSpaceEx overload with the directory as a raw pointer, so zero can be passed
        /// to query the volume of the current directory.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetDiskFreeSpaceEx", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GetDiskFreeSpaceEx(nint directoryName, out long freeBytesAvailable, out long totalNumberOfBytes, nint totalNumberOfFreeBytes);
        /// <summary>
        /// Returns the low 32 bits of a file's size; passing zero for fileSizeHigh drops the high
        /// part. A 5 GiB file of 5,368,709,120 bytes therefore reads as 1,073,741,824. A result of
        /// 0xFFFFFFFF means failure only when the last error is also nonzero.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetFileSize", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetFileSize([Elrevia.Vcl.THandle] nint hFile, nint fileSizeHigh);
        /// <summary>
        /// Reads file timestamps as UTC FILETIMEs. Here creation and access time are raw pointers
        /// that take zero, so only the last-write time is fetched.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetFileTime", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GetFileTime([Elrevia.Vcl.THandle] nint hFile, nint creationTime, nint lastAccessTime, out Elrevia.Vcl._FILETIME lastWriteTime);
        /// <summary>
        /// Reads one locale setting as text. dataLength counts characters, and passing zero returns
        /// the needed size including terminator without writing, which allows a size-then-fetch
        /// pair of calls.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetLocaleInfo", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int GetLocaleInfo(uint locale, uint lcType, System.Text.StringBuilder data, int dataLength);
        /// <summary>
        /// Writes the full path of hModule into fileName, or of the process executable when hModule
        /// is zero. The result is the number of characters copied; a result equal to size means the
        /// path was cut off and a larger buffer is needed.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetModuleFileName", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetModuleFileName([Elrevia.Vcl.THandle] nint hModule, System.Text.StringBuilder fileName, uint size);
        /// <summary>
        /// Returns the handle of a module already loaded in the process without raising its load
        /// count, so the handle must not go to FreeLibrary. A null name returns the executable's
        /// own module.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetModuleHandle", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint GetModuleHandle(string moduleName);
        /// <summary>
        /// Collects the outcome of an overlapped ReadFile or WaitCommEvent. With wait true it
        /// blocks until the operation finishes. With wait false it returns false and
        /// ERROR_IO_INCOMPLETE while the operation is still running.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetOverlappedResult", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GetOverlappedResult([Elrevia.Vcl.THandle] nint hFile, [System.Runtime.InteropServices.In] ref Elrevia.Vcl._OVERLAPPED overlapped, out uint bytesTransferred, Elrevia.Delphi.LongBool wait);
        /// <summary>
        /// Reads one key from an INI file into returnedString, using defaultValue when the key or
        /// section is missing. size counts characters, and the result is the number of characters
        /// copied without the terminator.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetPrivateProfileString", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetPrivateProfileString(string appName, string keyName, string defaultValue, System.Text.StringBuilder returnedString, uint size, string fileName);
        /// <summary>
        /// GetPrivateProfileString overload with keyName as a raw pointer. Passing zero lists every
        /// key name in the section into the byte buffer, each ending with a null, followed by a
        /// final extra null. size counts characters, so with the W export a 2048-byte array is
        /// passed as size 1024.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetPrivateProfileString", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetPrivateProfileString(string appName, nint keyName, nint defaultValue, [System.Runtime.InteropServices.Out] byte[] returnedString, uint size, string fileName);
        /// <summary>
        /// GetPrivateProfileString overload where a zero appName lists every section name of the
        /// file into the buffer, in the same double-null-terminated layout. size is again counted
        /// in characters rather than bytes.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetPrivateProfileString", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetPrivateProfileString(nint appName, nint keyName, nint defaultValue, [System.Runtime.InteropServices.Out] byte[] returnedString, uint size, string fileName);
        /// <summary>
        /// Looks up an exported function or variable in hModule. CharSet.Ansi matches the export,
        /// which has only an ANSI form, so procName is sent as narrow characters. The result is
        /// zero when the name is not exported.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetProcAddress", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern nint GetProcAddress([Elrevia.Vcl.THandle] nint hModule, string procName);
        /// <summary>
        /// Converts a path to its 8.3 short form. When the buffer is too small, the result is the
        /// required size including terminator; otherwise it is the copied length without it. The
        /// path must exist.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetShortPathName", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetShortPathName(string longPath, System.Text.StringBuilder shortPath, uint bufferLength);
        /// <summary>
        /// Returns milliseconds since system start in 32 bits, wrapping after about 49.7 days.
        /// Differences must use unsigned wrapping subtraction: a start of 4,294,967,000 and a later
        /// reading of 500 give 500 - 4,294,967,000 = 796 ms.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetTickCount", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetTickCount();
        /// <summary>
        /// Returns the packed platform version, with the major number in the lowest byte and the
        /// minor in the next byte.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetVersion", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetVersion();
        /// <summary>
        /// Fills an OSVERSIONINFO. Its dwOSVersionInfoSize field must be set to the structure size
        /// before the call, or the call fails.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "GetVersionEx", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GetVersionEx(ref Elrevia.Vcl._OSVERSIONINFO versionInfo);
        /// <summary>
        /// Prepares a critical section structure. It must run before any Enter, TryEnter or Leave
        /// on that structure, and must not run again on a section still in use.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "InitializeCriticalSection", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern void InitializeCriticalSection(out Elrevia.Vcl._RTL_CRITICAL_SECTION criticalSection);
        /// <summary>
        /// Tells whether a locale identifier is installed or supported, depending on flags, before
        /// it is passed to functions such as GetLocaleInfo.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "IsValidLocale", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool IsValidLocale(uint locale, uint flags);
        /// <summary>
        /// Releases one level of ownership taken by EnterCriticalSection or a successful
        /// TryEnterCriticalSection. Only the owning thread may call it, once per entry.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "LeaveCriticalSection", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern void LeaveCriticalSection(ref Elrevia.Vcl._RTL_CRITICAL_SECTION criticalSection);
        /// <summary>
        /// Loads a module, or adds to its load count if it is already loaded. It returns zero on
        /// failure. Each successful call must be balanced by one FreeLibrary.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "LoadLibrary", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint LoadLibrary(string fileName);
        /// <summary>
        /// Turns a handle from FindResource into a handle to the resource data in hModule. The data
        /// stays valid for as long as the module remains loaded.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "LoadResource", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint LoadResource([Elrevia.Vcl.THandle] nint hModule, [Elrevia.Vcl.THandle] nint hResInfo);
        /// <summary>
        /// Converts a local-time FILETIME back to UTC. Like FileTimeToLocalFileTime, it applies the
        /// current time-zone bias, not the rule for the date being converted.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "LocalFileTimeToFileTime", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool LocalFileTimeToFileTime([System.Runtime.InteropServices.In] ref Elrevia.Vcl._FILETIME localFileTime, out Elrevia.Vcl._FILETIME fileTime);
        /// <summary>
        /// Maps part of a mapping object into the address space and returns its base address, or
        /// zero on failure. The 64-bit offset is split into high and low halves and must be a
        /// multiple of the allocation granularity. A byte count of zero maps to the end of the
        /// object.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "MapViewOfFile", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern nint MapViewOfFile([Elrevia.Vcl.THandle] nint hFileMappingObject, uint desiredAccess, uint fileOffsetHigh, uint fileOffsetLow, uint numberOfBytesToMap);
        /// <summary>
        /// Computes number × numerator ÷ denominator with a 64-bit intermediate and rounds to the
        /// nearest integer, so MulDiv(10, 96, 72) is 960 / 72 = 13.33, which gives 13. It returns
        /// -1 when the denominator is zero or the result overflows 32 bits.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "MulDiv", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int MulDiv(int number, int numerator, int denominator);
        /// <summary>
        /// Opens an existing named mutex with the requested access. It returns zero, with
        /// ERROR_FILE_NOT_FOUND, when no mutex of that name exists, and never creates one.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "OpenMutex", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint OpenMutex(uint desiredAccess, Elrevia.Delphi.LongBool inheritHandle, string name);
        /// <summary>
        /// Discards pending serial I/O and/or buffered data, as selected by flags. It is typically
        /// used after ClearCommError or before reconfiguring a port.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "PurgeComm", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool PurgeComm([Elrevia.Vcl.THandle] nint hFile, uint flags);
        /// <summary>
        /// Reads up to numberOfBytesToRead bytes into buffer. On a handle opened for overlapped
        /// I/O, false with ERROR_IO_PENDING means the read is still in progress, and the real count
        /// must then come from GetOverlappedResult rather than numberOfBytesRead.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "ReadFile", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool ReadFile([Elrevia.Vcl.THandle] nint hFile, [System.Runtime.InteropServices.Out] byte[] buffer, uint numberOfBytesToRead, out uint numberOfBytesRead, [System.Runtime.InteropServices.In] ref Elrevia.Vcl._OVERLAPPED overlapped);
        /// <summary>
        /// Gives up one level of ownership of a mutex. It fails when the calling thread is not the
        /// owner. A thread that acquired the mutex several times must release it the same number of
        /// times.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "ReleaseMutex", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool ReleaseMutex([Elrevia.Vcl.THandle] nint hMutex);
        /// <summary>
        /// Puts an event into the non-signaled state. Only manual-reset events need this, since
        /// auto-reset events clear themselves after releasing a waiter.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "ResetEvent", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool ResetEvent([Elrevia.Vcl.THandle] nint hEvent);
        /// <summary>
        /// Selects which serial events WaitCommEvent reports. Calling it again while a
        /// WaitCommEvent is pending makes that wait complete with a zero mask.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "SetCommMask", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool SetCommMask([Elrevia.Vcl.THandle] nint hFile, uint eventMask);
        /// <summary>
        /// Applies serial settings from dcb. It fails when the combination is unsupported, so
        /// callers usually start from GetCommState output.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "SetCommState", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool SetCommState([Elrevia.Vcl.THandle] nint hFile, [System.Runtime.InteropServices.In] ref Elrevia.Vcl._DCB dcb);
        /// <summary>
        /// Sets the process error mode, for example to stop the system from showing dialogs for
        /// missing media, and returns the previous mode so it can be restored afterwards.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "SetErrorMode", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint SetErrorMode(uint mode);
        /// <summary>
        /// Signals an event, releasing waiting threads: all of them for a manual-reset event, or
        /// one for an auto-reset event.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "SetEvent", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool SetEvent([Elrevia.Vcl.THandle] nint hEvent);
        /// <summary>
        /// Sets only the last-write time of a file; zero for the creation and access pointers
        /// leaves those untouched. The time is taken as a UTC FILETIME.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "SetFileTime", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool SetFileTime([Elrevia.Vcl.THandle] nint hFile, nint creationTime, nint lastAccessTime, [System.Runtime.InteropServices.In] ref Elrevia.Vcl._FILETIME lastWriteTime);
        /// <summary>
        /// Writes the calling thread's Win32 last-error code, which later checks of the error value
        /// read back.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "SetLastError", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern void SetLastError(uint errorCode);
        /// <summary>
        /// Returns the byte size of a resource found by FindResource, or zero on failure. It is
        /// used together with LoadResource to copy the resource's bytes.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "SizeofResource", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint SizeofResource([Elrevia.Vcl.THandle] nint hModule, [Elrevia.Vcl.THandle] nint hResInfo);
        /// <summary>
        /// Suspends the calling thread for at least the given number of milliseconds. A value of
        /// zero gives up the rest of the time slice to ready threads.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "Sleep", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern void Sleep(uint milliseconds);
        /// <summary>
        /// Packs calendar fields into a FILETIME. It fails on fields out of range, such as month
        /// 13, which lets callers use it as a date check.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "SystemTimeToFileTime", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool SystemTimeToFileTime([System.Runtime.InteropServices.In] ref Elrevia.Vcl._SYSTEMTIME systemTime, out Elrevia.Vcl._FILETIME fileTime);
        /// <summary>
        /// Takes ownership of a critical section only if that is possible without blocking. It
        /// returns true on success, and the caller must then call LeaveCriticalSection once.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "TryEnterCriticalSection", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool TryEnterCriticalSection(ref Elrevia.Vcl._RTL_CRITICAL_SECTION criticalSection);
        /// <summary>
        /// Unmaps a view that MapViewOfFile returned. baseAddress must be that exact address. Dirty
        /// pages are written back lazily unless FlushViewOfFile was called.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "UnmapViewOfFile", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool UnmapViewOfFile(nint baseAddress);
        /// <summary>
        /// Waits for one of the events chosen by SetCommMask. On an overlapped port it may return
        /// false with ERROR_IO_PENDING; the mask is then valid only once the event in overlapped is
        /// signaled and GetOverlappedResult succeeds.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "WaitCommEvent", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool WaitCommEvent([Elrevia.Vcl.THandle] nint hFile, out uint eventMask, [System.Runtime.InteropServices.In] ref Elrevia.Vcl._OVERLAPPED overlapped);
        /// <summary>
        /// Waits on up to 64 handles. The result is WAIT_OBJECT_0 plus the index of the signaled
        /// handle, so with handles [a, b, c] and only b signaled it returns 1. WAIT_ABANDONED_0
        /// plus an index marks an abandoned mutex, WAIT_TIMEOUT marks a timeout, and WAIT_FAILED
        /// marks an error.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "WaitForMultipleObjects", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint WaitForMultipleObjects(uint count, [System.Runtime.InteropServices.In] nint[] handles, Elrevia.Delphi.LongBool waitAll, uint milliseconds);
        /// <summary>
        /// Works like WaitForMultipleObjects, but with alertable true it can also return
        /// WAIT_IO_COMPLETION when a queued APC or I/O completion routine ran. Callers then usually
        /// loop and wait again.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "WaitForMultipleObjectsEx", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint WaitForMultipleObjectsEx(uint count, [System.Runtime.InteropServices.In] nint[] handles, Elrevia.Delphi.LongBool waitAll, uint milliseconds, Elrevia.Delphi.LongBool alertable);
        /// <summary>
        /// Waits on one handle for the given milliseconds. It returns WAIT_OBJECT_0,
        /// WAIT_ABANDONED, WAIT_TIMEOUT or WAIT_FAILED, and a timeout of INFINITE never times out.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "WaitForSingleObject", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint WaitForSingleObject([Elrevia.Vcl.THandle] nint handle, uint milliseconds);
        /// <summary>
        /// Writes a key and value to an INI file, creating the file, section or key as needed.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "WritePrivateProfileString", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool WritePrivateProfileString(string appName, string keyName, string value, string fileName);
        /// <summary>
        /// WritePrivateProfileString overload with value as a raw pointer. Passing zero deletes the
        /// key instead of writing it.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "WritePrivateProfileString", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool WritePrivateProfileString(string appName, string keyName, nint value, string fileName);
        /// <summary>
        /// WritePrivateProfileString overload with key and value as raw pointers. Passing zero for
        /// the key deletes the whole section.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "WritePrivateProfileString", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool WritePrivateProfileString(string appName, nint keyName, nint value, string fileName);
        /// <summary>
        /// WritePrivateProfileString overload with all three names as raw pointers. Passing zero
        /// for all of them flushes the system's cached copy of the file to disk.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint = "WritePrivateProfileString", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool WritePrivateProfileString(nint appName, nint keyName, nint value, string fileName);
        /// <summary>
        /// Resolves a path on a mapped drive to its network form. buffer is raw memory and
        /// bufferSize counts bytes. On ERROR_MORE_DATA, bufferSize is set to the needed size and
        /// the call can be repeated. The result is a Win32 error code, not a boolean.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("mpr.dll", EntryPoint = "WNetGetUniversalName", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint WNetGetUniversalName(string localPath, uint infoLevel, nint buffer, ref uint bufferSize);
        /// <summary>
        /// Copies a file's version resource into data. It is the second step after
        /// GetFileVersionInfoSize, whose size result gives both the length and the array size. The
        /// handle argument is ignored and is normally zero.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("version.dll", EntryPoint = "GetFileVersionInfo", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GetFileVersionInfo(string fileName, uint handle, uint length, [System.Runtime.InteropServices.Out] byte[] data);
        /// <summary>
        /// Returns the size in bytes needed for a file's version resource, or zero when the file
        /// has none. The handle value it writes out is ignored and can be discarded.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("version.dll", EntryPoint = "GetFileVersionInfoSize", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetFileVersionInfoSize(string fileName, out uint handle);
        /// <summary>
        /// Looks up an entry inside a block filled by GetFileVersionInfo. A subBlock of "\\" yields
        /// the fixed version information, and buffer then points into the block's data with length
        /// giving the entry size.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("version.dll", EntryPoint = "VerQueryValue", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool VerQueryValue([System.Runtime.InteropServices.In] byte[] block, string subBlock, out nint buffer, out uint length);
        /// <summary>
        /// Draws an elliptical arc inside the bounding box, starting where the ray toward (startX,
        /// startY) meets the ellipse and ending at the ray toward (endX, endY). The arc runs
        /// counterclockwise by default.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "Arc", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool Arc([Elrevia.Vcl.THandle] nint dc, int left, int top, int right, int bottom, int startX, int startY, int endX, int endY);
        /// <summary>
        /// Opens a path bracket on dc. Drawing calls until EndPath record outlines instead of
        /// painting, and StrokePath, WidenPath or PathToRegion then consume the path.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "BeginPath", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool BeginPath([Elrevia.Vcl.THandle] nint dc);
        /// <summary>
        /// Copies a block of pixels from srcDc to destDc, combining them according to rop. Both
        /// contexts should use compatible formats for a direct copy.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "BitBlt", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool BitBlt([Elrevia.Vcl.THandle] nint destDc, int x, int y, int width, int height, [Elrevia.Vcl.THandle] nint srcDc, int srcX, int srcY, uint rop);
        /// <summary>
        /// Draws a chord, the region cut from the ellipse by the line through (x1, y1) and (x2,
        /// y2), outlined with the current pen and filled with the current brush.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "Chord", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool Chord([Elrevia.Vcl.THandle] nint dc, int left, int top, int right, int bottom, int x1, int y1, int x2, int y2);
        /// <summary>
        /// Ends recording on a metafile DC from CreateEnhMetaFile and returns the finished metafile
        /// handle. The DC cannot be used after this, and the metafile is freed with
        /// DeleteEnhMetaFile.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "CloseEnhMetaFile", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CloseEnhMetaFile([Elrevia.Vcl.THandle] nint dc);
        /// <summary>
        /// Combines srcRgn1 and srcRgn2 into destRgn according to mode. destRgn must already be an
        /// existing region, for example from CreateRectRgn. The result is the region type, such as
        /// NULLREGION or SIMPLEREGION, or ERROR.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "CombineRgn", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int CombineRgn([Elrevia.Vcl.THandle] nint destRgn, [Elrevia.Vcl.THandle] nint srcRgn1, [Elrevia.Vcl.THandle] nint srcRgn2, int mode);
        /// <summary>
        /// Copies an enhanced metafile. Passing zero as fileName keeps the copy in memory. The copy
        /// is a separate object that needs its own DeleteEnhMetaFile.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "CopyEnhMetaFile", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CopyEnhMetaFile([Elrevia.Vcl.THandle] nint hEmf, nint fileName);
        /// <summary>
        /// Creates a device-dependent bitmap, from bits or blank when bits is zero. Each scan line
        /// in bits must be padded to a 16-bit boundary, which differs from the 32-bit padding of
        /// DIBs.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "CreateBitmap", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CreateBitmap(int width, int height, int planes, int bitCount, nint bits);
        /// <summary>
        /// Creates a brush from a LOGBRUSH description. The brush is freed with DeleteObject once
        /// it is no longer selected into any DC.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "CreateBrushIndirect", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CreateBrushIndirect([System.Runtime.InteropServices.In] ref Elrevia.Vcl.tagLOGBRUSH logBrush);
        /// <summary>
        /// Creates a bitmap in the color format of dc. A freshly created memory DC holds only a
        /// monochrome bitmap, so passing one here gives a monochrome result; a window or screen DC
        /// is what gives a color bitmap.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "CreateCompatibleBitmap", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CreateCompatibleBitmap([Elrevia.Vcl.THandle] nint dc, int width, int height);
        /// <summary>
        /// Creates a memory DC matching dc, or the screen when dc is zero. It starts with a 1×1
        /// monochrome bitmap until another is selected, and it is freed with DeleteDC, not
        /// ReleaseDC.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "CreateCompatibleDC", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CreateCompatibleDC([Elrevia.Vcl.THandle] nint dc);
        /// <summary>
        /// Creates a DIB whose pixel memory is returned through bits for direct access. The memory
        /// belongs to the bitmap and goes away with DeleteObject. Pending GDI drawing should be
        /// completed with GdiFlush before the bits are read.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "CreateDIBSection", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CreateDIBSection([Elrevia.Vcl.THandle] nint dc, [System.Runtime.InteropServices.In] ref Elrevia.Vcl.tagBITMAPINFO bitmapInfo, uint usage, out nint bits, [Elrevia.Vcl.THandle] nint hSection, uint offset);
        /// <summary>
        /// Starts recording an enhanced metafile. With zero for fileName the metafile is kept in
        /// memory. rect is the picture frame in 0.01-millimetre units, and description, if given,
        /// holds an application and title string separated and ended by nulls.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "CreateEnhMetaFile", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CreateEnhMetaFile([Elrevia.Vcl.THandle] nint refDc, nint fileName, [System.Runtime.InteropServices.In] ref Elrevia.Vcl.TRect rect, System.Text.StringBuilder description);
        /// <summary>
        /// Creates a font object from a LOGFONT. The font mapper chooses the closest installed
        /// match, so the font actually used may differ; GetTextMetrics after selection shows the
        /// real one.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "CreateFontIndirect", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CreateFontIndirect([System.Runtime.InteropServices.In] ref Elrevia.Vcl.tagLOGFONT logFont);
        /// <summary>
        /// Creates a halftone palette for dc, used with HALFTONE stretch mode on palette devices.
        /// It is freed with DeleteObject.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "CreateHalftonePalette", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CreateHalftonePalette([Elrevia.Vcl.THandle] nint dc);
        /// <summary>
        /// Creates a logical palette from a LOGPALETTE. The structure here has a fixed maximum
        /// size, so its version and entry count fields must describe how many entries are actually
        /// in use.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "CreatePalette", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CreatePalette([System.Runtime.InteropServices.In] ref Elrevia.Vcl.TMaxLogPalette logPalette);
        /// <summary>
        /// Creates a logical pen from a style, a width in logical units and a color. On most
        /// systems, widths above one force a solid style.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "CreatePen", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CreatePen(int style, int width, uint color);
        /// <summary>
        /// Creates a pen from a LOGPEN structure. It behaves like CreatePen with the fields packed
        /// into the structure.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "CreatePenIndirect", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CreatePenIndirect([System.Runtime.InteropServices.In] ref Elrevia.Vcl.tagLOGPEN logPen);
        /// <summary>
        /// Creates a rectangular region. Its right and bottom edges are excluded, so (0, 0, 10, 10)
        /// covers pixels 0 through 9 on each axis.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "CreateRectRgn", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CreateRectRgn(int left, int top, int right, int bottom);
        /// <summary>
        /// Deletes a DC made by CreateCompatibleDC or CreateEnhMetaFile's relatives. DCs from GetDC
        /// must instead go to ReleaseDC. Objects selected into it should be swapped back out first,
        /// so that they can be deleted safely.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "DeleteDC", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool DeleteDC([Elrevia.Vcl.THandle] nint dc);
        /// <summary>
        /// Frees an enhanced metafile handle. For a metafile backed by a disk file, the file itself
        /// remains.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "DeleteEnhMetaFile", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool DeleteEnhMetaFile([Elrevia.Vcl.THandle] nint hEmf);
        /// <summary>
        /// Frees a pen, brush, font, bitmap, region or palette. It fails for an object still
        /// selected into a DC, so the original object returned by SelectObject must be restored
        /// first. Stock objects need no deletion.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "DeleteObject", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool DeleteObject([Elrevia.Vcl.THandle] nint hObject);
        /// <summary>
        /// Draws an ellipse fitted to the bounding box, outlined with the current pen and filled
        /// with the current brush.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "Ellipse", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool Ellipse([Elrevia.Vcl.THandle] nint dc, int left, int top, int right, int bottom);
        /// <summary>
        /// Closes the path bracket opened by BeginPath, so that the recorded path can be stroked,
        /// widened or turned into a region.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "EndPath", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool EndPath([Elrevia.Vcl.THandle] nint dc);
        /// <summary>
        /// Calls fontEnumProc for fonts of the given face, or for one font per face when faceName
        /// is zero. data is passed through unchanged to each callback, and returning zero from the
        /// callback stops the enumeration.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "EnumFonts", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int EnumFonts([Elrevia.Vcl.THandle] nint dc, nint faceName, Elrevia.Vcl.TFNOldFontEnumProc fontEnumProc, int data);
        /// <summary>
        /// Creates a cosmetic or geometric pen with brush-based fill and optional custom dashes.
        /// styleCount and styles describe the dash pattern; pass zero for both unless the style
        /// asks for a user-defined pattern.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "ExtCreatePen", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint ExtCreatePen(uint penStyle, uint width, [System.Runtime.InteropServices.In] ref Elrevia.Vcl.tagLOGBRUSH logBrush, uint styleCount, nint styles);
        /// <summary>
        /// Fills an area starting at (x, y). fillType chooses between filling up to a border of the
        /// given color and filling over the area that matches it.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "ExtFloodFill", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool ExtFloodFill([Elrevia.Vcl.THandle] nint dc, int x, int y, uint color, uint fillType);
        /// <summary>
        /// Draws text with an optional clipping or opaque rectangle and explicit per-character
        /// advance widths in dx. count is the number of characters, and dx needs that many entries
        /// when it is supplied.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "ExtTextOut", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool ExtTextOut([Elrevia.Vcl.THandle] nint dc, int x, int y, int options, [System.Runtime.InteropServices.In] ref Elrevia.Vcl.TRect rect, string text, int count, [System.Runtime.InteropServices.In] int[] dx);
        /// <summary>
        /// ExtTextOut overload taking rect as a raw pointer, so zero can be passed when no clipping
        /// or opaque rectangle is used.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "ExtTextOut", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool ExtTextOut([Elrevia.Vcl.THandle] nint dc, int x, int y, int options, nint rect, string text, int count, [System.Runtime.InteropServices.In] int[] dx);
        /// <summary>
        /// Forces the calling thread's batched GDI calls to execute now. This is needed before the
        /// CPU reads DIB section memory that GDI has just drawn into.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GdiFlush", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GdiFlush();
        /// <summary>
        /// Reads the brush origin of dc, which aligns pattern brushes. It is often saved before
        /// SetBrushOrgEx and restored afterwards.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetBrushOrgEx", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GetBrushOrgEx([Elrevia.Vcl.THandle] nint dc, out Elrevia.Vcl.TPoint point);
        /// <summary>
        /// Writes the tightest rectangle around the visible clip area into rect. The result is the
        /// region complexity, and NULLREGION means nothing is visible.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetClipBox", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int GetClipBox([Elrevia.Vcl.THandle] nint dc, out Elrevia.Vcl.TRect rect);
        /// <summary>
        /// Copies the application-set clip region of dc into hRgn, which must already exist. It
        /// returns 1 when such a region exists, 0 when none is set (hRgn is then unchanged), and -1
        /// on error.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetClipRgn", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int GetClipRgn([Elrevia.Vcl.THandle] nint dc, [Elrevia.Vcl.THandle] nint hRgn);
        /// <summary>
        /// Reads the current pen position set by MoveToEx and updated by LineTo and the other "To"
        /// drawing calls.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetCurrentPositionEx", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GetCurrentPositionEx([Elrevia.Vcl.THandle] nint dc, out Elrevia.Vcl.TPoint point);
        /// <summary>
        /// Reads color-table entries of the DIB section currently selected into dc. It fails for
        /// device-dependent bitmaps. The result is the number of entries read.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetDIBColorTable", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetDIBColorTable([Elrevia.Vcl.THandle] nint dc, uint startIndex, uint entries, [System.Runtime.InteropServices.Out] params uint[] colors);
        /// <summary>
        /// Copies a bitmap's pixels into bits in the format described by the memory at bitmapInfo.
        /// The bitmap must not be selected into any DC during the call. The result is the number of
        /// scan lines copied.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetDIBits", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int GetDIBits([Elrevia.Vcl.THandle] nint dc, [Elrevia.Vcl.THandle] nint hBitmap, uint startScan, uint scanLines, [System.Runtime.InteropServices.Out] byte[] bits, nint bitmapInfo, uint usage);
        /// <summary>
        /// GetDIBits overload that takes bits as a raw pointer. Passing zero makes it fill
        /// bitmapInfo with the bitmap's size and format, the usual first step before allocating a
        /// buffer for the byte[] overload.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetDIBits", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int GetDIBits([Elrevia.Vcl.THandle] nint dc, [Elrevia.Vcl.THandle] nint hBitmap, uint startScan, uint scanLines, nint bits, ref Elrevia.Vcl.tagBITMAPINFO bitmapInfo, uint usage);
        /// <summary>
        /// Returns a device capability for dc chosen by index, such as pixels per logical inch,
        /// which is used to scale sizes between device and logical units.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetDeviceCaps", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int GetDeviceCaps([Elrevia.Vcl.THandle] nint dc, int index);
        /// <summary>
        /// Copies the raw records of an enhanced metafile into data, up to size bytes, and returns
        /// the number of bytes copied.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetEnhMetaFileBits", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetEnhMetaFileBits([Elrevia.Vcl.THandle] nint hEmf, uint size, [System.Runtime.InteropServices.Out] params byte[] data);
        /// <summary>
        /// GetEnhMetaFileBits overload with data as a raw pointer. Passing zero returns the
        /// metafile's total size without copying, which is used to size the array overload's
        /// buffer.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetEnhMetaFileBits", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetEnhMetaFileBits([Elrevia.Vcl.THandle] nint hEmf, uint size, nint data);
        /// <summary>
        /// Copies a metafile's description string as raw bytes. size counts characters, and the W
        /// export writes two bytes per character.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetEnhMetaFileDescription", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetEnhMetaFileDescription([Elrevia.Vcl.THandle] nint hEmf, uint size, [System.Runtime.InteropServices.Out] byte[] description);
        /// <summary>
        /// GetEnhMetaFileDescription overload writing into a StringBuilder. The text holds an
        /// application name and a picture title separated by a null, so a builder shows only the
        /// first part unless the characters are read individually.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetEnhMetaFileDescription", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetEnhMetaFileDescription([Elrevia.Vcl.THandle] nint hEmf, uint size, System.Text.StringBuilder description);
        /// <summary>
        /// Reads an enhanced metafile's header into header, giving its frame, bounds and record
        /// count. size must be at least the structure size.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetEnhMetaFileHeader", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetEnhMetaFileHeader([Elrevia.Vcl.THandle] nint hEmf, uint size, out Elrevia.Vcl.tagENHMETAHEADER header);
        /// <summary>
        /// Copies up to entries palette entries stored in a metafile into paletteEntries, and
        /// returns the count copied.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetEnhMetaFilePaletteEntries", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetEnhMetaFilePaletteEntries([Elrevia.Vcl.THandle] nint hEmf, uint entries, [System.Runtime.InteropServices.Out] params uint[] paletteEntries);
        /// <summary>
        /// GetEnhMetaFilePaletteEntries overload with the buffer as a raw pointer. Passing zero
        /// returns the number of palette entries, which is zero when the metafile has no palette.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetEnhMetaFilePaletteEntries", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetEnhMetaFilePaletteEntries([Elrevia.Vcl.THandle] nint hEmf, uint entries, nint paletteEntries);
        /// <summary>
        /// Reads a font object's LOGFONT. Each GetObject overload writes a different structure, so
        /// size must be that structure's byte size and the handle must be of the matching kind. The
        /// result is the number of bytes stored.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetObject", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int GetObject([Elrevia.Vcl.THandle] nint hObject, int size, out Elrevia.Vcl.tagLOGFONT logFont);
        /// <summary>
        /// GetObject overload for a DIB section, returning both its bitmap header and the pointer
        /// to its pixels.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetObject", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int GetObject([Elrevia.Vcl.THandle] nint hObject, int size, out Elrevia.Vcl.tagDIBSECTION dibSection);
        /// <summary>
        /// GetObject overload writing a single int, which suits objects such as palettes, where GDI
        /// returns only the entry count.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetObject", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int GetObject([Elrevia.Vcl.THandle] nint hObject, int size, out int value);
        /// <summary>
        /// GetObject overload for a LOGPEN pen from CreatePen or CreatePenIndirect.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetObject", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int GetObject([Elrevia.Vcl.THandle] nint hObject, int size, out Elrevia.Vcl.tagLOGPEN logPen);
        /// <summary>
        /// GetObject overload for a pen from ExtCreatePen. That structure ends in a variable-length
        /// style array, so only pens with no custom style entries fit in it.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetObject", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int GetObject([Elrevia.Vcl.THandle] nint hObject, int size, out Elrevia.Vcl.tagEXTLOGPEN extLogPen);
        /// <summary>
        /// GetObject overload reading a brush's LOGBRUSH.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetObject", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int GetObject([Elrevia.Vcl.THandle] nint hObject, int size, out Elrevia.Vcl.tagLOGBRUSH logBrush);
        /// <summary>
        /// GetObject overload writing to raw memory. Passing zero for buffer returns the size the
        /// object needs, which lets callers allocate before the real call.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetObject", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int GetObject([Elrevia.Vcl.THandle] nint hObject, int size, nint buffer);
        /// <summary>
        /// Returns the kind of GDI object behind a handle, such as pen, brush or memory DC, or zero
        /// for an invalid handle.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetObjectType", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetObjectType([Elrevia.Vcl.THandle] nint hObject);
        /// <summary>
        /// Copies a range of logical-palette entries into packed 32-bit values. The result is the
        /// count copied.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetPaletteEntries", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetPaletteEntries([Elrevia.Vcl.THandle] nint hPalette, uint startIndex, uint entries, [System.Runtime.InteropServices.Out] params uint[] paletteEntries);
        /// <summary>
        /// GetPaletteEntries overload that fills PALETTEENTRY structures instead of packed
        /// integers.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetPaletteEntries", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetPaletteEntries([Elrevia.Vcl.THandle] nint hPalette, uint startIndex, uint entries, [System.Runtime.InteropServices.Out] params Elrevia.Vcl.tagPALETTEENTRY[] paletteEntries);
        /// <summary>
        /// Returns the pixel color at (x, y). It returns CLR_INVALID when the point lies outside
        /// the clip region.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetPixel", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetPixel([Elrevia.Vcl.THandle] nint dc, int x, int y);
        /// <summary>
        /// Writes a region's bounding rectangle into rect and returns the region type. NULLREGION
        /// means the region is empty.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetRgnBox", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int GetRgnBox([Elrevia.Vcl.THandle] nint hRgn, out Elrevia.Vcl.TRect rect);
        /// <summary>
        /// Returns a predefined pen, brush, font or palette. Stock objects are shared by the system
        /// and must not be deleted.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetStockObject", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint GetStockObject(int index);
        /// <summary>
        /// Copies entries from the system palette of a palette-based display; on true-color
        /// displays it returns zero.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetSystemPaletteEntries", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetSystemPaletteEntries([Elrevia.Vcl.THandle] nint dc, uint startIndex, uint entries, [System.Runtime.InteropServices.Out] params uint[] paletteEntries);
        /// <summary>
        /// Measures text and reports how many characters fit within maxExtent. fit is a raw pointer
        /// and can be zero when that count is not needed. dx receives the cumulative width up to
        /// each character, so it needs count entries.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetTextExtentExPoint", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GetTextExtentExPoint([Elrevia.Vcl.THandle] nint dc, string text, int count, int maxExtent, nint fit, [System.Runtime.InteropServices.Out] int[] dx, out Elrevia.Vcl.TSize size);
        /// <summary>
        /// Measures the width and height of count characters of text with the font selected into
        /// dc, in logical units.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetTextExtentPoint32", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GetTextExtentPoint32([Elrevia.Vcl.THandle] nint dc, string text, int count, out Elrevia.Vcl.TSize size);
        /// <summary>
        /// Reads metrics of the font currently selected into dc, reflecting the font the mapper
        /// actually chose.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetTextMetrics", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GetTextMetrics([Elrevia.Vcl.THandle] nint dc, out Elrevia.Vcl.tagTEXTMETRIC textMetric);
        /// <summary>
        /// Converts an enhanced metafile into old-style Windows metafile records for mapMode, using
        /// refDc for resolution. The result is the number of bytes written.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetWinMetaFileBits", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetWinMetaFileBits([Elrevia.Vcl.THandle] nint hEmf, uint size, [System.Runtime.InteropServices.Out] byte[] data, int mapMode, [Elrevia.Vcl.THandle] nint refDc);
        /// <summary>
        /// GetWinMetaFileBits overload with data as a raw pointer. Zero returns the required size
        /// without converting.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetWinMetaFileBits", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetWinMetaFileBits([Elrevia.Vcl.THandle] nint hEmf, uint size, nint data, int mapMode, [Elrevia.Vcl.THandle] nint refDc);
        /// <summary>
        /// Reads the window origin of dc, the logical point that maps to the viewport origin.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetWindowOrgEx", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GetWindowOrgEx([Elrevia.Vcl.THandle] nint dc, out Elrevia.Vcl.TPoint point);
        /// <summary>
        /// Reads the world transform of dc; it is only meaningful in advanced graphics mode.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "GetWorldTransform", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GetWorldTransform([Elrevia.Vcl.THandle] nint dc, out Elrevia.Vcl.tagXFORM xform);
        /// <summary>
        /// Narrows the clip region of dc to its intersection with the rectangle. The result is the
        /// new region type.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "IntersectClipRect", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int IntersectClipRect([Elrevia.Vcl.THandle] nint dc, int left, int top, int right, int bottom);
        /// <summary>
        /// Draws a line from the current position to (x, y), excluding the end point, and moves the
        /// current position there.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "LineTo", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool LineTo([Elrevia.Vcl.THandle] nint dc, int x, int y);
        /// <summary>
        /// Copies pixels like BitBlt but uses hMask, a monochrome bitmap, to choose between a
        /// foreground and a background raster operation for each pixel, both packed into rop.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "MaskBlt", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool MaskBlt([Elrevia.Vcl.THandle] nint destDc, int x, int y, int width, int height, [Elrevia.Vcl.THandle] nint srcDc, int srcX, int srcY, [Elrevia.Vcl.THandle] nint hMask, int maskX, int maskY, uint rop);
        /// <summary>
        /// Combines xform with the world transform of dc, or resets it to identity, according to
        /// mode. It requires advanced graphics mode.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "ModifyWorldTransform", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool ModifyWorldTransform([Elrevia.Vcl.THandle] nint dc, [System.Runtime.InteropServices.In] ref Elrevia.Vcl.tagXFORM xform, uint mode);
        /// <summary>
        /// Sets the current position and returns the previous one through point.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "MoveToEx", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool MoveToEx([Elrevia.Vcl.THandle] nint dc, int x, int y, out Elrevia.Vcl.TPoint point);
        /// <summary>
        /// MoveToEx overload taking point as a raw pointer, so zero can be passed when the old
        /// position is not needed.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "MoveToEx", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool MoveToEx([Elrevia.Vcl.THandle] nint dc, int x, int y, nint point);
        /// <summary>
        /// Paints a rectangle with the selected brush combined through rop, with no source bitmap.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "PatBlt", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool PatBlt([Elrevia.Vcl.THandle] nint dc, int x, int y, int width, int height, uint rop);
        /// <summary>
        /// Turns the closed path in dc into a region, using the current fill mode. The path is
        /// consumed, and the region must later be freed with DeleteObject.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "PathToRegion", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint PathToRegion([Elrevia.Vcl.THandle] nint dc);
        /// <summary>
        /// Draws a pie wedge bounded by the ellipse and by the two radials through (x1, y1) and
        /// (x2, y2).
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "Pie", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool Pie([Elrevia.Vcl.THandle] nint dc, int left, int top, int right, int bottom, int x1, int y1, int x2, int y2);
        /// <summary>
        /// Plays the metafile's records into dc, scaled to fit rect.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "PlayEnhMetaFile", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool PlayEnhMetaFile([Elrevia.Vcl.THandle] nint dc, [Elrevia.Vcl.THandle] nint hEmf, [System.Runtime.InteropServices.In] ref Elrevia.Vcl.TRect rect);
        /// <summary>
        /// Draws cubic Bézier curves. count must be 3n + 1 points, where the first is the start and
        /// each following group of three is two control points and an end point, so two curves need
        /// 7 points.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "PolyBezier", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool PolyBezier([Elrevia.Vcl.THandle] nint dc, [System.Runtime.InteropServices.In] Elrevia.Vcl.TPoint[] points, uint count);
        /// <summary>
        /// Draws Bézier curves starting from the current position. count must be a multiple of
        /// three, and the current position moves to the last point.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "PolyBezierTo", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool PolyBezierTo([Elrevia.Vcl.THandle] nint dc, [System.Runtime.InteropServices.In] Elrevia.Vcl.TPoint[] points, uint count);
        /// <summary>
        /// Draws several polygons in one call. polyCounts gives each polygon's point count, and
        /// together they consume points in order; count is the number of polygons, and each polygon
        /// needs at least two points.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "PolyPolygon", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool PolyPolygon([Elrevia.Vcl.THandle] nint dc, [System.Runtime.InteropServices.In] Elrevia.Vcl.TPoint[] points, [System.Runtime.InteropServices.In] int[] polyCounts, int count);
        /// <summary>
        /// Draws several polylines in one call, splitting points according to polyCounts. count is
        /// the number of polylines.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "PolyPolyline", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool PolyPolyline([Elrevia.Vcl.THandle] nint dc, [System.Runtime.InteropServices.In] Elrevia.Vcl.TPoint[] points, [System.Runtime.InteropServices.In] uint[] polyCounts, uint count);
        /// <summary>
        /// Draws a closed polygon through count points, connecting the last point back to the
        /// first, and fills it using the current fill mode.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "Polygon", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool Polygon([Elrevia.Vcl.THandle] nint dc, [System.Runtime.InteropServices.In] Elrevia.Vcl.TPoint[] points, int count);
        /// <summary>
        /// Draws connected segments through count points without closing the shape or filling it.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "Polyline", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool Polyline([Elrevia.Vcl.THandle] nint dc, [System.Runtime.InteropServices.In] Elrevia.Vcl.TPoint[] points, int count);
        /// <summary>
        /// Maps the palette selected into dc onto the system palette and returns the number of
        /// entries that changed. It only matters on palette-based displays.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "RealizePalette", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint RealizePalette([Elrevia.Vcl.THandle] nint dc);
        /// <summary>
        /// Draws a rectangle with the current pen and brush. The right and bottom coordinates are
        /// excluded, so (0, 0, 10, 10) covers pixels 0 through 9.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "Rectangle", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool Rectangle([Elrevia.Vcl.THandle] nint dc, int left, int top, int right, int bottom);
        /// <summary>
        /// Draws a rectangle whose corners are rounded by an ellipse of the given width and height.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "RoundRect", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool RoundRect([Elrevia.Vcl.THandle] nint dc, int left, int top, int right, int bottom, int width, int height);
        /// <summary>
        /// Sets the clip region of dc to a copy of hRgn, so the caller still owns and may delete
        /// hRgn. Passing zero removes clipping.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "SelectClipRgn", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int SelectClipRgn([Elrevia.Vcl.THandle] nint dc, [Elrevia.Vcl.THandle] nint hRgn);
        /// <summary>
        /// Selects a pen, brush, font, bitmap or region into dc and returns the object it replaced.
        /// Callers keep that value and select it back before deleting their own object or the DC.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "SelectObject", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint SelectObject([Elrevia.Vcl.THandle] nint dc, [Elrevia.Vcl.THandle] nint hObject);
        /// <summary>
        /// Selects a logical palette into dc and returns the previous one. forceBackground true
        /// makes it realize as a background palette, so it does not take over the system palette.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "SelectPalette", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint SelectPalette([Elrevia.Vcl.THandle] nint dc, [Elrevia.Vcl.THandle] nint hPalette, Elrevia.Delphi.LongBool forceBackground);
        /// <summary>
        /// Sets the background color used for opaque text, hatched brushes and monochrome
        /// conversions, and returns the previous color.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "SetBkColor", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint SetBkColor([Elrevia.Vcl.THandle] nint dc, uint color);
        /// <summary>
        /// Chooses whether text and hatches fill their background (OPAQUE) or leave it untouched
        /// (TRANSPARENT). The previous mode is returned for restoring.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "SetBkMode", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int SetBkMode([Elrevia.Vcl.THandle] nint dc, int mode);
        /// <summary>
        /// Sets the brush origin and returns the old one. The new origin takes effect once a brush
        /// is selected into the DC again after the change.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "SetBrushOrgEx", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool SetBrushOrgEx([Elrevia.Vcl.THandle] nint dc, int x, int y, out Elrevia.Vcl.TPoint point);
        /// <summary>
        /// SetBrushOrgEx overload taking zero when the previous origin is not wanted.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "SetBrushOrgEx", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool SetBrushOrgEx([Elrevia.Vcl.THandle] nint dc, int x, int y, nint point);
        /// <summary>
        /// Writes color-table entries of the DIB section selected into dc. The result is the number
        /// of entries set.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "SetDIBColorTable", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint SetDIBColorTable([Elrevia.Vcl.THandle] nint dc, uint startIndex, uint entries, [System.Runtime.InteropServices.In] params uint[] colors);
        /// <summary>
        /// Creates an in-memory enhanced metafile from a copy of data. The array can be reused
        /// right after the call, and the handle must be freed with DeleteEnhMetaFile.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "SetEnhMetaFileBits", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint SetEnhMetaFileBits(uint size, [System.Runtime.InteropServices.In] byte[] data);
        /// <summary>
        /// Switches dc between compatible and advanced graphics mode. World transforms through
        /// SetWorldTransform and ModifyWorldTransform require advanced mode.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "SetGraphicsMode", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int SetGraphicsMode([Elrevia.Vcl.THandle] nint dc, int mode);
        /// <summary>
        /// Sets one pixel to the closest color the device supports and returns the color actually
        /// used, or -1 on failure.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "SetPixel", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint SetPixel([Elrevia.Vcl.THandle] nint dc, int x, int y, uint color);
        /// <summary>
        /// Chooses alternate or winding filling for polygons and paths, which decides whether
        /// self-overlapping areas are filled.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "SetPolyFillMode", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int SetPolyFillMode([Elrevia.Vcl.THandle] nint dc, int mode);
        /// <summary>
        /// Sets the mix mode that combines pen and brush colors with the screen. R2_XOR or R2_NOT
        /// let a second identical draw erase the first.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "SetROP2", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int SetROP2([Elrevia.Vcl.THandle] nint dc, int mode);
        /// <summary>
        /// Sets how StretchBlt and StretchDIBits handle lost pixels when shrinking. HALFTONE mode
        /// also requires a following SetBrushOrgEx call.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "SetStretchBltMode", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int SetStretchBltMode([Elrevia.Vcl.THandle] nint dc, int mode);
        /// <summary>
        /// Sets how TextOut and ExtTextOut place text relative to the reference point. Some flags,
        /// such as TA_UPDATECP, make text use and move the current position.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "SetTextAlign", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint SetTextAlign([Elrevia.Vcl.THandle] nint dc, uint align);
        /// <summary>
        /// Sets the text foreground color and returns the previous color.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "SetTextColor", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint SetTextColor([Elrevia.Vcl.THandle] nint dc, uint color);
        /// <summary>
        /// Converts old-style metafile bytes into an enhanced metafile. metaFilePict supplies the
        /// mapping mode and size, and refDc supplies the resolution for the conversion.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "SetWinMetaFileBits", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint SetWinMetaFileBits(uint size, [System.Runtime.InteropServices.In] byte[] data, [Elrevia.Vcl.THandle] nint refDc, [System.Runtime.InteropServices.In] ref Elrevia.Vcl.tagMETAFILEPICT metaFilePict);
        /// <summary>
        /// Replaces the world transform of dc. It fails unless SetGraphicsMode has put dc into
        /// advanced mode.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "SetWorldTransform", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool SetWorldTransform([Elrevia.Vcl.THandle] nint dc, [System.Runtime.InteropServices.In] ref Elrevia.Vcl.tagXFORM xform);
        /// <summary>
        /// Copies and scales a source rectangle into a destination rectangle. A negative width or
        /// height mirrors the image, and the stretch mode controls how pixels are merged.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "StretchBlt", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool StretchBlt([Elrevia.Vcl.THandle] nint destDc, int x, int y, int width, int height, [Elrevia.Vcl.THandle] nint srcDc, int srcX, int srcY, int srcWidth, int srcHeight, uint rop);
        /// <summary>
        /// Draws DIB pixels from bits into dc, scaling the source rectangle into the destination
        /// rectangle. bitmapInfo points to a header that must describe the layout of bits exactly.
        /// The result is the number of scan lines drawn.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "StretchDIBits", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int StretchDIBits([Elrevia.Vcl.THandle] nint dc, int x, int y, int width, int height, int srcX, int srcY, int srcWidth, int srcHeight, [System.Runtime.InteropServices.In] byte[] bits, nint bitmapInfo, uint usage, uint rop);
        /// <summary>
        /// Outlines the current path with the selected pen and then discards the path.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "StrokePath", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool StrokePath([Elrevia.Vcl.THandle] nint dc);
        /// <summary>
        /// Draws count characters of text at (x, y), positioned according to the text alignment and
        /// colored with the text color.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "TextOut", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool TextOut([Elrevia.Vcl.THandle] nint dc, int x, int y, string text, int count);
        /// <summary>
        /// Resets a brush's origin, or a palette's mapping, so the next selection realigns it.
        /// Brushes should not be selected into a DC when this is called.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "UnrealizeObject", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool UnrealizeObject([Elrevia.Vcl.THandle] nint hObject);
        /// <summary>
        /// Replaces the path in dc with the outline the current pen would draw. It is often
        /// followed by PathToRegion to get a hit-test region for a thick line.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("gdi32.dll", EntryPoint = "WidenPath", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool WidenPath([Elrevia.Vcl.THandle] nint dc);
        /// <summary>
        /// Bound to CharNextA, so it steps over one ANSI character in the system code page,
        /// skipping both bytes of a double-byte character. At the terminating null it returns the
        /// same pointer.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "CharNextA", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern nint CharNext(nint current);
        /// <summary>
        /// Releases the clipboard opened by OpenClipboard so that other windows can use it again.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "CloseClipboard", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool CloseClipboard();
        /// <summary>
        /// Duplicates an icon. The copy is owned by the caller and must be destroyed separately.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "CopyIcon", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CopyIcon([Elrevia.Vcl.THandle] nint hIcon);
        /// <summary>
        /// Creates a window of a registered class and returns its handle, or zero on failure. The
        /// window belongs to the calling thread, which must pump its messages.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "CreateWindowEx", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint CreateWindowEx(uint exStyle, string className, string windowName, uint style, int x, int y, int width, int height, [Elrevia.Vcl.THandle] nint hWndParent, [Elrevia.Vcl.THandle] nint hMenu, [Elrevia.Vcl.THandle] nint hInstance, nint param);
        /// <summary>
        /// Runs the system's default processing for a message. Window procedures forward every
        /// message they do not fully handle here.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "DefWindowProc", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint DefWindowProc([Elrevia.Vcl.THandle] nint hWnd, uint msg, [Elrevia.Vcl.THandle] nint wParam, [Elrevia.Vcl.THandle] nint lParam);
        /// <summary>
        /// Destroys a cursor that the caller created. Shared cursors from resources must not be
        /// passed to it.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "DestroyCursor", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool DestroyCursor([Elrevia.Vcl.THandle] nint hCursor);
        /// <summary>
        /// Destroys a window and its children after sending them their destroy messages. Only the
        /// thread that created the window may call it.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "DestroyWindow", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool DestroyWindow([Elrevia.Vcl.THandle] nint hWnd);
        /// <summary>
        /// Sends a retrieved message to its window procedure. Its result is the procedure's return
        /// value.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "DispatchMessage", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int DispatchMessage([System.Runtime.InteropServices.In] ref Elrevia.Vcl.tagMSG msg);
        /// <summary>
        /// Draws a dotted focus rectangle using XOR, so drawing the same rectangle again erases it.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "DrawFocusRect", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool DrawFocusRect([Elrevia.Vcl.THandle] nint dc, [System.Runtime.InteropServices.In] ref Elrevia.Vcl.TRect rect);
        /// <summary>
        /// Draws an icon or cursor scaled to width and height, where zero uses the default size.
        /// hbrFlickerFreeDraw can name a brush for off-screen composition, or be zero.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "DrawIconEx", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool DrawIconEx([Elrevia.Vcl.THandle] nint dc, int x, int y, [Elrevia.Vcl.THandle] nint hIcon, int width, int height, uint stepIfAniCur, [Elrevia.Vcl.THandle] nint hbrFlickerFreeDraw, uint flags);
        /// <summary>
        /// Formats and draws text within rect according to format. count -1 means the string runs
        /// to its terminator. With DT_CALCRECT it only measures, adjusting rect instead of drawing.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "DrawTextEx", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int DrawTextEx([Elrevia.Vcl.THandle] nint dc, string text, int count, ref Elrevia.Vcl.TRect rect, uint format, nint drawTextParams);
        /// <summary>
        /// DrawTextEx overload with a writable StringBuilder, needed when format asks the function
        /// to write the shortened, ellipsized text back into the buffer.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "DrawTextEx", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int DrawTextEx([Elrevia.Vcl.THandle] nint dc, System.Text.StringBuilder text, int count, ref Elrevia.Vcl.TRect rect, uint format, [System.Runtime.InteropServices.In] nint drawTextParams);
        /// <summary>
        /// Clears the clipboard and makes the window that opened it the owner. It works only after
        /// OpenClipboard and before SetClipboardData.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "EmptyClipboard", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool EmptyClipboard();
        /// <summary>
        /// Fills a rectangle with a brush, excluding the right and bottom edges and without using
        /// the pen.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "FillRect", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int FillRect([Elrevia.Vcl.THandle] nint dc, [System.Runtime.InteropServices.In] ref Elrevia.Vcl.TRect rect, [Elrevia.Vcl.THandle] nint hBrush);
        /// <summary>
        /// Finds a child of hWndParent with the given class after hWndChildAfter. Passing zero for
        /// windowName matches any title, and repeated calls that pass the last result as
        /// hWndChildAfter enumerate all matches.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "FindWindowEx", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint FindWindowEx([Elrevia.Vcl.THandle] nint hWndParent, [Elrevia.Vcl.THandle] nint hWndChildAfter, string className, nint windowName);
        /// <summary>
        /// Draws a one-unit border around rect with the brush rather than a pen.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "FrameRect", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int FrameRect([Elrevia.Vcl.THandle] nint dc, [System.Runtime.InteropServices.In] ref Elrevia.Vcl.TRect rect, [Elrevia.Vcl.THandle] nint hBrush);
        /// <summary>
        /// Reads the registration data of a window class. It returns false when the class is not
        /// registered for hInstance, which callers use before RegisterClass to avoid registering
        /// twice.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "GetClassInfo", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GetClassInfo([Elrevia.Vcl.THandle] nint hInstance, string className, out Elrevia.Vcl.TWndClassInfo wndClass);
        /// <summary>
        /// Returns the clipboard handle for a format, or zero when that format is absent. The
        /// system owns the handle, so the data must be copied before CloseClipboard.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "GetClipboardData", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint GetClipboardData(uint format);
        /// <summary>
        /// Gets the client-area DC of a window, or of the screen when hWnd is zero. Each successful
        /// call must be matched by ReleaseDC with the same window handle.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "GetDC", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint GetDC([Elrevia.Vcl.THandle] nint hWnd);
        /// <summary>
        /// Copies the state of all 256 virtual keys into keyState, which must hold 256 bytes. A set
        /// high bit means the key is down, and a set low bit means a toggle key is on.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "GetKeyboardState", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GetKeyboardState([System.Runtime.InteropServices.Out] byte[] keyState);
        /// <summary>
        /// Returns a window related to hWnd, such as a child, sibling or owner, chosen by cmd, or
        /// zero when there is none.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "GetWindow", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint GetWindow([Elrevia.Vcl.THandle] nint hWnd, uint cmd);
        /// <summary>
        /// Returns the thumb position of a window's scroll bar.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "GetScrollPos", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int GetScrollPos([Elrevia.Vcl.THandle] nint hWnd, int bar);
        /// <summary>
        /// Reads the minimum and maximum positions of a window's scroll bar.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "GetScrollRange", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GetScrollRange([Elrevia.Vcl.THandle] nint hWnd, int bar, out int minPos, out int maxPos);
        /// <summary>
        /// Returns a system color as a packed RGB value for the given element index.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "GetSysColor", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetSysColor(int index);
        /// <summary>
        /// Returns a system metric, such as a screen size or border width, for index.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "GetSystemMetrics", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int GetSystemMetrics(int index);
        /// <summary>
        /// Writes a window's outer bounds in screen coordinates, including its frame, into rect.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "GetWindowRect", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool GetWindowRect([Elrevia.Vcl.THandle] nint hWnd, out Elrevia.Vcl.TRect rect);
        /// <summary>
        /// Returns the id of the thread that created the window. processId takes zero when the
        /// owning process id is not needed.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "GetWindowThreadProcessId", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint GetWindowThreadProcessId([Elrevia.Vcl.THandle] nint hWnd, nint processId);
        /// <summary>
        /// Adds rect to the window's update region, so a WM_PAINT message follows. erase decides
        /// whether the background is erased first.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "InvalidateRect", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool InvalidateRect([Elrevia.Vcl.THandle] nint hWnd, [System.Runtime.InteropServices.In] ref Elrevia.Vcl.TRect rect, Elrevia.Delphi.LongBool erase);
        /// <summary>
        /// InvalidateRect overload taking rect as a raw pointer, where zero invalidates the whole
        /// client area.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "InvalidateRect", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool InvalidateRect([Elrevia.Vcl.THandle] nint hWnd, nint rect, Elrevia.Delphi.LongBool erase);
        /// <summary>
        /// Tells whether a handle currently names an existing window. Handles can be reused, so a
        /// true result does not prove it is the same window as before.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "IsWindow", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool IsWindow([Elrevia.Vcl.THandle] nint hWnd);
        /// <summary>
        /// Tells whether a window and all its parents have the visible style. It does not consider
        /// whether the window is covered by others.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "IsWindowVisible", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool IsWindowVisible([Elrevia.Vcl.THandle] nint hWnd);
        /// <summary>
        /// Loads an icon resource by name from hInstance, or a system icon when hInstance is zero.
        /// Icons loaded this way are shared and are not destroyed by the caller.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "LoadIcon", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint LoadIcon([Elrevia.Vcl.THandle] nint hInstance, string iconName);
        /// <summary>
        /// LoadIcon overload taking an integer resource identifier in place of a name.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "LoadIcon", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint LoadIcon([Elrevia.Vcl.THandle] nint hInstance, int iconName);
        /// <summary>
        /// Loads an icon, cursor or bitmap by name, at width and height, with flags such as loading
        /// from a file. Unless the shared flag is used, the caller must destroy the image.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "LoadImage", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint LoadImage([Elrevia.Vcl.THandle] nint hInstance, string name, uint type, int width, int height, uint flags);
        /// <summary>
        /// LoadImage overload taking an integer resource identifier in place of a name.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "LoadImage", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint LoadImage([Elrevia.Vcl.THandle] nint hInstance, int name, uint type, int width, int height, uint flags);
        /// <summary>
        /// Plays the system sound associated with type. It returns as soon as the sound starts
        /// playing.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "MessageBeep", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool MessageBeep(uint type);
        /// <summary>
        /// Shows a modal message box owned by hWnd. It runs its own message loop until the user
        /// closes it, and returns the id of the button pressed.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "MessageBox", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int MessageBox([Elrevia.Vcl.THandle] nint hWnd, string text, string caption, uint type);
        /// <summary>
        /// Waits on up to 63 handles or on new input matching wakeMask. A result equal to
        /// WAIT_OBJECT_0 plus count means input arrived, so with two handles a result of 2 means
        /// the message queue should be pumped.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "MsgWaitForMultipleObjectsEx", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern uint MsgWaitForMultipleObjectsEx(uint count, [System.Runtime.InteropServices.In] nint[] handles, uint milliseconds, uint wakeMask, uint flags);
        /// <summary>
        /// Opens the clipboard for the calling task. It fails while another window has it open, and
        /// every success must be followed by CloseClipboard. A zero owner ties the clipboard to no
        /// window.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "OpenClipboard", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool OpenClipboard([Elrevia.Vcl.THandle] nint hWndNewOwner);
        /// <summary>
        /// Checks the queue for a message without blocking. removeMsg decides whether the message
        /// is taken off the queue, and the result is false when nothing matches the filter.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "PeekMessage", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool PeekMessage(out Elrevia.Vcl.tagMSG msg, [Elrevia.Vcl.THandle] nint hWnd, uint msgFilterMin, uint msgFilterMax, uint removeMsg);
        /// <summary>
        /// Registers a window class and returns its atom, or zero on failure. Registering the same
        /// name twice for a module fails, which is why GetClassInfo is often checked first.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "RegisterClass", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern ushort RegisterClass([System.Runtime.InteropServices.In] ref Elrevia.Vcl.tagWNDCLASS wndClass);
        /// <summary>
        /// Releases a DC from GetDC. It must receive the same window handle that was used to get
        /// the DC.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "ReleaseDC", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int ReleaseDC([Elrevia.Vcl.THandle] nint hWnd, [Elrevia.Vcl.THandle] nint dc);
        /// <summary>
        /// Scrolls the pixels inside scrollRect by dx and dy, clipped to clipRect, and returns the
        /// area that was uncovered in updateRect, which then needs repainting.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "ScrollWindowEx", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool ScrollWindowEx([Elrevia.Vcl.THandle] nint hWnd, int dx, int dy, [System.Runtime.InteropServices.In] ref Elrevia.Vcl.TRect scrollRect, [System.Runtime.InteropServices.In] ref Elrevia.Vcl.TRect clipRect, [Elrevia.Vcl.THandle] nint hRgnUpdate, out Elrevia.Vcl.TRect updateRect, uint flags);
        /// <summary>
        /// Calls the target window's procedure synchronously and returns its result. When the
        /// window belongs to another thread, the caller blocks until that thread processes the
        /// message.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "SendMessage", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint SendMessage([Elrevia.Vcl.THandle] nint hWnd, uint msg, [Elrevia.Vcl.THandle] nint wParam, [Elrevia.Vcl.THandle] nint lParam);
        /// <summary>
        /// Places hMem on the clipboard under a format after EmptyClipboard. Once this succeeds,
        /// the system owns the memory and the caller must not free it.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "SetClipboardData", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        [return: Elrevia.Vcl.THandle]
        internal static extern nint SetClipboardData(uint format, [Elrevia.Vcl.THandle] nint hMem);
        /// <summary>
        /// Sets a scroll bar's range, page and position from scrollInfo, touching only the fields
        /// its mask selects. The result is the new position.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "SetScrollInfo", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int SetScrollInfo([Elrevia.Vcl.THandle] nint hWnd, int bar, [System.Runtime.InteropServices.In] ref Elrevia.Vcl.tagSCROLLINFO scrollInfo, Elrevia.Delphi.LongBool redraw);
        /// <summary>
        /// Moves a scroll bar's thumb and returns the previous position.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "SetScrollPos", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern int SetScrollPos([Elrevia.Vcl.THandle] nint hWnd, int bar, int pos, Elrevia.Delphi.LongBool redraw);
        /// <summary>
        /// Sets a scroll bar's minimum and maximum. Equal values hide a standard scroll bar.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "SetScrollRange", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool SetScrollRange([Elrevia.Vcl.THandle] nint hWnd, int bar, int minPos, int maxPos, Elrevia.Delphi.LongBool redraw);
        /// <summary>
        /// Changes a window attribute at index. With a delegate value it replaces the window
        /// procedure, and the result is the previous value, which must be kept to chain calls. The
        /// delegate must stay referenced for as long as the window uses it.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "SetWindowLong", CharSet = System.Runtime.InteropServices.CharSet.Auto, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern nint SetWindowLong([Elrevia.Vcl.THandle] nint hWnd, int index, Elrevia.Vcl.TFNWndProc newLong);
        /// <summary>
        /// Turns virtual-key messages into character messages. It is called between PeekMessage and
        /// DispatchMessage in the loop.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "TranslateMessage", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool TranslateMessage([System.Runtime.InteropServices.In] ref Elrevia.Vcl.tagMSG msg);
        /// <summary>
        /// Removes an area from the window's update region. Passing zero for rect validates the
        /// whole client area and so cancels the pending WM_PAINT.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint = "ValidateRect", CharSet = System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
        [System.Security.SuppressUnmanagedCodeSecurity]
        internal static extern Elrevia.Delphi.LongBool ValidateRect([Elrevia.Vcl.THandle] nint hWnd, nint rect);
    }
}
