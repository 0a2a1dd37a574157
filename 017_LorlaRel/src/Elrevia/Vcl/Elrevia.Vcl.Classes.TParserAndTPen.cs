/*
 * Implements a tokenizer that reads a TStream through a byte buffer, and a pen object whose
 * settings live in shared data. TParser copies the stream in blocks into a 4096-byte buffer and
 * marks the end of valid data with a zero byte. It advances tokenStart through the buffer, and
 * when it reaches that zero it shifts the unread bytes to the front and reads more. Token text is
 * cut out of the buffer between tokenPos and either tokenStart or tokenEnd. Errors go first to one
 * optional handler, and an exception carrying the source line is thrown only if that handler
 * leaves them unhandled. TPen clones its TPenData before each change, applies the copy under a
 * lock, and creates the native pen handle on first request.
 */
using System;
using System.Reflection;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Vcl;
using Elrevia.Delphi;


namespace Elrevia.Vcl
{

    #region ********** TParser **********

	[TUnitName("Elrevia.Vcl.Classes")]
	public partial class TParser : IDisposable
	{
		#region internal fields

		/// <summary>
		/// Source of bytes: RefillBuffer reads from it, and Dispose seeks it back over bytes read
		/// but not consumed.
		/// </summary>
		internal TStream stream;
		/// <summary>
		/// Total bytes dropped from the front of the buffer by earlier refills; SourcePos adds it
		/// to tokenPos.
		/// </summary>
		internal int discardedBytes;
		/// <summary>
		/// Window onto the stream; a zero written at markerPos marks where scanning must stop.
		/// </summary>
		internal byte[] buffer;
		/// <summary>
		/// Count of valid bytes in buffer, including the one the zero marker currently covers.
		/// </summary>
		internal int bufferLength;
		internal int bufferCapacity;
		/// <summary>
		/// Scan position; bytes before it are consumed and may be dropped by the next RefillBuffer.
		/// </summary>
		internal int tokenStart;
		/// <summary>
		/// Index of the zero end marker; the byte it replaced is kept in savedByte.
		/// </summary>
		internal int markerPos;
		/// <summary>
		/// Start of the current token; TokenString, GetLinePos, SourcePos and Dispose all measure
		/// from here.
		/// </summary>
		internal int tokenPos;
		internal int tokenEnd;
		/// <summary>
		/// One-based line counter, raised by SkipBlanks at each byte 10 and reported in every
		/// thrown parser error.
		/// </summary>
		internal int sourceLine;
		/// <summary>
		/// Real byte at markerPos; the next RefillBuffer writes it back before moving the buffer
		/// contents.
		/// </summary>
		internal byte savedByte;
		internal char currentToken;
		/// <summary>
		/// When not zero, the token text ends with one extra char, which TokenFloat leaves out
		/// before converting.
		/// </summary>
		internal char floatMarker;
		internal string wideTokenText;
		/// <summary>
		/// Holds a single handler; ErrorStr calls it before deciding whether to throw.
		/// </summary>
		internal TParserErrorEvent errorHandler;
		#endregion // internal fields


		#region protected fields

		/// <summary>
		/// Set by Dispose so the stream is repositioned at most once.
		/// </summary>
		protected internal bool Disposed_;

		#endregion // protected fields

        #region public constructors
        #region constructor TParser

		public TParser(TStream Stream, [DefaultParameterValue(null)] TParserErrorEvent AOnError)
		{
			stream = Stream;
			this.buffer = new byte[4096];
			// The zero at index 0 acts as the end marker of an empty buffer, so the first scan
			// calls RefillBuffer.
			buffer[0] = 0;
			bufferLength = 0;
			bufferCapacity = 4096;
			tokenStart = 0;
			markerPos = 0;
			tokenPos = 0;
			sourceLine = 1;
			errorHandler = AOnError;
			// NextToken runs before the constructor returns, so the parser is already past its
			// first token step when callers get it.
			NextToken();
		}

		#endregion // constructor TParser
        #region static constructor

		static TParser()
		{
			// Forces the Classes unit's type initializer to run before TParser is used; LineStart
			// and HexToBin come from that unit.
			RuntimeHelpers.RunClassConstructor(typeof(global::Elrevia.Vcl.Units.Classes).TypeHandle);
		}

		#endregion // static constructor

        #endregion // public constructors
        #region internal methods
        #region procedure RefillBuffer

		/// <summary>
		/// Keeps unconsumed bytes and reads more behind them. Example: bufferLength 4096 and
		/// tokenStart 4000 add 4000 to discardedBytes, move 96 bytes to the front and ask the
		/// stream for up to 4000 more.
		/// </summary>
		internal void RefillBuffer()
		{
			discardedBytes += tokenStart;
			// The hidden byte must be restored before copying, or the marker's zero would be moved
			// into the data.
			buffer[markerPos] = savedByte;
			int count = bufferLength - tokenStart;
			if (count != 0)
				Array.Copy(buffer, tokenStart, buffer, 0, count);
			bufferLength = count;
			bufferLength += stream.Read(ref buffer, bufferLength, bufferCapacity - bufferLength);
			tokenStart = 0;
			markerPos = bufferLength;
			// A full buffer may end mid-line, so the marker is pulled back to a line start found
			// by LineStart. The partial last line then stays for the next refill. A result of 0
			// means one line fills the whole buffer, which is reported as an error.
			if (markerPos == bufferCapacity)
			{
				markerPos = global::Elrevia.Vcl.Units.Classes.LineStart(buffer, markerPos - 2);
				if (markerPos == 0)
					Error(Elrevia.Delphi.Units.System.LoadResString(typeof(global::Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEwAaQBuAGUAVABvAG8ATABvAG4AZwA=")));
			}
			savedByte = buffer[markerPos];
			// The zero marker stops every scan loop here, which is how SkipBlanks knows to refill.
			buffer[markerPos] = 0;
		}

		#endregion // procedure RefillBuffer
        #region procedure SkipBlanks

		/// <summary>
		/// Advances tokenStart past every byte up to 32, counting line feeds. At the zero marker it
		/// refills and rechecks the same position without advancing. A zero right after a refill
		/// means the stream is exhausted, and tokenStart is left on that zero.
		/// </summary>
		internal void SkipBlanks()
		{
			while (true)
			{
				switch (buffer[tokenStart])
				{
					case 0:
						{
							RefillBuffer();
							if (buffer[tokenStart] == 0)
								return;
							continue;
						}
					case 10:
						{
							sourceLine++;
							break;
						}
					default:
						{
							if (buffer[tokenStart] > 32)
								return;
							break;
						}
				}
				tokenStart++;
			}
		}

		#endregion // procedure SkipBlanks
		#region class reference

		#region nested ParserClass

		/// <summary>
		/// Class reference for TParser. Its static constructor creates Instance and runs TParser's
		/// type initializer, so factory calls through Instance find the parser type ready.
		/// </summary>
		[ComVisible(false)]
		[global::System.CLSCompliant(false)]
		public class ParserClass : ClassRef
		{
			public static ParserClass Instance;
			#region constructor

			public ParserClass()
			{
				FInstanceTypeHandle = typeof(TParser).TypeHandle;
			}

			#endregion // constructor
            #region static constructor

			static ParserClass()
			{
				Instance = new ParserClass();
				RuntimeHelpers.RunClassConstructor(typeof(TParser).TypeHandle);
			}

			#endregion // static constructor

			#region public methods

			/// <summary>
			/// Factory for a new TParser; the parser reads its first token during construction.
			/// </summary>
			public virtual object CreateParser(TStream Stream, [DefaultParameterValue(null)] TParserErrorEvent AOnError)
			{
				object RESULT = new TParser(Stream, AOnError);
				return RESULT;
			}

			#endregion // public methods

		}

		#endregion // nested ParserClass

		#endregion // class reference
		#region function GetLinePos

		/// <summary>
		/// Column of the current token inside the buffer. Example: LineStart returning 40 with
		/// tokenPos 47 gives 7.
		/// </summary>
		protected internal int GetLinePos()
		{
			int RESULT = tokenPos - global::Elrevia.Vcl.Units.Classes.LineStart(buffer, tokenPos);
			return RESULT;
		}

		#endregion // function GetLinePos


		#endregion // internal methods
        #region public methods
        #region procedure Dispose

		/// <summary>
		/// Seeks the stream back by the bytes buffered past the current token, leaving it at the
		/// token start. Example: bufferLength 1000 and tokenPos 200 give Seek(-800).
		/// </summary>
		public virtual void Dispose()
		{
			if (! Disposed_)
				{
					if (buffer != null && buffer.Length > 0)
						stream.Seek(tokenPos - bufferLength, TSeekOrigin.soCurrent);
					Disposed_ = true;
				}
		}

		#endregion // procedure Dispose
        #region procedure CheckToken

		/// <summary>
		/// If Token differs from T, reports the mismatch with a message chosen by T. Code 1 has its
		/// own message, codes 2 and 5 share one, and codes 3 and 4 share another. Any other code is
		/// formatted into a message with T itself. If the error handler marks the error handled,
		/// the method returns normally.
		/// </summary>
		public void CheckToken(char T)
		{
			if (Token != T)
				{
					switch (T)
					{
						case '\u0001':
							{
								Error(Elrevia.Delphi.Units.System.LoadResString(typeof(global::Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEkAZABlAG4AdABpAGYAaQBlAHIARQB4AHAAZQBjAHQAZQBkAA==")));
								break;
							}
						case '\u0002':
						case '\u0005':
							{
								Error(Elrevia.Delphi.Units.System.LoadResString(typeof(global::Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAFMAdAByAGkAbgBnAEUAeABwAGUAYwB0AGUAZAA=")));
								break;
							}
						case '\u0003':
						case '\u0004':
							{
								Error(Elrevia.Delphi.Units.System.LoadResString(typeof(global::Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAE4AdQBtAGIAZQByAEUAeABwAGUAYwB0AGUAZAA=")));
								break;
							}
						default:
							{
								string S = Elrevia.Delphi.Units.System.LoadResString(typeof(global::Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEMAaABhAHIARQB4AHAAZQBjAHQAZQBkAA=="));
								object[] ArgsPascalMM = {(object)T};
								ErrorFmt(S, ArgsPascalMM);
								break;
							}
					}
				}
		}

		#endregion // procedure CheckToken
        #region procedure CheckTokenSymbol

		/// <summary>
		/// Requires the current token to pass TokenSymbolIs for S, otherwise reports an error with
		/// S formatted into the message.
		/// </summary>
		public void CheckTokenSymbol([In] string S)
		{
			if (! TokenSymbolIs(S))
				{
					string Arg1PascalMM = S;
					string S1 = Elrevia.Delphi.Units.System.LoadResString(typeof(global::Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAFMAeQBtAGIAbwBsAEUAeABwAGUAYwB0AGUAZAA="));
					object[] ArgsPascalMM = { (object)Arg1PascalMM };
					ErrorFmt(S1, ArgsPascalMM);
				}
		}

		#endregion // procedure CheckTokenSymbol
        #region procedure Error

		public void Error([In] string Ident)
		{
			ErrorStr(Ident);
		}

		#endregion // procedure Error
        #region procedure ErrorFmt

		/// <summary>
		/// Formats Ident with Args through SysUtils.Format and passes the result to ErrorStr.
		/// </summary>
		public void ErrorFmt([In] string Ident, [In] params object[] Args)
		{
			ErrorStr(global::Elrevia.Vcl.Units.SysUtils.Format(Ident, Args));
		}

		#endregion // procedure ErrorFmt
        #region procedure ErrorStr

		/// <summary>
		/// Handled starts false, so without a handler, or with one that leaves it false, this
		/// throws an EParserError built from Message and sourceLine. Error, ErrorFmt and CheckToken
		/// all end here.
		/// </summary>
		public void ErrorStr([In] string Message)
		{
			bool Handled = false;
			if (errorHandler != null)
				errorHandler(this, Message, ref Handled);
			if (! Handled)
				{
					EParserError.ParserErrorCode A1 = EParserError.ParserErrorCode.ecParserErrorException;
					string S = Elrevia.Delphi.Units.System.LoadResString(typeof(global::Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAFAAYQByAHMAZQBFAHIAcgBvAHIA"));
					object[] ArgsPascalMM = { (object)Message, (object)sourceLine };
					throw EParserError.CreateFmt(A1, S, ArgsPascalMM);
				}
		}

		#endregion // procedure ErrorStr
        #region procedure HexToBinary

		/// <summary>
		/// Decodes hex digit pairs from the buffer into bytes written to Stream, until the byte at
		/// tokenStart is '}'. SkipBlanks between chunks lets the digits span line breaks and buffer
		/// refills.
		/// </summary>
		public void HexToBinary(TStream Stream)
		{
			byte[] bText = new byte[256];
			SkipBlanks();
			while (buffer[tokenStart] != '}')
			{
				int Count;
				// Each call converts at most IntPtr.Size bytes, so the buffer is never read far
				// past the zero marker. Count is the number of bytes produced.
				Count = global::Elrevia.Vcl.Units.Classes.HexToBin(buffer, tokenStart, bText, 0, IntPtr.Size);
				if (Count == 0)
				{
					Error(Elrevia.Delphi.Units.System.LoadResString(typeof(global::Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEkAbgB2AGEAbABpAGQAQgBpAG4AYQByAHkA")));
					// With no valid hex pair, an error is reported and the method returns without
					// calling NextToken.
					return;
				}
				Stream.Write(bText, Count);
				// Two hex digits per byte: a Count of 8 advances tokenStart by 16.
				tokenStart += Count << 1;
				SkipBlanks();
			}
			NextToken();
		}

		#endregion // procedure HexToBinary
        #region function SourcePos

		/// <summary>
		/// Offset of the current token from where the parser began reading. Example: 4000 bytes
		/// discarded and tokenPos 25 give 4025.
		/// </summary>
		public int SourcePos()
		{
			int RESULT = discardedBytes + tokenPos;
			return RESULT;
		}

		#endregion // function SourcePos
        #region function TokenComponentIdent

		/// <summary>
		/// Requires token code 1, then extends the token over any '.'-separated identifier parts
		/// that follow. Example: token "Form1" followed by ".Button1" returns "Form1.Button1".
		/// </summary>
		public string TokenComponentIdent()
		{
			string RESULT = "";
			CheckToken('\u0001');
			int P = tokenStart;
			while (buffer[P] == '.')
			{
				P++;
				byte C = buffer[P];
				// The byte after each dot must be a letter or underscore; digits are accepted only
				// from the second char on.
				if (!((C >= 65 && C <= 90) || (C == 95) || (C >= 97 && C <= 122)))
				Error(Elrevia.Delphi.Units.System.LoadResString(typeof(global::Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEkAZABlAG4AdABpAGYAaQBlAHIARQB4AHAAZQBjAHQAZQBkAA==")));
				// The loop first steps past the char just checked, then consumes letters, digits
				// and underscores.
				do
				{
					P++;
					C = buffer[P];
				} while ((C >= 48 && C <= 57) || (C >= 65 && C <= 90) || (C == 95) || (C >= 97 && C <= 122));
			}
			// Moving tokenStart makes the current token cover the whole dotted name, and
			// TokenString reads it from there.
			tokenStart = P;
			RESULT = TokenString();
			return RESULT;
		}

		#endregion // function TokenComponentIdent
        #region function TokenFloat

		/// <summary>
		/// Leaves any float marker out of the converted text. Example: text "12.5X" with a marker
		/// set converts "12.5", then tokenStart is restored.
		/// </summary>
		[return: Extended]
		public double TokenFloat()
		{
			double result;
			if (floatMarker != '\0')
				tokenStart--;
			result = global::Elrevia.Vcl.Units.SysUtils.StrToFloat(TokenString());
			if (floatMarker != '\0')
				tokenStart++;
			return result;
		}

		#endregion // function TokenFloat
        #region function TokenInt

		/// <summary>
		/// Converts the token text with StrToInt64; any conversion error comes from that call.
		/// </summary>
		public long TokenInt()
		{
			long RESULT = global::Elrevia.Vcl.Units.SysUtils.StrToInt64(TokenString());
			return RESULT;
		}

		#endregion // function TokenInt
        #region function TokenString

		public string TokenString()
		{
			string RESULT = "";
			int Len;
			if (currentToken == '\u0002')
				Len = tokenEnd - tokenPos;
			else
				Len = tokenStart - tokenPos;
			RESULT = Elrevia.Delphi.Units.System.AnsiEncoding.GetString(buffer, tokenPos, Len);
			return RESULT;
		}

		#endregion // function TokenString
		#region function TokenWideString

		public string TokenWideString()
		{
			string result;
			if (currentToken == '\u0002')
				result = TokenString();
			else
				result = wideTokenText;
			return result;
		}

		#endregion // function TokenWideString
		#region function TokenSymbolIs

		/// <summary>
		/// True only for token code 1 whose text matches S, ignoring case and using invariant
		/// locale rules.
		/// </summary>
		public bool TokenSymbolIs([In] string S)
		{
			bool result = (Token == '\u0001') && global::Elrevia.Vcl.Units.SysUtils.SameText(S, TokenString(), TLocaleOptions.loInvariantLocale);
			return result;
		}

		#endregion // function TokenSymbolIs

		#endregion // public methods


		#region public properties

		[Browsable(false)]
		public char FloatType { get { return floatMarker; } }

		[Browsable(false)]
		public int SourceLine { get { return sourceLine; } }

		/// <summary>
		/// Recomputed from the buffer on each read.
		/// </summary>
		[Browsable(false)]
		public int LinePos { get { return GetLinePos(); } }

		[Browsable(false)]
		public char Token { get { return currentToken; } }

		[MethodImpl(MethodImplOptions.Synchronized)]
		public TParserErrorEvent get_OnError() { return errorHandler; }
		[MethodImpl(MethodImplOptions.Synchronized)]
		public void set_OnError(TParserErrorEvent Value) { errorHandler = Value; }

		#endregion // public properties

		#region public events

		/// <summary>
		/// Holds one handler only: adding replaces the current handler, and removing clears it only
		/// if it is the handler given.
		/// </summary>
		[Browsable(false)]
		public event TParserErrorEvent OnError { 
            [MethodImpl(MethodImplOptions.Synchronized)]
            add { this.set_OnError(value); }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove { if (this.get_OnError() == value) this.set_OnError(null); }
        }

		#endregion // public events

		#region TObject

		/// <summary>
		/// The TObject members below forward to TObjectHelper, with the class-level ones taking a
		/// ParserClass reference as Self.
		/// </summary>
		public void Free()
		{
			TObjectHelper.Free(this);
		}

		[return: TAliasType(typeof(ClassRef))]
		public ClassRef ClassType()
		{
			return TObjectHelper.ClassType(this);
		}

		[TMethodAttribute(4u)]
		public static string ClassName(ParserClass Self)
		{
			return TObjectHelper.ClassName(Self);
		}

		[TMethodAttribute(4u)]
		public static bool ClassNameIs(ParserClass Self, [In] string Name)
		{
			return TObjectHelper.ClassNameIs(Self, Name);
		}

		[TMethodAttribute(4u)]
		[return: TAliasType(typeof(ClassRef))]
		public static ClassRef ClassParent(ParserClass Self)
		{
			return TObjectHelper.ClassParent(Self);
		}

		[TMethodAttribute(4u)]
		public static Type ClassInfo(ParserClass Self)
		{
			return TObjectHelper.ClassInfo(Self);
		}

		[TMethodAttribute(4u)]
		public static bool InheritsFrom(ParserClass Self, ClassRef AClass)
		{
			return TObjectHelper.InheritsFrom(Self, AClass);
		}

		[TMethodAttribute(4u)]
		public static MemberInfo MethodAddress(ParserClass Self, [In] string AName)
		{
			return TObjectHelper.MethodAddress(Self, AName);
		}

		[TMethodAttribute(4u)]
		public static string MethodName(ParserClass Self, MemberInfo ACode)
		{
			return TObjectHelper.MethodName(Self, ACode);
		}

		public object FieldAddress([In] string AName)
		{
			return TObjectHelper.FieldAddress(this, AName);
		}

		public void Dispatch(ref object Message)
		{
			TObjectHelper.Dispatch(this, ref Message);
		}

		#endregion // TObject


	}

	#endregion // TParser

	#region ********** TPen **********

	/// <summary>
	/// Pen whose color, style and width live in shared TPenData, replaced copy-on-write through
	/// ApplyData. Mode is kept on the pen itself.
	/// </summary>
	[TUnitName("Elrevia.Vcl.Graphics")]
	public class TPen : TGraphicsObject, IDisposable
	{
		#region internal fields

		/// <summary>
		/// Per-pen setting outside the shared data, so changing it needs no clone.
		/// </summary>
		internal TPenMode penMode;
		#endregion // internal fields


		#region protected fields

		protected internal bool Disposed_;

		#endregion // protected fields

        #region public constructors
        #region constructor TPen

		public TPen()
		{
			// Starts by sharing the default pen data rather than owning a private copy.
			this.FData = Elrevia.Vcl.Units.Graphics.GraphicsSupport.ShareData(Elrevia.Vcl.Units.Graphics.DefaultPen());
			this.penMode = TPenMode.pmCopy;
		}

		#endregion // constructor TPen
        #region static constructor

		static TPen()
		{
			RuntimeHelpers.RunClassConstructor(typeof(global::Elrevia.Vcl.Units.Graphics).TypeHandle);
		}

		#endregion // static constructor

        #endregion // public constructors
        #region internal methods
        #region function CloneData

		/// <summary>
		/// Private copy of the shared data for a setter to modify.
		/// </summary>
		internal TPenData CloneData()
		{
			TPenData RESULT = ((TPenData)this.FData).Clone();
			return RESULT;
		}

		#endregion // function CloneData
        #region procedure ApplyData

		/// <summary>
		/// Replaces the shared data while holding this pen's lock.
		/// </summary>
		internal void ApplyData(TPenData NewData)
		{
			Lock();
			try {
				Elrevia.Vcl.Units.Graphics.GraphicsSupport.SetData(this, NewData);
			} finally {
				Unlock();
			}
		}

		#endregion // procedure ApplyData

		#endregion // internal methods
        #region protected methods
        #region function GetColor

		protected internal TColor GetColor()
		{
			TColor RESULT = ((TPenData)FData).Color;
			return RESULT;
		}

		#endregion // function GetColor
        #region procedure SetColor

		/// <summary>
		/// Changes the color copy-on-write: clone, modify, apply. Equal values do nothing.
		/// </summary>
		protected internal void SetColor(TColor Value)
		{
			if (Value != Color)
				{
					TPenData NewData = this.CloneData();
					NewData.Color = Value;
					ApplyData(NewData);
					// Frees the clone if nothing holds a reference to it after ApplyData.
					if (NewData.RefCount == 0)
						NewData.Free();
				}
		}

		#endregion // procedure SetColor
        #region function GetHandle

		/// <summary>
		/// Creates the native pen on first request, checking PenHandle again under the global lock
		/// so concurrent callers create it only once.
		/// </summary>
		[return: THandle]
		protected internal IntPtr GetHandle()
		{
			TPenData Data;
			IntPtr RESULT;
			Data = (TPenData)FData;
			if (Data.PenHandle == IntPtr.Zero)
				{
					Elrevia.Vcl.Units.Graphics.GraphicsSupport.EnterLock();
					try {
						if (Data.PenHandle == IntPtr.Zero)
						{
							tagLOGPEN PenData = default(tagLOGPEN);
							// Maps the style enum through a lookup table to the native style
							// value.
							PenData.lopnStyle = PenStyleTables.IndexTable.Indices[(int)Data.Style];
							PenData.lopnWidth.X = Data.Width;
							// ColorToRGB resolves the TColor to a plain RGB value before it goes
							// into the native pen description.
							PenData.lopnColor = (uint)Elrevia.Vcl.Units.Graphics.ColorToRGB(Data.Color);
							Data.PenHandle = GraphicsNative.Api.CreatePenIndirect(ref PenData);
						}
					} finally { Elrevia.Vcl.Units.Graphics.GraphicsSupport.LeaveLock(); }
				}
			RESULT = Data.Handle;
			return RESULT;
		}

		#endregion // function GetHandle
        #region procedure SetHandle

		/// <summary>
		/// Takes on the data built from an existing native pen handle, unless it is the same handle
		/// already in use.
		/// </summary>
		protected internal void SetHandle([THandle] IntPtr Value)
		{
			if (Value != Handle)
				ApplyData(Elrevia.Vcl.Units.Graphics.PenFromHandle(Value));
		}

		#endregion // procedure SetHandle
        #region procedure SetMode

		/// <summary>
		/// Calls Changed only when the mode really changes.
		/// </summary>
		protected internal void SetMode(TPenMode Value)
		{
			if (penMode != Value)
				{
					penMode = Value;
					Changed();
				}
		}

		#endregion // procedure SetMode
        #region function GetStyle

		protected internal TPenStyle GetStyle()
		{
			TPenStyle RESULT = ((TPenData)FData).Style;
			return RESULT;
		}

		#endregion // function GetStyle
        #region procedure SetStyle

		protected internal void SetStyle(TPenStyle Value)
		{
			if (Value != Style)
				{
					TPenData NewData = this.CloneData();
					NewData.Style = Value;
					ApplyData(NewData);
					if (NewData.RefCount == 0)
						NewData.Free();
				}
		}

		#endregion // procedure SetStyle
        #region function GetWidth

		protected internal int GetWidth()
		{
			int RESULT = ((TPenData)FData).Width;
			return RESULT;
		}

		#endregion // function GetWidth
        #region procedure SetWidth

		/// <summary>
		/// Negative widths are ignored silently, as are values equal to the current width.
		/// </summary>
		protected internal void SetWidth(int Value)
		{
			if ((Value >= 0) && (Value != Width))
				{
					TPenData NewData = this.CloneData();
					NewData.Width = Value;
					ApplyData(NewData);
					if (NewData.RefCount == 0)
						NewData.Free();
				}
		}

		#endregion // procedure SetWidth

		#endregion // protected methods
        #region public methods
        #region procedure Dispose

		/// <summary>
		/// Only sets the flag.
		/// </summary>
		public virtual void Dispose()
		{
			if (! Disposed_)
					Disposed_ = true;
		}

		#endregion // procedure Dispose
        #region procedure Assign

		/// <summary>
		/// Locks this pen, then the source, before sharing the source's data. Non-pen sources go to
		/// the base Assign.
		/// </summary>
		public override void Assign(MarshalByRefObject Source)
		{
			if (Source is TPen)
				{
					TPen P = (TPen)Source;
					Lock();
					try {
						P.Lock();
						try {
							// Shares the source's data object instead of cloning it; mode is
							// copied separately because it is not part of that data.
							ApplyData((TPenData)P.FData);
							SetMode(P.penMode);
						} finally { P.Unlock(); }
					} finally { Unlock(); }
				}
			else
				base.Assign(Source);
		}

		#endregion // procedure Assign

		#endregion // public methods
        #region public properties

		[THandle]
		[Browsable(false)]
		public IntPtr Handle { [return: THandle] get { return GetHandle(); } [param: THandle] set { SetHandle(value); } }

		[DefaultValue(0)]
		[Browsable(true)]
		public TColor Color { get { return GetColor(); } set { SetColor(value); } }

		/// <summary>
		/// Matches the pmCopy mode set in the constructor; the other defaults come from DefaultPen.
		/// </summary>
		[DefaultValue((short)TPenMode.pmCopy)]
		[Browsable(true)]
		public TPenMode Mode { get { return penMode; } set { SetMode(value); } }

		[Browsable(true)]
		[DefaultValue((short)TPenStyle.psSolid)]
		public TPenStyle Style { get { return GetStyle(); } set { SetStyle(value); } }

		[Browsable(true)]
		[DefaultValue(1)]
		public int Width { get { return GetWidth(); } set { SetWidth(value); } }

		#endregion // public properties

		#region TObject

		#region nested PenClass

		/// <summary>
		/// Class reference for TPen with TGraphicsObject's class reference as parent. Its static
		/// constructor creates Instance and runs TPen's type initializer.
		/// </summary>
		[ComVisible(false)]
		[global::System.CLSCompliant(false)]
		public class PenClass : TGraphicsObject.GraphicsObjectClass
		{
			public static PenClass Instance;
			#region constructor

			public PenClass()
			{
				FInstanceTypeHandle = typeof(TPen).TypeHandle;
				FClassParent = TGraphicsObject.GraphicsObjectClass.Instance;
			}

			#endregion // constructor
            #region static constructor

			static PenClass()
			{
				Instance = new PenClass();
				RuntimeHelpers.RunClassConstructor(typeof(TPen).TypeHandle);
			}

			#endregion // static constructor

			#region public methods

			/// <summary>
			/// Factory for a new TPen that starts on the shared default pen data.
			/// </summary>
			public virtual object CreatePen()
			{
				object RESULT = new TPen();
				return RESULT;
			}

			#endregion // public methods

		}

		#endregion // nested PenClass

		#endregion // TObject


	}

	#endregion // TPen



}
