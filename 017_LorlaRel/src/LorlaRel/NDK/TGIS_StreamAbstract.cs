namespace LorlaRel.NDK
{
	using global::Elrevia;
	using global::Elrevia.Delphi;
	using global::Elrevia.Delphi.Units;
	using global::Elrevia.Vcl;
	using global::System;
	using global::System.Collections;
	using global::System.Collections.Generic;
	using global::System.ComponentModel;
	using global::System.Diagnostics;
	using global::System.Drawing;
	using global::System.Runtime.InteropServices;
	using global::System.Windows.Forms;
#pragma warning disable 1591

	/// <summary>
	/// File Stream Class for GIS typed stream handling.
	/// </summary>
	[global::Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisMappedFiles")]
	public abstract class TGIS_StreamAbstract : TStream
	{

		internal string filePath;

		internal byte[] buffer;

		internal LorlaRel.NDK.TGIS_ReadWriteEvent onReadHandler;

		internal LorlaRel.NDK.TGIS_ReadWriteEvent onWriteHandler;

		[global::System.Runtime.InteropServices.ComVisible(false)]
		[global::System.CLSCompliant(false)]
		public class StreamFactory : global::Elrevia.Vcl.TStream.ql
		{

			public static TGIS_StreamAbstract.StreamFactory Instance;

			public StreamFactory()
				: base()
			{
				FInstanceTypeHandle = typeof(TGIS_StreamAbstract).TypeHandle;
				FClassParent = global::Elrevia.Vcl.TStream.ql.cci;
			}

			static StreamFactory()
			{
				Instance = new TGIS_StreamAbstract.StreamFactory();
				// Runs the stream class's static constructor, and through it the unit's
				// initialization, before the factory is used.
				global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_StreamAbstract).TypeHandle);
			}

			public virtual object OpenStream([global::System.Runtime.InteropServices.In] string _filename, [global::System.Runtime.InteropServices.In] bool _write, [global::System.Runtime.InteropServices.In] [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValue(null)] LorlaRel.NDK.TGIS_ReadWriteEvent _onread, [global::System.Runtime.InteropServices.In] [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValue(null)] LorlaRel.NDK.TGIS_ReadWriteEvent _onwrite)
			{
				// The base factory opens nothing and always returns null.
				object result = null;
				return result;
			}

		}

		/// <summary>
		/// Checks whether the end of the stream was reached.
		/// </summary>
		/// <returns>
		/// True if the end of the stream was reached
		/// </returns>
		public abstract bool Eof();

		/// <summary>
		/// Create TGIS_StreamAbstract object.
		/// </summary>
		/// <param name="_filename">
		/// path to file
		/// </param>
		/// <param name="_write">
		/// if True then ReadWrite else ReadOnly sharing
		/// </param>
		/// <param name="_onread">
		/// if not null then will be called on read event
		/// </param>
		/// <param name="_onwrite">
		/// if not null then will be called on write event
		/// </param>
		public TGIS_StreamAbstract([global::System.Runtime.InteropServices.In] string _filename, [global::System.Runtime.InteropServices.In] bool _write, [global::System.Runtime.InteropServices.In] [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValue(null)] LorlaRel.NDK.TGIS_ReadWriteEvent _onread, [global::System.Runtime.InteropServices.In] [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValue(null)] LorlaRel.NDK.TGIS_ReadWriteEvent _onwrite)
			: base()
		{
			filePath = _filename;
			onReadHandler = _onread;
			onWriteHandler = _onwrite;
			byte[] oldBuffer = buffer;
			// 1024 bytes gives ReadLine and ReadToken room for 1023 characters, since slot 0 stays
			// unused.
			byte[] newBuffer = new byte[1024];
			// Any earlier buffer keeps its first bytes, up to 1024 of them.
			if (oldBuffer != null)
			{
				int count = oldBuffer.Length;
				if (count > 1024)
					count = 1024;
				if (count > 0)
					global::System.Array.Copy(oldBuffer, newBuffer, count);
			}
			buffer = newBuffer;
		}

		static TGIS_StreamAbstract()
		{
			global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisMappedFiles).TypeHandle);
		}
#pragma warning restore 1591

		/// <summary>
		/// Reads all data until EOF or EOL and returns it as a string.
		/// </summary>
		/// <returns>
		/// string containing file part
		/// </returns>
		public string ReadLine()
		{
			char c = (char)0;
			int fInt = 0;
			bool stop = false;
			while (!stop && Read(ref c, 1) == 1)
			{
				switch (c)
				{
					case '\r':
					{
						// A carriage return is dropped rather than ending the line, so CRLF and LF
						// both end at the LF, and a lone CR never ends a line.
						break;
					}

					case '\n':
					case '\x0000':
					case (char)26:
					{
						stop = true;
						break;
					}

					default:
					{
						fInt++;
						// Slot 0 is never written because the counter is raised before the store,
						// so text sits in slots 1..fInt. Stopping at buffer.Length - 1 (1023 with
						// the 1024-byte buffer) caps one call at 1023 characters, and the rest of
						// a longer line is returned by the next call. Each char is cast to byte,
						// so code points above 255 keep only their low byte.
						buffer[fInt] = (byte)(c);
						if (fInt >= buffer.Length - 1)
							stop = true;
						break;
					}

				}

			}
			string result = global::Elrevia.Delphi.Units.System.bef(global::Elrevia.Delphi.Units.System.bbk(buffer, typeof(byte).TypeHandle, 1, fInt));
			return result;
		}

		/// <summary>
		/// Read all data until EOF, separator or EOL and return it as a string.
		/// </summary>
		/// <returns>
		/// string containing file part
		/// </returns>
		public string ReadToken()
		{
			char c = (char)0;
			int fInt = 0;
			bool stop = false;
			while (!stop && Read(ref c, 1) == 1)
			{
				switch (c)
				{
					case '\0':
					case '\t':
					case '\n':
					case '\r':
					case ' ':
					{
						// Separators before the first character are skipped, so runs of whitespace
						// never produce empty tokens; only a separator after at least one
						// character ends the token.
						if (fInt > 0)
							stop = true;
						break;
					}

					case (char)26:
					{
						stop = true;
						break;
					}

					default:
					{
						fInt++;
						buffer[fInt] = (byte)(c);
						if (fInt >= buffer.Length - 1)
							stop = true;
						break;
					}

				}

			}
			string result = global::Elrevia.Delphi.Units.System.bef(global::Elrevia.Delphi.Units.System.bbk(buffer, typeof(byte).TypeHandle, 1, fInt));
			return result;
		}

		/// <summary>
		/// Read specified count of bytes and return number of data bytes that were read.
		/// </summary>
		/// <param name="_array">
		/// array where data will be stored
		/// </param>
		/// <param name="_count">
		/// count of bytes to be stored
		/// </param>
		/// <param name="_allocate">
		/// if True then array will be allocated;
		/// if False given array should be already allocated
		/// </param>
		/// <returns>
		/// Number of bytes that were stored inside array
		/// </returns>
		public int ReadBytes(ref byte[] _array, [global::System.Runtime.InteropServices.In] int _count, [global::System.Runtime.InteropServices.In] [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValue(false)] bool _allocate)
		{
			int result = 0;
			if (_allocate)
			{
				byte[] oldArray = _array;
				int size;
				// A zero or negative count allocates an empty array.
				if (_count > 0)
					size = _count;
				else
					size = 0;
				byte[] newArray = new byte[size];
				// Existing content is kept up to _count bytes; the rest of the new array is zero.
				if (_count > 0 && oldArray != null)
				{
					int count = oldArray.Length;
					if (count > _count)
						count = _count;
					if (count > 0)
						global::System.Array.Copy(oldArray, newArray, count);
				}
				_array = newArray;
			}
			// Without allocation the caller's array must already hold at least _count bytes. The
			// result can be below _count near the end of the stream.
			result = Read(ref _array, _count);
			return result;
		}

		#pragma warning disable 1591

		/// <summary>
		/// Name of a stream.
		/// </summary>
		[global::System.ComponentModel.Browsable(false)]
		public string Path
		{
			get
			{
				return filePath;
			}
		}

	}
#pragma warning restore 1591
}
