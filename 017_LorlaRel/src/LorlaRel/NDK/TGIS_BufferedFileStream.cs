/*
 * Provides a read-buffered file stream over a TFileStream. Reads under 4096 bytes come from a
 * 4096-byte buffer that is refilled on demand; larger reads and all writes go straight to the file
 * and empty the buffer. filePosition is the file offset just past the buffered bytes, so the
 * logical position is filePosition - bufferLength + bufferIndex. lastSyncPosition records where
 * the file pointer was left by the last write, which lets consecutive writes skip repositioning.
 * Seeks inside the buffered window only move bufferIndex. Read and write handlers receive the
 * start position and the bytes involved.
 */
namespace LorlaRel.NDK
{
	#region TGIS_BufferedFileStream
	[global::Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisMappedFiles")]
	public partial class TGIS_BufferedFileStream
	: 
		TGIS_StreamAbstract,
		global::System.IDisposable
	{
		internal global::Elrevia.Vcl.TFileStream underlyingFile;
		/// <summary>
		/// File offset just past the last byte loaded into buffer2, or where the next direct write
		/// starts.
		/// </summary>
		internal long filePosition;
		internal long fileSize;
		internal string fileName;
		/// <summary>
		/// File offset reached by the last Write, or 0 after a Read; Write uses it to decide
		/// whether the file must be repositioned.
		/// </summary>
		internal long lastSyncPosition;
		/// <summary>
		/// bufferIndex is the next unread byte in buffer2 and bufferLength the count of valid
		/// bytes; the buffer is empty when they are equal.
		/// </summary>
		internal int bufferIndex;
		internal int bufferLength;
		internal byte[] buffer2;
		protected internal bool Disposed_;
		/// <summary>
		/// _write selects which of the two TFileStream modes is used to open the file.
		/// </summary>
		public TGIS_BufferedFileStream([global::System.Runtime.InteropServices.In] string _filename, [global::System.Runtime.InteropServices.In] bool _write, [global::System.Runtime.InteropServices.DefaultParameterValue(null)] [global::System.Runtime.InteropServices.In] global::LorlaRel.NDK.TGIS_ReadWriteEvent _onread, [global::System.Runtime.InteropServices.DefaultParameterValue(null)] [global::System.Runtime.InteropServices.In] global::LorlaRel.NDK.TGIS_ReadWriteEvent _onwrite) : base(_filename, _write, _onread, _onwrite)
		{
			underlyingFile = null;
			filePosition = -1L;
			lastSyncPosition = -1L;
			fileSize = -1L;
			fileName = "";
			bufferIndex = 0;
			bufferLength = 0;
			fileName = _filename;
			try
			{
				if (_write)
				{
					underlyingFile = new global::Elrevia.Vcl.TFileStream(fileName, 65535);
				}
				else
				{
					underlyingFile = new global::Elrevia.Vcl.TFileStream(fileName, 0);
				}
			}
			catch (global::System.Exception ex)
			{
				// Unwraps throws of non-Exception objects and stores the object in baf before
				// raising the open error.
				object exceptionObject = ex is global::System.Runtime.CompilerServices.RuntimeWrappedException ? ((global::System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
				global::Elrevia.Delphi.Units.System.baf = exceptionObject;
				global::Elrevia.Vcl.EFOpenError.MetaClass errorClass = global::Elrevia.Vcl.EFOpenError.MetaClass.Instance;
				// Joins the mapping-error resource text, a separator string and the system error
				// text; args supply the file name and a second format value.
				string message = global::LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEMAPPING + global::TextHelpers.DecodeBase64Unicode("LAAgAA==") + global::LorlaRel.NDK.Units.GisDefs.SystemErrorMessage();
				object[] args = new object[2];
				args[0] = fileName;
				args[1] = (byte)0;
				throw global::Elrevia.Vcl.EStreamError.CreateFmt(errorClass, message, args);
			}
			// Reached only after a successful open: the size comes from the file and both
			// positions start at 0.
			fileSize = underlyingFile.Size;
			filePosition = 0L;
			lastSyncPosition = 0L;
			// Ensures buffer2 is 4096 bytes long, keeping up to 4096 bytes of any existing
			// contents.
			byte[] oldBuffer = buffer2;
			byte[] newBuffer = new byte[4096];
			if (oldBuffer != null)
			{
				int copyLength = global::System.Math.Min(oldBuffer.Length, 4096);
				if (copyLength > 0)
				{
					global::System.Array.Copy(oldBuffer, newBuffer, copyLength);
				}
			}
			buffer2 = newBuffer;
		}
		static TGIS_BufferedFileStream()
		{
			global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.Units.GisMappedFiles).TypeHandle);
		}
		protected internal long getPosition()
		{
			// For example, filePosition 8192, bufferLength 4096 and bufferIndex 100 give logical
			// position 4196.
			return filePosition - bufferLength + bufferIndex;
		}
		protected internal void setPosition([global::System.Runtime.InteropServices.In] long _value)
		{
			Seek(_value, global::Elrevia.Vcl.TSeekOrigin.soBeginning);
		}
		/// <summary>
		/// Size changes are ignored; fileSize grows only through Write.
		/// </summary>
		protected internal override void SetSize(long _value)
		{
		}
		/// <summary>
		/// FreeObject takes a ref and its result is written back to underlyingFile. Disposed_ makes
		/// repeated calls do nothing.
		/// </summary>
		public virtual void Dispose()
		{
			if (!Disposed_)
			{
				object fileObject = underlyingFile;
				global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref fileObject);
				underlyingFile = fileObject as global::Elrevia.Vcl.TFileStream;
				buffer2 = null;
				Disposed_ = true;
			}
		}
		public override int Read(ref byte[] _buffer, int _offset, int _count)
		{
			int totalRead = 0;
			// Setting this to 0 makes the next Write reposition the file unless it starts at
			// offset 0 with an empty buffer.
			lastSyncPosition = 0L;
			long startPosition;
			// For large reads, the file pointer is moved to the logical position, read directly,
			// and then Position is set through Seek to realign filePosition before the buffer is
			// emptied.
			if (_count >= 4096)
			{
				startPosition = Position;
				underlyingFile.Position = Position;
				totalRead = underlyingFile.Read(ref _buffer, _offset, _count);
				Position = underlyingFile.Position;
				bufferIndex = 0;
				bufferLength = 0;
			}
			else
			{
				byte[] target = _buffer;
				int targetOffset = _offset;
				int remaining = _count;
				startPosition = getPosition();
				while (remaining > 0)
				{
					// Refills when the buffer is exhausted. At end of file it returns the partial
					// count early, and the read handler is not called for that read.
					if (bufferIndex == bufferLength && !FillBuffer(this))
					{
						return totalRead;
					}
					int available = bufferLength - bufferIndex;
					// For example, with bufferIndex 4000, bufferLength 4096 and 300 bytes
					// remaining, 96 bytes are copied, then after a refill the other 204.
					int chunk = available > remaining ? remaining : available;
					global::System.Buffer.BlockCopy(buffer2, bufferIndex, target, targetOffset, chunk);
					bufferIndex += chunk;
					targetOffset += chunk;
					remaining -= chunk;
					totalRead += chunk;
				}
			}
			if (onReadHandler != null)
			{
				// The start position is truncated to int for the event.
				onReadHandler(this, new TGIS_ReadWriteEventArgs((int)startPosition, _buffer, totalRead));
			}
			return totalRead;
		}
		public override int Write([global::System.Runtime.InteropServices.In] byte[] _buffer, int _offset, int _count)
		{
			// Empties the buffer and moves the file pointer to the logical position only if
			// buffered data had advanced it or the position changed since the last write, so
			// back-to-back writes skip the seek.
			bool hadBuffer = bufferLength != 0;
			filePosition = getPosition();
			bufferIndex = 0;
			bufferLength = 0;
			if (hadBuffer || filePosition != lastSyncPosition)
			{
				underlyingFile.Position = filePosition;
			}
			int written;
			if (onWriteHandler != null)
			{
				// The handler gets a private copy of the bytes, and that copy, including any
				// changes the handler makes, is what gets written.
				byte[] copy = new byte[_count < 0 ? 0 : _count];
				global::System.Buffer.BlockCopy(_buffer, _offset, copy, 0, _count);
				onWriteHandler(this, new global::LorlaRel.NDK.TGIS_ReadWriteEventArgs((int)filePosition, copy, _count));
				written = underlyingFile.Write(copy, _count);
			}
			else
			{
				written = underlyingFile.Write(_buffer, _offset, _count);
			}
			// fileSize grows only when a write extends past the current end.
			if (filePosition + written > fileSize)
			{
				fileSize = filePosition + written;
			}
			filePosition += written;
			lastSyncPosition = filePosition;
			return written;
		}
		public override long Seek([global::System.Runtime.InteropServices.In] long _offset, global::Elrevia.Vcl.TSeekOrigin _origin)
		{
			long newPosition;
			switch (_origin)
			{
				case global::Elrevia.Vcl.TSeekOrigin.soBeginning:
				{
					newPosition = _offset;
					break;
				}
				case global::Elrevia.Vcl.TSeekOrigin.soCurrent:
				{
					newPosition = Position + _offset;
					break;
				}
				case global::Elrevia.Vcl.TSeekOrigin.soEnd:
				{
					// soEnd counts _offset backwards from the end: Size 1000 and _offset 10 give
					// 990. An unrecognized origin gives 0.
					newPosition = Size - _offset;
					break;
				}
				default:
				{
					newPosition = 0L;
					break;
				}
			}
			// The window is [filePosition - bufferLength, filePosition]. With 8192 and 4096, a
			// target of 5000 sets bufferIndex to 904 with no file I/O, while a target of 9000
			// moves the file pointer and empties the buffer.
			if (newPosition < filePosition - bufferLength || newPosition > filePosition)
			{
				underlyingFile.Position = newPosition;
				bufferIndex = 0;
				bufferLength = 0;
				filePosition = newPosition;
			}
			else
			{
				bufferIndex = (int)(newPosition - (filePosition - bufferLength));
			}
			return newPosition;
		}
		/// <summary>
		/// Moves the file pointer to 0 and empties the buffer, so Position becomes 0;
		/// lastSyncPosition is left unchanged.
		/// </summary>
		public virtual void FlushBuffer()
		{
			underlyingFile.Position = 0L;
			bufferIndex = 0;
			bufferLength = 0;
			filePosition = 0L;
		}
		public override bool Eof()
		{
			// Compares the logical position with the tracked size, not the buffer state.
			return Position >= fileSize;
		}
		[global::System.ComponentModel.Browsable(false)]
		public long Position
		{
			get
			{
				return getPosition();
			}
			[param: global::System.Runtime.InteropServices.In]
			set
			{
				setPosition(value);
			}
		}
		[global::System.ComponentModel.Browsable(false)]
		public long Size
		{
			get
			{
				return fileSize;
			}
		}
		/// <summary>
		/// Reads up to 4096 bytes at the current file pointer and advances filePosition by the
		/// count read. It returns false only when nothing was read.
		/// </summary>
		private static bool FillBuffer([global::System.Runtime.InteropServices.In] global::LorlaRel.NDK.TGIS_BufferedFileStream stream)
		{
			stream.bufferLength = stream.underlyingFile.Read(ref stream.buffer2, 4096);
			stream.filePosition = stream.filePosition + stream.bufferLength;
			stream.bufferIndex = 0;
			return stream.bufferLength != stream.bufferIndex;
		}
		[global::System.CLSCompliant(false)]
		[global::System.Runtime.InteropServices.ComVisible(false)]
		public partial class BufferedFileStreamFactory
		: 
			global::LorlaRel.NDK.TGIS_StreamAbstract.StreamFactory
		{
			/// <summary>
			/// Shared factory; FClassParent links it to the base stream factory so class-hierarchy
			/// queries work.
			/// </summary>
			public static global::LorlaRel.NDK.TGIS_BufferedFileStream.BufferedFileStreamFactory Instance13 = new global::LorlaRel.NDK.TGIS_BufferedFileStream.BufferedFileStreamFactory();
			public BufferedFileStreamFactory()
			{
				FInstanceTypeHandle = typeof(global::LorlaRel.NDK.TGIS_BufferedFileStream).TypeHandle;
				FClassParent = global::LorlaRel.NDK.TGIS_StreamAbstract.StreamFactory.Instance;
			}
			static BufferedFileStreamFactory()
			{
				global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.TGIS_BufferedFileStream).TypeHandle);
			}
			/// <summary>
			/// Builds a buffered stream; an open failure surfaces as the stream error raised by the
			/// constructor.
			/// </summary>
			public override object OpenStream([global::System.Runtime.InteropServices.In] string _filename, [global::System.Runtime.InteropServices.In] bool _write, [global::System.Runtime.InteropServices.DefaultParameterValue(null)] [global::System.Runtime.InteropServices.In] global::LorlaRel.NDK.TGIS_ReadWriteEvent _onread, [global::System.Runtime.InteropServices.DefaultParameterValue(null)] [global::System.Runtime.InteropServices.In] global::LorlaRel.NDK.TGIS_ReadWriteEvent _onwrite)
			{
				object stream = new global::LorlaRel.NDK.TGIS_BufferedFileStream(_filename, _write, _onread, _onwrite);
				return stream;
			}
		}
	}
	#endregion
}
