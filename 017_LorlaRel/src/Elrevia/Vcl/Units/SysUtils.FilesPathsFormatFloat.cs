namespace Elrevia.Vcl.Units
{
	using Elrevia.Delphi;
	using Elrevia.Vcl;
	using System;
	using System.IO;
	using System.Globalization;
    using System.Runtime.InteropServices;
    using System.Text;
	using System.Threading;
	using DelphiSystem = Elrevia.Delphi.Units.System;

	/// <summary>
	/// SysUtils unit: file, directory, path and number formatting routines.
	/// </summary>
	public sealed partial class SysUtils
	{
		/// <summary>
		/// Write numerical buffer arguments to file.
		/// </summary>
		/// <param name="Handle">The file stream to write to.</param>
		/// <param name="Buffer">The value to write.</param>
		/// <param name="Count">The number of bytes to write; must equal the size of Buffer.</param>
		/// <returns>The number of bytes written to file, or -1 if Count does not match the size of Buffer.</returns>
		public static int FileWrite( FileStream Handle, [In] double Buffer, uint Count )
		{
			// Count must equal the 8-byte size of a double; any other value returns -1 and writes
			// nothing.
			return
				Count != 8 ? -1
						   : SysUtils.FileWrite( Handle, BitConverter.GetBytes( Buffer ), Count );
		}

		/// <summary>
		/// Write numerical buffer arguments to file.
		/// </summary>
		/// <param name="Handle">The file stream to write to.</param>
		/// <param name="Buffer">The value to write.</param>
		/// <param name="Count">The number of bytes to write; must equal the size of Buffer.</param>
		/// <returns>The number of bytes written to file, or -1 if Count does not match the size of Buffer.</returns>
		public static int FileWrite( FileStream Handle, [In] float Buffer, uint Count )
		{
			// Count must equal the 4-byte size of a float; any other value returns -1 and writes
			// nothing.
			return
				Count != 4 ? -1
						   : SysUtils.FileWrite( Handle, BitConverter.GetBytes( Buffer ), Count );
		}

		/// <summary>
		/// Write numerical buffer arguments to file.
		/// </summary>
		/// <param name="Handle">The file stream to write to.</param>
		/// <param name="Buffer">The value to write.</param>
		/// <param name="Count">The number of bytes to write; must equal the size of Buffer.</param>
		/// <returns>The number of bytes written to file, or -1 if Count does not match the size of Buffer.</returns>
		public static int FileWrite( FileStream Handle, [In] int Buffer, uint Count )
		{
			// Count must equal the 4-byte size of an int; any other value returns -1 and writes
			// nothing.
			return
				Count != 4 ? -1
						   : SysUtils.FileWrite( Handle, BitConverter.GetBytes( Buffer ), Count );
		}

		/// <summary>
		/// Write numerical buffer arguments to file.
		/// </summary>
		/// <param name="Handle">The file stream to write to.</param>
		/// <param name="Buffer">The value to write.</param>
		/// <param name="Count">The number of bytes to write; must equal the size of Buffer.</param>
		/// <returns>The number of bytes written to file, or -1 if Count does not match the size of Buffer.</returns>
		public static int FileWrite( FileStream Handle, [In] uint Buffer, uint Count )
		{
			// Count must equal the 4-byte size of a uint; any other value returns -1 and writes
			// nothing.
			return
				Count != 4 ? -1
						   : SysUtils.FileWrite( Handle, BitConverter.GetBytes( Buffer ), Count );
		}

		/// <summary>
		/// Write numerical buffer arguments to file.
		/// </summary>
		/// <param name="Handle">The file stream to write to.</param>
		/// <param name="Buffer">The value to write.</param>
		/// <param name="Count">The number of bytes to write; must equal the size of Buffer.</param>
		/// <returns>The number of bytes written to file, or -1 if Count does not match the size of Buffer.</returns>
		public static int FileWrite( FileStream Handle, [In] short Buffer, uint Count )
		{
			// Count must equal the 2-byte size of a short; any other value returns -1 and writes
			// nothing.
			return
				Count != 2 ? -1
						   : SysUtils.FileWrite( Handle, BitConverter.GetBytes( Buffer ), Count );
		}

		/// <summary>
		/// Write numerical buffer arguments to file.
		/// </summary>
		/// <param name="Handle">The file stream to write to.</param>
		/// <param name="Buffer">The value to write.</param>
		/// <param name="Count">The number of bytes to write; must equal the size of Buffer.</param>
		/// <returns>The number of bytes written to file, or -1 if Count does not match the size of Buffer.</returns>
		public static int FileWrite( FileStream Handle, [In] ushort Buffer, uint Count )
		{
			// Count must equal the 2-byte size of a ushort; any other value returns -1 and writes
			// nothing.
			return
				Count != 2 ? -1
						   : SysUtils.FileWrite( Handle, BitConverter.GetBytes( Buffer ), Count );
		}

		/// <summary>
		/// Write numerical buffer arguments to file.
		/// </summary>
		/// <param name="Handle">The file stream to write to.</param>
		/// <param name="Buffer">The value to write.</param>
		/// <param name="Count">The number of bytes to write; must equal the size of Buffer.</param>
		/// <returns>The number of bytes written to file, or -1 if Count does not match the size of Buffer.</returns>
		public static int FileWrite( FileStream Handle, [In] long Buffer, uint Count )
		{
			// Count must equal the 8-byte size of a long; any other value returns -1 and writes
			// nothing.
			return
				Count != 8 ? -1
						   : SysUtils.FileWrite( Handle, BitConverter.GetBytes( Buffer ), Count );
		}

		/// <summary>
		/// Write strings to file as AnsiStrings.
		/// </summary>
		/// <param name="Handle">The file stream to write to.</param>
		/// <param name="Buffer">The string to write.</param>
		/// <param name="Count">The number of bytes to write.</param>
		/// <param name="IsWide">True to write the string as UTF-16, else as an AnsiString.</param>
		/// <returns>The number of bytes written to file.</returns>
		public static int FileWrite( FileStream Handle, [In] string Buffer, uint Count, bool IsWide = false )
		{
			// The wide path writes UTF-16, two bytes per character, so Count has to be given in
			// bytes, not characters.
			if (IsWide)
				return FileWrite( Handle, Encoding.Unicode.GetBytes( Buffer ), Count );

			// The narrow path converts the string to single-byte Ansi first, so Count counts
			// converted bytes.
			AnsiString ansiBuffer = default( AnsiString );
			ansiBuffer.Data = DelphiSystem.StringToAnsi( Buffer );
			return FileWrite( Handle, DelphiSystem.BytesOf( ansiBuffer ), Count );
		}

		/// <summary>
		/// Seek to a position in the file
		/// </summary>
		/// <param name="Handle">The file stream to "seek" in.</param>
		/// <param name="Offset">The offset value to seek to.</param>
		/// <param name="Origin">The origin in the file from which the seek operation is performed. Specify one of the following FileSeek constants: soFromBeginning, soFromCurrent, or soFromEnd .</param>
		/// <returns>The resulting position in the file (relative to the beginning).</returns>
		public static int FileSeek( FileStream Handle, int Offset, int Origin )
		{
			// The result is truncated to int, so positions past int.MaxValue come back wrong; use
			// the long overload for large files.
			return (int)SysUtils.FileSeek( Handle, (long)Offset, Origin );
		}

		/// <summary>
		/// Seek to a position in the file
		/// </summary>
		/// <param name="Handle">The file stream to "seek" in.</param>
		/// <param name="Offset">The offset value to seek to.</param>
		/// <param name="Origin">The origin in the file from which the seek operation is performed. Specify one of the following FileSeek constants: soFromBeginning, soFromCurrent, or soFromEnd .</param>
		/// <returns>The resulting position in the file (relative to the beginning).</returns>
		public static long FileSeek( FileStream Handle, [In] long Offset, int Origin )
		{
			// Origin is used directly as an index into the lookup table, so it must be one of the
			// indexes that table holds.
			return Handle.Seek( Offset, SysUtils.gT23MwaTd[ Origin ] );
		}

		/// <summary>
		/// Close the connection to a file that had been opened by means of FileCreate or
		/// FileOpen.
		/// </summary>
		/// <param name="Handle">The file stream to close, which had previously been opened or created by FileCreate or FileOpen.</param>
		public static void FileClose( FileStream Handle )
		{
			Handle.Close();
		}

		/// <summary>
		/// Reads the date and time when the specified file was last written to.
		/// </summary>
		/// <param name="Handle">The file stream to get the date of.</param>
		/// <returns>The date and time the file was last written to, as a DOS time stamp, or -1 if the file cannot be read.</returns>
		public static int FileGetDate( FileStream Handle )
		{
			// DateTimeToFileDate returns 0 for a year it cannot encode, and that 0 is reported as
			// -1, the same as a null stream or a failed read.
			return
				Handle == null ? -1
							   : SysUtils.FileGetDate( Handle, out var DateTime ) ?
									SysUtils.DateTimeToFileDate( DateTime ) switch
									{
										0 => -1,
										var ret_val => ret_val
									}
									: -1;
		}

		/// <summary>
		/// Set the Date Time of a File.
		/// </summary>
		/// <param name="FileName">Name of the file.</param>
		/// <param name="ATimeStamp">The Date and Time to set the file to.</param>
		/// <returns>The result of the operation.</returns>
		public static int FileSetDate( [In] string FileName, TDateTime ATimeStamp )
		{
			// Success is 0. On failure the exception's HResult is returned, which is expected to
			// be nonzero.
			try
			{
				File.SetLastWriteTime( FileName, (DateTime)ATimeStamp );
				return 0;
			}
			catch (Exception Ex)
			{
				// ExceptObject only holds the exception while the handler runs. The finally block
				// clears it on every path, so it is never left set after return.
				DelphiSystem.ExceptObject = Ex;
				return Ex.HResult;
			}
			finally
			{
				DelphiSystem.ExceptObject = null;
			}
		}

		/// <summary>
		/// Set the Date/Time of a File.
		/// </summary>
		/// <param name="Handle">The file stream of the file to set the date of.</param>
		/// <param name="ATimeStamp">The Date/Time to set the file to.</param>
		/// <returns>The result of the operation.</returns>
		public static int FileSetDate( FileStream Handle, TDateTime ATimeStamp )
		{
			int result;
			_SYSTEMTIME T = default( _SYSTEMTIME );

			// A null stream gives -1, which is not a Windows error code, so callers can tell it
			// apart from a failed API call.
			if (Handle == null)
				result = -1;
			else
			{
				result = 0;

				// The TDateTime is taken as local time. Its parts are decoded into a SYSTEMTIME
				// before being converted to the file time the API stores.
				SysUtils.DecodeDate( ATimeStamp, ref T.wYear, ref T.wMonth, ref T.wDay );
				SysUtils.DecodeTime( ATimeStamp, ref T.wHour, ref T.wMinute, ref T.wSecond, ref T.wMilliseconds );

				// The order is fixed: build a file time, shift it from local time to UTC, then set
				// only the last-write time, passing zero pointers for the creation and access
				// times. The || short-circuits, so the first failing call stops the chain and
				// GetLastError reports that call.
				if ((int)NativeMethods.Api.SystemTimeToFileTime( ref T, out _FILETIME aFileTime ) == 0 ||
					(int)NativeMethods.Api.LocalFileTimeToFileTime( ref aFileTime, out aFileTime ) == 0 ||
					(int)NativeMethods.Api.SetFileTime(
						Handle.Handle, IntPtr.Zero, IntPtr.Zero, ref aFileTime
					) == 0
				)
					result = DelphiSystem.GetLastError();
			}

			return result;
		}

		/// <summary>
		/// Set the Date Time of a File.
		/// </summary>
		/// <param name="FileName">Name of the file.</param>
		/// <param name="Age">The File Age.</param>
		/// <returns>The result of the operation.</returns>
		public static int FileSetDate( [In] string FileName, int Age )
		{
			// The DOS stamp is decoded to a TDateTime first, so both FileSetDate overloads share
			// one write path.
			return SysUtils.FileSetDate( FileName, SysUtils.FileDateToDateTime( Age ) );
		}

		/// <summary>
		/// Set the Date Time of a File.
		/// </summary>
		/// <param name="Handle">The file stream of the file to set the date of.</param>
		/// <param name="Age">The File Age.</param>
		/// <returns>The result of the operation.</returns>
		public static int FileSetDate( FileStream Handle, int Age )
		{
			// The null check is repeated here so that a null stream still returns -1 without
			// decoding Age.
			return
				Handle == null ? -1
							   : SysUtils.FileSetDate(
									Handle, SysUtils.FileDateToDateTime( Age )
								);
		}

		/// <summary>
		/// Advances the search past entries whose attributes overlap ExcludeAttr, then copies the
		/// current entry into the public fields. Returns 0, or the OS error once no entry is left.
		/// </summary>
		internal static int FindMatchingFile( ref TSearchRec SearchRec )
		{
			// Any entry with an excluded attribute bit is skipped. When FindNextFile runs out, the
			// error it leaves behind is returned.
			while (( SearchRec.FindData.dwFileAttributes & SearchRec.ExcludeAttr ) != 0)
				if ((int)NativeMethods.Api.FindNextFile( SearchRec.FindHandle, out SearchRec.FindData ) == 0)
					return DelphiSystem.GetLastError();

			_FILETIME FileTime;
			// The stored time is UTC, so it is converted to local time before packing, to match
			// the local stamps that DateTimeToFileDate produces.
			NativeMethods.Api.FileTimeToLocalFileTime( ref SearchRec.FindData.ftLastWriteTime, out FileTime );
			NativeMethods.Api.FileTimeToDosDateTime( ref FileTime, out ushort fatDate, out ushort fatTime );
			// The DOS date goes in the high 16 bits and the time in the low 16 bits, the same
			// layout that DateTimeToFileDate returns.
			SearchRec.Time = (int)( (uint)fatTime | (uint)fatDate << 16 );
			// The two 32-bit halves are widened to unsigned before combining, so that a low half
			// with its top bit set does not sign-extend. For example, high 1 and low 0 give
			// 4294967296.
			SearchRec.Size = (long)Convert.ToUInt32( SearchRec.FindData.nFileSizeLow ) |
					 ( (long)Convert.ToUInt32( SearchRec.FindData.nFileSizeHigh ) << 32 );
			SearchRec.Attr = (int)SearchRec.FindData.dwFileAttributes;
			SearchRec.Name = SearchRec.FindData.cFileName;

			return 0;
		}

		/// <summary>
		/// Find a File in the local file system, by writing information about the file to a
		/// TSearchRec object and returning 0 if successful, and an OS Error Code if not.
		/// </summary>
		/// <param name="Path">The directory path to look for the given file.</param>
		/// <param name="Attr">The Attributes to search for.</param>
		/// <param name="F">A TSearchRec object that will hold the results of the find.</param>
		/// <returns>0 if successful, else an OS API error code.</returns>
		/// <remarks>
		/// The results can be found in the Name, Size, Attr and Time fields of the TSearchRec
		/// object.
		/// </remarks>
		public static int FindFirst( [In] string Path, int Attr, ref TSearchRec F )
		{
			// Only bits inside the mask 22 can be excluded. Each of those bits the caller did not
			// ask for in Attr becomes an exclusion, and bits outside the mask never filter
			// anything.
			F.ExcludeAttr = ~Attr & 22;
			F.FindHandle = NativeMethods.Api.FindFirstFile( Path, out F.FindData );

			int Result;

			// A handle equal to -1 means FindFirstFile failed, so its error is returned and there
			// is nothing to close.
			if (!THandleHelper.op_Inequality( F.FindHandle, (long)-1 ))
				Result = DelphiSystem.GetLastError();
			else
			{
				// If no entry passes the filter, the handle is closed here, so a failed FindFirst
				// never leaves an open search that needs FindClose.
				Result = SysUtils.FindMatchingFile( ref F );
				if (Result != 0)
					SysUtils.FindClose( ref F );
			}

			return Result;
		}

		/// <summary>
		/// Continue the search started by a previous call to the FindFirst function.
		/// </summary>
		/// <param name="F">A TSearchRec object that contains the results of the find and can be used in subsequent calls to FindNext.</param>
		/// <returns>0 if successful, or an error code on failure.</returns>
		public static int FindNext( ref TSearchRec F )
		{
			// FindMatchingFile runs only after a successful advance. Otherwise the OS error, such
			// as no more files, is returned as is.
			return
				(int)NativeMethods.Api.FindNextFile( F.FindHandle, out F.FindData ) != 0 ? SysUtils.FindMatchingFile( ref F )
																						 : DelphiSystem.GetLastError();
		}

		/// <summary>
		/// Ends the file search started by a FindFirst function and releases the memory and
		/// other operating system resources set aside for the search.
		/// </summary>
		/// <param name="F">A TSearchRec object that was the results of a previous call to FindFirst.</param>
		public static void FindClose( ref TSearchRec F )
		{
			// A handle of -1 is treated as already closed, so calling FindClose again, or after a
			// failed FindFirst, does nothing.
			if (THandleHelper.op_Inequality( F.FindHandle, (long)-1 ))
			{
				NativeMethods.Api.FindClose( F.FindHandle );
				// The handle is reset to -1 so that a later FindClose cannot close it a second
				// time.
				F.FindHandle = THandleHelper.op_Implicit( -1 );
			}
		}

		/// <summary>
		/// Checks the file existence.
		/// </summary>
		/// <param name="FileName">Name of the file.</param>
		/// <returns>True, if the file specified by FileName exists, else False.</returns>
		public static bool FileExists( [In] string FileName )
		{
			return File.Exists( FileName );
		}

		/// <summary>
		/// Converts a TDateTime value to a DOS date and time stamp.
		/// </summary>
		/// <param name="ADateTime">The TDateTime value.</param>
		/// <returns>The time stamp, in DOS format, or 0 if this cannot be converted.</returns>
		/// <remarks>This value is suitable for direct comparison with the value returned from
		/// FileAge.</remarks>
		public static int DateTimeToFileDate( TDateTime ADateTime )
		{
			int Result;

			ushort wYear = 0, wMonth = 0, wDay = 0;
			SysUtils.DecodeDate( ADateTime, ref wYear, ref wMonth, ref wDay );

			// The DOS year field holds an offset from 1980 in 7 bits, 0 to 127, so only the years
			// 1980 to 2107 fit. Any other year returns 0.
			if (wYear < 1980 || wYear > 2107)
				Result = 0;
			else
			{
				ushort wHour = 0, wMinute = 0, wSecond = 0, wMilliseconds = 0;
				SysUtils.DecodeTime(
					ADateTime, ref wHour, ref wMinute, ref wSecond, ref wMilliseconds
				);

				// DOS time keeps seconds halved in 5 bits, so odd seconds are lost. For example,
				// 14:35:46 packs to 23 | 35<<5 | 14<<11 = 23 + 1120 + 28672 = 29815.
				ushort nTime = (ushort)( ( wSecond >> 1 ) | ( wMinute << 5 ) | ( wHour << 11 ) );
				// The day uses 5 bits and the month 4 bits, and the year offset starts at bit 9.
				// For example, day 15, month 3 and offset 44 give 15 + 96 + 22528 = 22639.
				ushort nDate = (ushort)( wDay | ( wMonth << 5 ) | ( ( wYear - 1980 ) << 9 ) );

				// The result can be negative as an int once the year offset reaches 64, because
				// the top date bit lands in the sign bit.
				Result = nDate << 16 | nTime;
			}

			return Result;
		}

		/// <summary>
		/// Gets the specified file's date and time.
		/// </summary>
		/// <param name="FileName">Name of the file.</param>
		/// <returns>The date and time of the specified file as a DOS time stamp.
		/// If the file doesn't exist, FileAge returns -1.</returns>
		/// <remarks>This value is suitable for direct comparison with the value returned from
		/// DateTimeToFileDate.</remarks>
		public static int FileAge( [In] string FileName )
		{
			// A missing file and a year that cannot be encoded both come back as -1.
			return
				!File.Exists( FileName ) ? -1
										: SysUtils.DateTimeToFileDate(
											(TDateTime)File.GetLastWriteTime( FileName ).ToOADate()
										  ) switch
										  {
											0 => -1,
											var ret_val => ret_val
										  };
		}

		/// <summary>
		/// Gets the specified file's date and time.
		/// </summary>
		/// <param name="FileName">Name of the file.</param>
		/// <param name="FileDateTime">A TDateTime out parameter representing the date and time of the specified file.</param>
		/// <returns>True, if the file exists, else False.</returns>
		public static bool FileAge( [In] string FileName, out TDateTime FileDateTime )
		{
			// When the file is missing, FileDateTime is set to its default value and false is
			// returned.
			bool ret_val = File.Exists( FileName );
			if (ret_val)
				FileDateTime = (TDateTime)File.GetLastWriteTime( FileName );
			else
				FileDateTime = default;

			return ret_val;
		}

		/// <summary>
		/// Checks a given file attributes.
		/// </summary>
		/// <param name="FileName">Name of the file.</param>
		/// <returns>The attributes of the specified file.</returns>
		public static int FileGetAttr( [In] string FileName )
		{
			// A missing file still yields a value here rather than an error code, so check
			// existence first when that matters.
			return (int)new FileInfo( FileName ).Attributes;
		}

		/// <summary>
		/// Sets the attributes of the specified file.
		/// </summary>
		/// <param name="FileName">Name of the file.</param>
		/// <param name="Attr">The attributes to set.</param>
		/// <returns>Zero if the function succeeds, else a non-zero error code.</returns>
		public static int FileSetAttr( [In] string FileName, int Attr )
		{
			try
			{
				// The object is built only to set Attributes. Assigning the property writes to
				// disk and throws on failure.
				new FileInfo( FileName ) { Attributes = (FileAttributes)Attr };
				return 0;
			}
			catch (Exception Ex)
			{
				DelphiSystem.ExceptObject = Ex;
				return Ex.HResult;
			}
			finally
			{
				DelphiSystem.ExceptObject = null;
			}
		}

		/// <summary>
		/// Check if a file is marked as read-only.
		/// </summary>
		/// <param name="FileName">Name of the file.</param>
		/// <returns>True, if the file is marked as read-only, else False.</returns>
		public static bool FileIsReadOnly( [In] string FileName )
		{
			// Bit 1 is tested as the read-only flag.
			return ((int)new FileInfo( FileName ).Attributes & 1) != 0;
		}

		/// <summary>
		/// Mark the specified file as read-only, or not.
		/// </summary>
		/// <param name="FileName">Name of the file.</param>
		/// <param name="ReadOnly">True, if the file has to be marked as read-only, else False.</param>
		/// <returns>True, if the file has the requested read-only state, else False.</returns>
		public static bool FileSetReadOnly( [In] string FileName, bool ReadOnly )
		{
			int fileAttrs = (int)new FileInfo( FileName ).Attributes;
			// Only bit 1 is changed. All other attribute bits are kept as read.
			int newAttrs = ReadOnly ? fileAttrs | 1 : fileAttrs & ~1;

			// If the flag already has the requested state, true is returned without touching the
			// file. Otherwise the write is checked by reading the attributes back.
			return
				newAttrs != fileAttrs ? SysUtils.FileSetAttr( FileName, newAttrs ) == 0 &&
										SysUtils.FileIsReadOnly( FileName ) == ReadOnly
									  : true;
		}

		/// <summary>
		/// Deletes the specified file on disk.
		/// </summary>
		/// <param name="FileName">Name of the file.</param>
		/// <returns>True, if the file has been successfully deleted, else False.</returns>
		public static bool DeleteFile( [In] string FileName )
		{
			bool result = true;

			try
			{
				// An exception only means failure here. The existence check below is what confirms
				// the delete.
				File.Delete( FileName );
			}
			catch (Exception Ex)
			{
				DelphiSystem.ExceptObject = Ex;
				result = false;
			}
			finally
			{
				DelphiSystem.ExceptObject = null;
			}

			// Success requires that the file is actually gone afterwards, not just that no
			// exception was thrown.
			if (result)
				result = !File.Exists( FileName );

			return result;
		}

		/// <summary>
		/// Rename a file.
		/// </summary>
		/// <param name="OldName">String value with Old name of a file.</param>
		/// <param name="NewName">String value with New name of a file.</param>
		/// <returns>True, If a specified file is renamed correctly, else returns False.</returns>
		public static bool RenameFile( [In] string OldName, [In] string NewName )
		{
			bool ret_val;

			// A missing source returns false before File.Move runs. Errors thrown by the move
			// itself are not caught.
			if (!File.Exists( OldName ))
				ret_val = false;
			else
			{
				File.Move( OldName, NewName );
				ret_val = File.Exists( NewName );
			}

			return ret_val;
		}

		/// <summary>
		/// Change the extension of the specified file.
		/// </summary>
		/// <param name="FileName">Name of the file.</param>
		/// <param name="Extension">The extension of the specified file.</param>
		/// <returns>The new file name with the changed extension.</returns>
		/// <remarks>If Extension is empty, ChangeFileExt removes the extension, if any, from FileName.</remarks>
		public static string ChangeFileExt( [In] string FileName, [In] string Extension )
		{
			// A null or empty Extension passes null, which removes the extension instead of
			// leaving a bare dot.
			return
				( Extension?.Length ?? 0 ) != 0
					? Path.ChangeExtension( FileName, Extension )
					: Path.ChangeExtension( FileName, (string)null );
		}

		/// <summary>
		/// With and without drives usage:
		/// <code><![CDATA[
		/// new_filename = ChangeFilePath( Filename, '\new' );
		/// new_filename = ChangeFilePath( Filename, 'b:\new' );
		/// new_filename = ChangeFilePath( Filename, '\\UNCNAME\new' );
		/// ]]></code>
		/// </summary>
		/// <param name="FileName">Name of the file.</param>
		/// <param name="Path">The new path for the file.</param>
		/// <returns>The new file name.</returns>
		public static string ChangeFilePath( [In] string FileName, [In] string Path )
		{
			// A delimiter is added only if Path lacks one, so '\new' and '\new\' give the same
			// result.
			return SysUtils.IncludeTrailingPathDelimiter( Path ) + SysUtils.ExtractFileName( FileName );
		}

		/// <summary>
		/// Extracts the file path from a given file name.
		/// </summary>
		/// <param name="FileName">Name of the file.</param>
		/// <returns>The supplied FileName's path.</returns>
		public static string ExtractFilePath( [In] string FileName )
		{
			// Both the path delimiter and the drive delimiter count, so the result is everything
			// up to the last of either, with that delimiter kept.
			int delimiterPos = SysUtils.LastDelimiter(
					  DelphiSystem.CharToStr( SysUtils.PathDelim ) + DelphiSystem.CharToStr( SysUtils.DriveDelim ), FileName
			);

			// The positions are 1-based. If there is no delimiter, LastDelimiter gives 0 and the
			// copy is empty.
			return DelphiSystem.Copy( FileName, 1, delimiterPos );
		}

		/// <summary>
		/// Extracts the file directory from a given file name.
		/// </summary>
		/// <param name="FileName">Name of the file.</param>
		/// <returns>The supplied FileName's directory.</returns>
		public static string ExtractFileDir( [In] string FileName )
		{
			return Path.GetDirectoryName( FileName );
		}

		/// <summary>
		/// Extracts the Drive Name from a given file name.
		/// </summary>
		/// <param name="FileName">Name of the file.</param>
		/// <returns>The supplied FileName's drive name.</returns>
		public static string ExtractFileDrive( [In] string FileName )
		{
			int length;

			string pathRoot = Path.GetPathRoot( FileName );
			// The trailing delimiter of a rooted path is dropped, so "C:\" becomes "C:". A null or
			// empty root is returned unchanged.
			if ((length = pathRoot?.Length ?? 0) > 0 && pathRoot[length - 1] == SysUtils.PathDelim)
				pathRoot = pathRoot.Substring( 0, length - 1 );

			return pathRoot;
		}

		/// <summary>
		/// Extracts the Name of a file from a given file name.
		/// </summary>
		/// <param name="FileName">Name of the file.</param>
		/// <returns>The supplied FileName's file name.</returns>
		public static string ExtractFileName( [In] string FileName )
		{
			return Path.GetFileName( FileName );
		}

		/// <summary>
		/// Extracts the Extension of a file from a given file name.
		/// </summary>
		/// <param name="FileName">Name of the file.</param>
		/// <returns>The supplied FileName's file extensions.</returns>
		public static string ExtractFileExt( [In] string FileName )
		{
			return Path.GetExtension( FileName );
		}

		/// <summary>
		/// Converts a file name to a fully qualified path name.
		/// </summary>
		/// <param name="FileName">The name of the file to expand.</param>
		/// <returns>The expanded path name.</returns>
		/// <remarks>If FileName begins with a path delimiter (i.e., '\'), then ExpandFileName returns the path and filename of FileName, qualified by the current drive. If FileName is only a file name, then ExpandFileName returns the specified file on the current path and drive. If FileName includes a relative path, ExpandFileName expands that path to an absolute one. Directory names ( ".." and ".") in the path are also expanded.</remarks>
		public static string ExpandFileName( [In] string FileName )
		{
			return Path.GetFullPath( FileName );
		}

		/// <summary>
		/// Converts a File Name to a Fully Qualified, Case-Sensitive Path Name.
		/// </summary>
		/// <param name="FileName">The File Name to Expand.</param>
		/// <param name="MatchFound">The Filename Case Match Type.</param>
		/// <returns>The Expanded Path Name.</returns>
		/// <remarks>
		/// Where no file exists under the exact name, the directory is searched for names that
		/// differ from it only in letter case.
		/// </remarks>
		public static string ExpandFileNameCase( [In] string FileName, out TFilenameCaseMatch MatchFound )
		{
			// The exact name is tried first. The case-insensitive search below runs only when
			// nothing exists under that name.
			string expanded = Path.GetFullPath( FileName );
			string dirPath = SysUtils.ExtractFilePath( expanded );
			string fileName = Path.GetFileName( expanded );

			MatchFound = TFilenameCaseMatch.mkNone;
			if (File.Exists( expanded ) || Directory.Exists( expanded ))
			{
				MatchFound = TFilenameCaseMatch.mkExactMatch;
				return expanded;
			}

			// Parent directories are fixed up recursively until the drive root is reached, so
			// every part of the path gets the on-disk case.
			if (!SysUtils.SameFileName(
					dirPath, SysUtils.IncludeTrailingPathDelimiter(
							 SysUtils.ExtractFileDrive( dirPath )
			)))
			{
				dirPath = SysUtils.ExcludeTrailingPathDelimiter( dirPath );
				dirPath = SysUtils.ExpandFileNameCase( dirPath, out MatchFound );

				// If the parent directory cannot be found even by case, the name is given up on
				// and returned as expanded, with mkNone.
				if (MatchFound == TFilenameCaseMatch.mkNone)
					return expanded;

				dirPath = SysUtils.IncludeTrailingPathDelimiter( dirPath );
			}

			int matchCount = 0;
			int firstMatch = -1;
			// The listing is narrowed to names that begin with the file name's first character.
			// fileName[0] throws on an empty name, for example a path that ends in a delimiter.
			string pattern =
				string.Concat( DelphiSystem.CharToStr( fileName[ 0 ] ), StringDecoder.Decode( "KgA=" ) );

			string[] entries = SysUtils.GetFileSystemNames( dirPath, pattern );
			for (int i = 0; i < entries.Length; i++)
			{
				// An exact-case hit returns at once. A single or ambiguous result carried up from
				// the parent recursion is kept rather than upgraded to an exact match.
				if (string.Compare( fileName, entries[i], false ) == 0)
				{
					if (MatchFound != TFilenameCaseMatch.mkSingleMatch &&
						MatchFound != TFilenameCaseMatch.mkAmbiguous
					)
						MatchFound = TFilenameCaseMatch.mkExactMatch;

					return string.Concat( dirPath, fileName );
				}

				// Case-insensitive hits are counted, and the first one found is the name that gets
				// used.
				if (string.Compare( fileName, entries[i], true ) == 0)
				{
					matchCount++;
					if (firstMatch < 0)
						firstMatch = i;
				}
			}

			// Several case-insensitive hits make the result ambiguous, and the name is returned
			// straight away from the first listing.
			if (matchCount > 0)
			{
				expanded = string.Concat( dirPath, entries[firstMatch] );
				if (matchCount > 1)
				{
					MatchFound = TFilenameCaseMatch.mkAmbiguous;
					return expanded;
				}

				MatchFound = TFilenameCaseMatch.mkSingleMatch;
			}

			// The second pass flips the case of the first character in case the listing matched it
			// case-sensitively. If the character is not a letter there is no other case to try, so
			// the first-pass result is final.
			if (char.IsUpper( pattern[ 0 ] ))
				DelphiSystem.SetChar( ref pattern, 0, char.ToLower( pattern[ 0 ] ) );
			else if (char.IsLower( pattern[ 0 ] ))
				DelphiSystem.SetChar( ref pattern, 0, char.ToUpper( pattern[ 0 ] ) );
			else
				return expanded;

			int firstPassCount = matchCount;
			entries = SysUtils.GetFileSystemNames( dirPath, pattern );
			for (int i = 0; i < entries.Length; i++)
			{
				if (string.Compare( fileName, entries[i], true ) == 0)
				{
					matchCount++;
					if (firstMatch < 0)
						firstMatch = i;
				}
			}

			// The counts from both passes are added together, so a hit in each pass makes the
			// result ambiguous.
			if (matchCount > 0)
			{
				// If the first pass already found a single match, its name is kept and not
				// replaced by one from the second listing.
				if (firstPassCount == 0)
					expanded = string.Concat( dirPath, entries[firstMatch] );

				if (matchCount > 1)
					MatchFound = TFilenameCaseMatch.mkAmbiguous;
				else
					MatchFound = TFilenameCaseMatch.mkSingleMatch;
			}

			return expanded;
		}

		/// <summary>
		/// Returns the bare names of all entries in Dir that match Pattern, with the directory part
		/// removed so they can be compared with a bare file name.
		/// </summary>
		private static string[] GetFileSystemNames( string Dir, string Pattern )
		{
			string[] entries = Directory.GetFileSystemEntries( Dir, Pattern );
			for (int i = 0; i < entries.Length; i++)
				entries[i] = Path.GetFileName( entries[i] );

			return entries;
		}

		/// <summary>
		/// Asks the network provider for the UNC form of FileName. On any failure the input is
		/// returned unchanged.
		/// </summary>
		internal static string GetUniversalName( [In] string FileName )
		{
			string ret_val = FileName;

			// Info level 1 with a 1024-byte buffer. A name that does not fit makes the call fail,
			// and the input is then kept.
			uint bufferSize = 1024;
			IntPtr buffer = Marshal.AllocHGlobal( (int)bufferSize );
			try
			{
				if ((int)NativeMethods.Api.WNetGetUniversalName( FileName, 1u, buffer, ref bufferSize ) != 0)
					DelphiSystem.ExceptObject = null;
				else
					ret_val = ( (_UNIVERSAL_NAME_INFO)Marshal.PtrToStructure(
						buffer, typeof( _UNIVERSAL_NAME_INFO )
					) ).lpUniversalName;
			}
			finally
			{
				// The unmanaged buffer is freed on every path, including when reading the
				// structure throws.
				Marshal.FreeHGlobal( buffer );
			}

			return ret_val;
		}

		/// <summary>
		/// Converts a file name to a fully qualified UNC file name
		/// </summary>
		/// <param name="FileName">The name of the file</param>
		/// <returns>The expanded UNC file name</returns>
		/// <remarks>If the file is on a remote volume (i.e., a network drive referring to a volume on another machine), ExpandUNCFileName returns a file name of the form \\server-name\volume\path\filename. Otherwise, it returns the same value as ExpandFileName.</remarks>
		public static string ExpandUNCFileName( [In] string FileName )
		{
			string ret_val = Path.GetFullPath( FileName );
			// Only drive-letter paths such as "X:\..." are sent for network lookup. Paths that are
			// already UNC are returned as expanded.
			if ((ret_val?.Length ?? 0) >= 3 && ret_val[ 1 ] == ':' &&
				DelphiSystem.UpCase( ret_val[ 0 ] ) >= 'A' &&
				DelphiSystem.UpCase( ret_val[ 0 ] ) <= 'Z'
			)
				ret_val = SysUtils.GetUniversalName( ret_val );

			return ret_val;
		}

		/// <summary>
		/// Returns the directory part with the drive prefix removed, for example "C:\a\b\f.txt"
		/// gives "\a\b\".
		/// </summary>
		internal static string ExtractFilePathNoDrive( [In] string FileName )
		{
			string text = SysUtils.ExtractFilePath( FileName );
			int index = 1;
			DelphiSystem.Delete(
				 ref text, index, SysUtils.ExtractFileDrive( FileName )?.Length ?? 0
			);

			return text;
		}

		/// <summary>
		/// Gets the relative path.
		/// </summary>
		/// <param name="BaseName">Name of the base.</param>
		/// <param name="DestName">Name of the dest.</param>
		/// <returns>A string representing the extracted relative path.</returns>
		public static string ExtractRelativePath( [In] string BaseName, [In] string DestName )
		{
			string result;
			if (SysUtils.SameFileName(
					SysUtils.ExtractFileDrive( BaseName ), SysUtils.ExtractFileDrive( DestName )
				)
			)
			{
				// Both directories start with the delimiter once the drive is removed. pos is the
				// 0-based index of the delimiter that ends the common prefix.
				string baseDir = SysUtils.ExtractFilePathNoDrive( BaseName );
				string destDir = SysUtils.ExtractFilePathNoDrive( DestName );
				int baseLength = baseDir?.Length ?? 0;
				int destLength = destDir?.Length ?? 0;
				int pos = 0;
				// The common prefix grows one segment at a time, compared case-insensitively and
				// delimiter included, and stops at the first segment that differs or reaches past
				// the end of destDir.
				while (pos < baseLength - 1)
				{
					// PosEx is 1-based, so subtracting 1 gives a 0-based index. Searching from pos
					// + 2 skips the delimiter at pos.
					int next = StrUtils.PosEx( DelphiSystem.CharToStr( SysUtils.PathDelim ), baseDir, pos + 2 ) - 1;
					if (next <= pos || next >= destLength)
						break;

					if (string.Compare( baseDir, pos, destDir, pos, next - pos + 1, true ) != 0)
						break;

					pos = next;
				}

				int commonLength = pos;
				result = "";
				// One parent step plus a delimiter is added for each base segment left after the
				// common prefix.
				while (pos < baseLength - 1)
				{
					int next = StrUtils.PosEx( DelphiSystem.CharToStr( SysUtils.PathDelim ), baseDir, pos + 2 ) - 1;
					if (next <= pos)
						break;

					result = result + StringDecoder.Decode( "LgAuAA==" ) + DelphiSystem.CharToStr( SysUtils.PathDelim );
					pos = next;
				}

				// The part of destDir past the common delimiter is added. The +2 turns the 0-based
				// pos into a 1-based index just after that delimiter.
				if (commonLength < destLength - 1)
					result += DelphiSystem.Copy( destDir, commonLength + 2, int.MaxValue );

				// The file name of DestName is always appended, and BaseName's own file name is
				// ignored.
				result += Path.GetFileName( DestName );
			}
			else
				result = DestName;

			return result;
		}

		/// <summary>
		/// Converts a path name to its short (8.3) form (applies only for Win32
		/// Platforms)
		/// </summary>
		/// <param name="FileName">The file name to convert</param>
		/// <returns>The converted file name</returns>
		public static string ExtractShortPathName( [In] string FileName )
		{
			// The buffer holds 260 characters. A longer short name, or a failed call, gives a
			// truncated or empty result, since the return value is not checked.
			var stringBuilder = new StringBuilder( 260 );

			NativeMethods.Api.GetShortPathName( FileName, stringBuilder, (uint)stringBuilder.Capacity );

			return stringBuilder.ToString();
		}

		/// <summary>
		/// Searches for a file with a given name in a list of possible directories.
		/// </summary>
		/// <param name="Name">The name of the file to search for. Name can also be an inherited path (for example, ..\filename).</param>
		/// <param name="DirList">A list of directories to search, separated by PathSep.</param>
		/// <returns>The combined file name (Name preceded by the directory it was found in), or an empty string if the file name given by Name is not found.</returns>
		public static string FileSearch( [In] string Name, [In] string DirList )
		{
			// Name on its own is tried first. The DirList entries are only used if it does not
			// exist.
			string result = Name;
			int pos = 1;
			int length = DirList?.Length ?? 0;

			while (!File.Exists( result ))
			{
				// Empty entries, such as repeated separators, are skipped. Once the list runs out,
				// an empty string is returned.
				while (pos <= length && DirList[pos - 1] == SysUtils.PathSep)
					pos++;

				if (pos > length)
					return "";

				int start = pos;
				while (pos <= length && DirList[pos - 1] != SysUtils.PathSep)
					pos++;

				result = DelphiSystem.Copy( DirList, start, pos - start );

				// A delimiter is added only when the entry does not already end with a drive or
				// path delimiter.
				char lastChar = result[ ( result?.Length ?? 0 ) - 1 ];
				if (lastChar != SysUtils.DriveDelim && lastChar != SysUtils.PathDelim)
					result += DelphiSystem.CharToStr( SysUtils.PathDelim );

				result += Name;
			}

			return result;
		}

		/// <summary>
		/// Checks whether a directory exists.
		/// </summary>
		/// <param name="Directory">The name of the directory to check for existence.</param>
		/// <returns>True, if the directory exists, else False.</returns>
		public static bool DirectoryExists( [In] string Directory )
		{
			return System.IO.Directory.Exists( Directory );
		}

		/// <summary>
		/// Recursively create new directories given a path.
		/// </summary>
		/// <param name="Dir">Full pathname.</param>
		/// <returns>True, if the directories exist after the call, else false.</returns>
		public static bool ForceDirectories( string Dir )
		{
			// Every missing parent is created as well. An existing directory counts as success.
			DirectoryInfo directoryInfo = Directory.CreateDirectory( Dir );

			return ( ( directoryInfo?.Exists ).GetValueOrDefault() ? 1 : 0 ) != 0;
		}

		/// <summary>
		/// Gets the current directory.
		/// </summary>
		/// <returns>A string with the current directory path.</returns>
		public static string GetCurrentDir()
		{
			return Directory.GetCurrentDirectory();
		}

		/// <summary>
		/// Sets the current directory.
		/// </summary>
		/// <param name="Dir">Full  path to directory.</param>
		/// <returns>True if the directory exist, else False.</returns>
		public static bool SetCurrentDir( [In] string Dir )
		{
			bool ret_val = Directory.Exists( Dir );
			if (ret_val)
				Directory.SetCurrentDirectory( Dir );

			return ret_val;
		}

		/// <summary>
		/// Creates a new directory.
		/// </summary>
		/// <param name="Dir">Full  path to directory.</param>
		/// <returns>True if the directory was created, else False.</returns>
		public static bool CreateDir( [In] string Dir )
		{
			var directoryInfo = new DirectoryInfo( Dir );
			// Unlike ForceDirectories, this creates nothing unless the parent already exists, so
			// only one level is ever created.
			bool ret_val = ( ( directoryInfo?.Parent?.Exists ).GetValueOrDefault() ? 1 : 0 )
						   != 0;

			if (ret_val)
			{
				directoryInfo = Directory.CreateDirectory( Dir );
				ret_val = ( ( directoryInfo?.Exists ).GetValueOrDefault() ? 1
																		  : 0 )
						  != 0;
			}

			return ret_val;
		}

		/// <summary>
		/// Removes an existing empty directory.
		/// </summary>
		/// <param name="Dir">The path to the directory that should be a empty directory.</param>
		/// <param name="Recursive">Set to true, that will delete also sub directories.</param>
		/// <returns>True if the specified directory could be deleted, else False.</returns>
		public static bool RemoveDir( [In] string Dir, bool Recursive = false )
		{
			// A missing directory returns false. A non-empty directory with Recursive false throws
			// from Directory.Delete and is not caught.
			bool ret_val = Directory.Exists( Dir );
			if (ret_val)
			{
				Directory.Delete( Dir, Recursive );
				ret_val = !Directory.Exists( Dir );
			}

			return ret_val;
		}

		/// <summary>
		/// Specifies if a certain character in a given string is a valid path delimiter.
		/// </summary>
		/// <param name="S">The string to check.</param>
		/// <param name="Index">The character index in the string to check.</param>
		/// <returns>True, if the character at position Index in the string S
		/// is a valid path delimiter, else False.</returns>
		public static bool IsPathDelimiter( [In] string S, int Index )
		{
			int isDelimiter;

			// Index is 1-based. 0, a negative value, or anything past the end gives false, and
			// this also covers null and empty S.
			if (Index <= 0 || Index > ( S?.Length ?? 0 ) || S[Index - 1] != SysUtils.PathDelim)
				isDelimiter = 0;
			else
				isDelimiter = 1;

			return isDelimiter != 0;
		}

		/// <summary>
		/// Tests if a character is one of a set of characters.
		/// </summary>
		/// <param name="Delimiters">The delimiter to find.</param>
		/// <param name="S">The string to test.</param>
		/// <param name="Index">The index to check in S for a character in Delimiters.</param>
		/// <returns>True if S[index] in Delimiters else False.</returns>
		public static bool IsDelimiter( [In] string Delimiters, [In] string S, int Index )
		{
			bool result = false;
			// Index is 1-based. Out-of-range indexes give false, not an exception.
			if (Index > 0 && Index <= ( S?.Length ?? 0 ))
				result = DelphiSystem.Pos( DelphiSystem.CharToStr( S[Index - 1] ), Delimiters ) >= 1;

			return result;
		}

		/// <summary>
		/// Appends a backslash to the end of a Pathname if one is not present.
		/// </summary>
		/// <param name="S">The string to add a backslash to.</param>
		/// <returns>The new string with a backslash added.</returns>
		public static string IncludeTrailingBackslash( [In] string S )
		{
			return SysUtils.IncludeTrailingPathDelimiter( S );
		}

		/// <summary>IncludeTrailingPathDelimiter returns the Path with the platform specific path delimiter appended, if there is not one already</summary>
		/// <param name="S">The Path to Append the Platform Specific Path Delimiter to, if there is not one already</param>
		/// <returns> Copy of the Path ending with the platform specific path delimiter</returns>
		public static string IncludeTrailingPathDelimiter( [In] string S )
		{
			string ret_val = S;

			// On null or empty input the length is 0, which IsPathDelimiter rejects, so a lone
			// delimiter is returned.
			if (!SysUtils.IsPathDelimiter( ret_val, ret_val?.Length ?? 0 ))
				ret_val += DelphiSystem.CharToStr( SysUtils.PathDelim );

			return ret_val;
		}

		/// <summary>
		/// Removes a backslash from the end of a Pathname if one is present.
		/// </summary>
		/// <param name="S">The string to remove a backslash from.</param>
		/// <returns>The new string with a backslash removed.</returns>
		public static string ExcludeTrailingBackslash( [In] string S )
		{
			return SysUtils.ExcludeTrailingPathDelimiter( S );
		}

		/// <summary>
		/// Removes a local path delimiter from the end of a Pathname if one is present.
		/// </summary>
		/// <param name="S">The string to remove a backslash from.</param>
		/// <returns>The new string with a backslash removed.</returns>
		public static string ExcludeTrailingPathDelimiter( [In] string S )
		{
			string ret_val = S;
			// Exactly one trailing delimiter is removed, so "a\\" becomes "a\".
			if (SysUtils.IsPathDelimiter( ret_val, ret_val?.Length ?? 0 ))
				ret_val = ret_val.Substring(
					0, ( ret_val?.Length ?? 1 ) - 1
				);

			return ret_val;
		}

		/// <summary>
		/// Finds the last occurrence of certain characters in a string.
		/// </summary>
		/// <param name="Delimiters">A list of characters to find.</param>
		/// <param name="S">The string to search.</param>
		/// <returns>The index of the last occurrence of any character from Delimiters in S, or 0 if it did not find any character from Delimiters in S.</returns>
		public static int LastDelimiter( [In] string Delimiters, [In] string S )
		{
			// LastIndexOfAny returns -1 when nothing is found, so adding 1 gives the documented 0.
			// Otherwise it is the 1-based position.
			return
				DelphiSystem.StrCmp( S, null ) != 0 ? S.LastIndexOfAny( StrUtils.CharArrayOf( Delimiters ) ) + 1
													: 0;
		}

		/// <summary>
		/// Compares two filenames
		/// </summary>
		/// <param name="S1">First filename to compare</param>
		/// <param name="S2">Second filename to compare</param>
		/// <returns>An integer value that indicates the relative order of the Filenames being compared.</returns>
		public static int AnsiCompareFileName( [In] AnsiString S1, [In] AnsiString S2 )
		{
			// Both names are lower-cased before an ordinal wide compare, so the comparison ignores
			// case.
			return SysUtils.WideCompareStr(
				DelphiSystem.AnsiToString( SysUtils.AnsiLowerCaseFileName( S1 ).Data ),
				DelphiSystem.AnsiToString( SysUtils.AnsiLowerCaseFileName( S2 ).Data )
			);
		}

		/// <summary>
		/// Compares two filenames
		/// </summary>
		/// <param name="S1">First filename to compare</param>
		/// <param name="S2">Second filename to compare</param>
		/// <returns>An integer value that indicates the relative order of the Filenames being compared.</returns>
		public static int AnsiCompareFileName( [In] string S1, [In] string S2 )
		{
			// Both names are lower-cased and then compared case-sensitively, which makes the
			// comparison ignore case while null compares equal to empty.
			return string.Compare(
				SysUtils.AnsiLowerCaseFileName( S1 ), SysUtils.AnsiLowerCaseFileName( S2 ), false
			);
		}

		/// <summary>
		/// Checks if two filenames are the same
		/// </summary>
		/// <param name="S1">First filename to compare</param>
		/// <param name="S2">Second filename to compare</param>
		/// <returns>True, if the specified filenames are equal, else False.</returns>
		public static bool SameFileName( [In] string S1, [In] string S2 )
		{
			return SysUtils.AnsiCompareFileName( S1, S2 ) == 0;
		}

		/// <summary>
		/// Converts an AnsiString to lowercase
		/// </summary>
		/// <param name="S">The AnsiString to lower case.</param>
		/// <returns>The converted string</returns>
		public static AnsiString AnsiLowerCaseFileName( [In] AnsiString S )
		{
			AnsiString result = default( AnsiString );
			result.Data = DelphiSystem.StringToAnsi(
				SysUtils.WideLowerCase(
						DelphiSystem.AnsiToString( S.Data )
				)
			);

			return result;
		}

		/// <summary>
		/// Converts an string to lowercase
		/// </summary>
		/// <param name="S">The string to lower case.</param>
		/// <returns>The converted string</returns>
		public static string AnsiLowerCaseFileName( [In] string S )
		{
			// Null becomes an empty string, so null and "" compare as the same file name.
			return
				DelphiSystem.StrCmp( S, null ) != 0 ? S.ToLower() : "";
		}

		/// <summary>
		/// Converts an AnsiString to uppercase
		/// </summary>
		/// <param name="S">The string to upper case.</param>
		/// <returns>The converted string</returns>
		public static AnsiString AnsiUpperCaseFileName( [In] AnsiString S )
		{
			AnsiString result = default( AnsiString );
			result.Data = DelphiSystem.StringToAnsi(
				SysUtils.WideUpperCase(
						DelphiSystem.AnsiToString( S.Data )
				)
			);

			return result;
		}

		/// <summary>
		/// Converts an string to uppercase
		/// </summary>
		/// <param name="S">The string to upper case.</param>
		/// <returns>The converted string</returns>
		public static string AnsiUpperCaseFileName( [In] string S )
		{
			// Null becomes an empty string, like the lower-case version.
			return
				DelphiSystem.StrCmp( S, null ) != 0 ? S.ToUpper() : "";
		}

		/// <summary>
		/// Rewrites a format string for double.ToString. Quoted text is skipped, and a comma is
		/// kept only as a single grouping mark between digit placeholders before the decimal point.
		/// All other commas are removed.
		/// </summary>
		internal static string TranslateFloatFormat( [In] string Format )
		{
			string result = Format;
			int deleted = 0;
			int commaPos = 0;
			bool hasComma = false;
			bool keepsGrouping = false;
			bool hasExponent = false;
			bool beforeDecimal = true;
			int i = 1;

			while (i <= ( Format?.Length ?? 0 ))
			{
				char c;
				switch (c = Format[i - 1])
				{
				case '.':
					beforeDecimal = false;
					break;
				// Quoted text is skipped up to the matching quote, so characters inside it are
				// never treated as format symbols. An unclosed quote runs to the end of the
				// string.
				case '"':
				case '\'':
					bool inRange;
					do
					{
						i++;
						inRange = i <= ( Format?.Length ?? 0 );
					}
					while (inRange && Format[i - 1] != c);
					break;
				case 'E':
				case 'e':
					hasExponent = true;
					break;
				case ',':
					commaPos = i;
					hasComma = true;
					// Only the first comma that has a '0' or '#' on both sides, before any '.', is
					// kept.
					if (beforeDecimal &&
						!keepsGrouping &&
						i != 1 &&
						(
						  ( Format[( i - 1 ) - 1] == '0' ||
							Format[( i - 1 ) - 1] == '#' ) &&
						  i != ( Format?.Length ?? 0 ) &&
						  ( Format[( i + 1 ) - 1] == '0' ||
							Format[( i + 1 ) - 1] == '#' )
						))
						keepsGrouping = true;
					else
					{
						// Positions in result move left by one for each comma already removed, so
						// i - deleted points at the same character in result.
						DelphiSystem.Delete( ref result, i - deleted, 1 );
						deleted++;
					}

					break;
				case '%':
					// A string is inserted in front of '%', and i is moved past it so the scan
					// stays on the original characters.
					DelphiSystem.Insert( StringDecoder.Decode( "XAA=" ), ref result, i );
					i++;
					break;
				}

				i++;
			}

			// When commas were given but none could be kept, and there is no exponent, grouping is
			// restored with a grouping pattern. It goes at the front if the format starts with a
			// digit placeholder, and otherwise at the last comma's position.
			if (hasComma && !keepsGrouping && !hasExponent)
			{
				// result[0] throws if the commas were the only characters, because removing them
				// leaves result empty.
				if (result[ 0 ] == '0' || result[ 0 ] == '#')
					result = StringDecoder.Decode( "IwAsAA==" ) + result;
				else
					DelphiSystem.Insert( StringDecoder.Decode( "IwAsACMA" ), ref result, commaPos );
			}

			return result;
		}

		/// <summary>
		/// Converts a floating-point value to a formatted string, using a given format.
		/// </summary>
		/// <param name="Format">The format specifier.</param>
		/// <param name="Value">The value to format.</param>
		/// <returns>The formatted result.</returns>
		public static string FormatFloat( [In] string Format, [Extended] double Value )
		{
			// The culture's NumberFormat is cloned so that assigning the default settings never
			// changes the thread's own culture.
			var numberFormatInfo = Thread.CurrentThread.CurrentCulture.NumberFormat.Clone() as NumberFormatInfo;
			SysUtils.AssignDefaultNumberFormat( numberFormatInfo, false );

			return SysUtils.FormatFloat( Format, Value, (IFormatProvider)numberFormatInfo );
		}

		/// <summary>
		/// Converts a floating-point value to a formatted string, using a given format and
		/// the given locale-specific formatting characters.
		/// </summary>
		/// <param name="Format">The format specifier.</param>
		/// <param name="Value">The value to format.</param>
		/// <param name="FormatSettings">The locale-specific formatting characters.</param>
		/// <returns>The formatted result.</returns>
		public static string FormatFloat( [In] string Format, [Extended] double Value, [In] TFormatSettings FormatSettings )
		{
			// The clone is changed to match FormatSettings. The thread's culture itself is left
			// untouched.
			var numberFormatInfo = Thread.CurrentThread.CurrentCulture.NumberFormat.Clone() as NumberFormatInfo;
			SysUtils.AssignNumberFormat( numberFormatInfo, false, FormatSettings );

			return SysUtils.FormatFloat( Format, Value, (IFormatProvider)numberFormatInfo );
		}

		/// <summary>
		/// Converts a floating-point value to a formatted string, using a given format and
		/// the given locale-specific formatting characters.
		/// </summary>
		/// <param name="Format">The format specifier.</param>
		/// <param name="Value">The value to format.</param>
		/// <param name="Provider">The locale-specific formatting characters.</param>
		/// <returns>The formatted result.</returns>
		public static string FormatFloat( [In] string Format, [Extended] double Value, IFormatProvider Provider )
		{
			// Every overload ends here, so the format translation is applied exactly once.
			return Value.ToString( SysUtils.TranslateFloatFormat( Format ), Provider );
		}

		/// <summary>
		/// Converts a currency value to a currency-formatted string, using a given format.
		/// </summary>
		/// <param name="Format">The format specifier.</param>
		/// <param name="Value">The value to format.</param>
		/// <returns>The formatted result.</returns>
		public static string FormatCurr( [In] string Format, Currency Value )
		{
			// The culture's NumberFormat is cloned so that assigning the default settings never
			// changes the thread's own culture.
			var numberFormatInfo = Thread.CurrentThread.CurrentCulture.NumberFormat.Clone() as NumberFormatInfo;
			SysUtils.AssignDefaultNumberFormat( numberFormatInfo, false );

			return SysUtils.FormatCurr( Format, Value, (IFormatProvider)numberFormatInfo );
		}

		/// <summary>
		/// Converts a currency value to a currency-formatted string, using a given format and
		/// the given locale-specific formatting characters.
		/// </summary>
		/// <param name="Format">The format specifier.</param>
		/// <param name="Value">The value to format.</param>
		/// <param name="FormatSettings">The locale-specific formatting characters.</param>
		/// <returns>The formatted result.</returns>
		public static string FormatCurr( [In] string Format, Currency Value, [In] TFormatSettings FormatSettings )
		{
			// The clone is changed to match FormatSettings. The thread's culture itself is left
			// untouched.
			var numberFormatInfo = Thread.CurrentThread.CurrentCulture.NumberFormat.Clone() as NumberFormatInfo;
			SysUtils.AssignNumberFormat( numberFormatInfo, false, FormatSettings );

			return SysUtils.FormatCurr( Format, Value, (IFormatProvider)numberFormatInfo );
		}
	}
}
