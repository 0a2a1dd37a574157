// NativeMethods.Api and UnsafeNativeMethods of the SysUtils unit: the kernel32/mpr/version/user32
// calls that SysUtils.FilesPathsFormatFloat.cs and DelphiVclUnits.cs make under these names, written from those callers.
// On Windows each forwards to the DllImport of Interop.NativeMethods. Elsewhere it is a STAND-IN: the
// time conversions are done in managed code, disk space comes from DriveInfo, a short path is the
// path itself, a beep is the console bell; what has no counterpart (setting a file time through a
// handle, file search handles, UNC names, version resources, loading a Win32 DLL) fails plainly,
// as the Win32 call does.
using System;
using System.Text;
using Elrevia.Delphi;
using Win = Interop.NativeMethods;

namespace Elrevia.Vcl.Units
{
    internal static class NativeMethods
    {
        internal static class Api
        {
            static bool W { get { return NativeHost.Windows; } }
            const int ErrorFileNotFound = 2, ErrorNotSupported = 50;   // the Win32 codes of each failure
            static readonly IntPtr InvalidHandle = new IntPtr(-1);

            static long Ticks(_FILETIME t) { return ((long)t.dwHighDateTime << 32) | t.dwLowDateTime; }
            static _FILETIME FileTime(long t) { _FILETIME r; r.dwLowDateTime = (uint)t; r.dwHighDateTime = (uint)(t >> 32); return r; }
            static LongBool Fail(int error) { return false; }

            internal static LongBool SystemTimeToFileTime(ref _SYSTEMTIME T, out _FILETIME F)
            {
                if (W) return Win.SystemTimeToFileTime(ref T, out F);
                F = default(_FILETIME);
                try { F = FileTime(new DateTime(T.wYear, T.wMonth, T.wDay, T.wHour, T.wMinute, T.wSecond, T.wMilliseconds, DateTimeKind.Utc).ToFileTimeUtc()); }
                catch (ArgumentException) { return Fail(87); }
                return true;
            }

            internal static LongBool LocalFileTimeToFileTime(ref _FILETIME L, out _FILETIME F)
            {
                if (W) return Win.LocalFileTimeToFileTime(ref L, out F);
                DateTime local = new DateTime(DateTime.FromFileTimeUtc(Ticks(L)).Ticks, DateTimeKind.Local);
                F = FileTime(local.ToUniversalTime().ToFileTimeUtc());
                return true;
            }

            internal static LongBool FileTimeToLocalFileTime(ref _FILETIME F, out _FILETIME L)
            {
                if (W) return Win.FileTimeToLocalFileTime(ref F, out L);
                DateTime local = DateTime.FromFileTimeUtc(Ticks(F)).ToLocalTime();
                L = FileTime(new DateTime(local.Ticks, DateTimeKind.Utc).ToFileTimeUtc());
                return true;
            }

            internal static LongBool FileTimeToDosDateTime(ref _FILETIME F, out ushort FatDate, out ushort FatTime)
            {
                if (W) return Win.FileTimeToDosDateTime(ref F, out FatDate, out FatTime);
                DateTime d = DateTime.FromFileTimeUtc(Ticks(F));
                FatDate = (ushort)(((d.Year - 1980) << 9) | (d.Month << 5) | d.Day);
                FatTime = (ushort)((d.Hour << 11) | (d.Minute << 5) | (d.Second / 2));
                if (d.Year < 1980 || d.Year > 2107) { FatDate = FatTime = 0; return Fail(87); }
                return true;
            }

            internal static LongBool SetFileTime(IntPtr hFile, IntPtr Creation, IntPtr LastAccess, ref _FILETIME LastWrite)
            {
                return W ? Win.SetFileTime(hFile, Creation, LastAccess, ref LastWrite) : Fail(ErrorNotSupported);
            }

            internal static IntPtr FindFirstFile(string FileName, out _WIN32_FIND_DATA Data)
            {
                if (W) return Win.FindFirstFile(FileName, out Data);
                Data = default(_WIN32_FIND_DATA);
                Fail(ErrorFileNotFound);
                return InvalidHandle;
            }

            internal static LongBool FindNextFile(IntPtr Handle, out _WIN32_FIND_DATA Data)
            {
                if (W) return Win.FindNextFile(Handle, out Data);
                Data = default(_WIN32_FIND_DATA);
                return Fail(18);   // ERROR_NO_MORE_FILES
            }

            internal static LongBool FindClose(IntPtr Handle) { return W ? Win.FindClose(Handle) : true; }

            internal static uint WNetGetUniversalName(string LocalPath, uint InfoLevel, IntPtr Buffer, ref uint BufferSize)
            {
                return W ? Win.WNetGetUniversalName(LocalPath, InfoLevel, Buffer, ref BufferSize) : 2250u;   // ERROR_NOT_CONNECTED
            }

            internal static uint GetShortPathName(string LongPath, StringBuilder ShortPath, uint BufferLength)
            {
                if (W) return Win.GetShortPathName(LongPath, ShortPath, BufferLength);
                if (LongPath == null || LongPath.Length >= BufferLength) return LongPath == null ? 0u : (uint)LongPath.Length + 1;
                ShortPath.Length = 0;
                ShortPath.Append(LongPath);
                return (uint)LongPath.Length;
            }
        }
    }

    internal static class UnsafeNativeMethods
    {
        static bool W { get { return NativeHost.Windows; } }

        internal static LongBool MessageBeep(uint Type)
        {
            if (W) return Win.MessageBeep(Type);
            // Off Windows the Type argument is ignored and every beep is the same console bell,
            // whereas MessageBeep plays the system sound that Type selects.
            Console.Write('\a');
            return true;
        }

        internal static uint GetFileVersionInfoSize(string FileName, out uint Handle)
        {
            Handle = 0;
            return W ? Win.GetFileVersionInfoSize(FileName, out Handle) : 0u;
        }

        internal static LongBool GetFileVersionInfo(string FileName, uint Handle, uint Length, byte[] Data)
        {
            return W ? Win.GetFileVersionInfo(FileName, Handle, Length, Data) : (LongBool)false;
        }

        internal static LongBool VerQueryValue(byte[] Block, string SubBlock, out IntPtr Buffer, out uint Length)
        {
            Buffer = IntPtr.Zero; Length = 0;
            return W ? Win.VerQueryValue(Block, SubBlock, out Buffer, out Length) : (LongBool)false;
        }

        /// <summary>GetDiskFreeSpaceEx of a root such as "C:\"; the stand-in asks DriveInfo.</summary>
        internal static LongBool GetDiskFreeSpace(string Root, out long FreeBytes, out long TotalBytes, IntPtr TotalFree)
        {
            if (W) return Win.GetDiskFreeSpaceEx(Root, out FreeBytes, out TotalBytes, TotalFree);
            // Off Windows TotalFree is never written, whereas GetDiskFreeSpaceEx fills it with the
            // total free bytes when it is not null.
            return DriveSpace(Root, out FreeBytes, out TotalBytes);
        }

        /// <summary>The same for the current directory's drive.</summary>
        internal static LongBool GetDiskFreeSpace(IntPtr Root, out long FreeBytes, out long TotalBytes, IntPtr TotalFree)
        {
            if (W) return Win.GetDiskFreeSpaceEx(Root, out FreeBytes, out TotalBytes, TotalFree);
            return DriveSpace(Environment.CurrentDirectory, out FreeBytes, out TotalBytes);
        }

        static LongBool DriveSpace(string Path, out long FreeBytes, out long TotalBytes)
        {
            FreeBytes = TotalBytes = 0;
            try
            {
                System.IO.DriveInfo d = new System.IO.DriveInfo(System.IO.Path.GetPathRoot(System.IO.Path.GetFullPath(Path)));
                FreeBytes = d.AvailableFreeSpace;
                TotalBytes = d.TotalSize;
                return true;
            }
            catch (Exception e) when (e is ArgumentException || e is System.IO.IOException || e is UnauthorizedAccessException || e is NotSupportedException)
            {
                return false;
            }
        }

        /// <summary>The system's text for a message id (FORMAT_MESSAGE_FROM_SYSTEM | IGNORE_INSERTS).</summary>
        internal static uint FormatMessageW(uint Id, uint LangId, StringBuilder Buffer, int Size)
        {
            return WindowsUnitCalls.dq.xAmcwbCfc(0x1200, IntPtr.Zero, Id, LangId, Buffer, (uint)Size, IntPtr.Zero);
        }

        /// <summary>
        /// Off Windows the mode is not set, and 0 is returned as the previous mode.
        /// </summary>
        internal static uint SetErrorMode(uint Mode) { return W ? Win.SetErrorMode(Mode) : 0u; }

        internal static IntPtr LoadLibrary(string FileName) { return W ? Win.LoadLibrary(FileName) : IntPtr.Zero; }
    }
}
