/*
 * Parses a line-style definition for markers and stores its dash pattern as a list of integers,
 * while the symbol itself measures 1x1 and draws nothing. The constructor scans the definition in
 * two passes. The first splits it into the text before a bracketed part, the bracketed part and
 * the text after it. The second walks the bracketed part and hands each finished run of digits to
 * add_pattern, which appends the parsed value to dashPattern and drops it again when it is zero or
 * fails to parse. The nested factory builds instances from definition strings.
 */
using System;
using System.Collections.Generic;

using System.Drawing;
using System.Runtime.CompilerServices;

using LorlaRel.NDK.Units;
using LorlaRel.NDK;

using Elrevia.Delphi;
using Elrevia.Vcl;
using System.Runtime.InteropServices;

namespace LorlaRel.NDK
{
	/// <summary>
	///   TGIS_SymbolLine class is a TGIS_Symbol helper class for prepareing lines for
	///   drawing markers.
	/// </summary>
	[TUnitName("LorlaRel.NDK.GisSymbol")]
	public class TGIS_SymbolLine : TGIS_SymbolAbstract ,IDisposable {

		static TGIS_SymbolLine()
		{ RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisSymbol).TypeHandle); }

		/// <summary>
		///   List of valid integer pens.
		/// </summary>
		internal int[]        dashPattern     ;
  
		/// <summary>
		///   True if object was disposed.
		/// </summary>
		 protected internal bool Disposed_;

		/// <param name="_name">
		///   definition string
		/// </param>
		public TGIS_SymbolLine( [In] string _name
			)
		  : base( _name )
		{
			char     ch        ;
			int      i, j      ;
			int      state     ;
			string   styleStr  ;
			string   patternStr;
			string   sizeStr   ;

			styleStr = "";
			patternStr = "";
			sizeStr = "";
			state = 0;
			// The first pass uses 1-based indexing, and each character is narrowed to a byte, so
			// only its low eight bits count.
			i = 1;
			j = ( _name == null ) ? 0 : _name.Length;
			for ( ;i <= j ; ++i ) 	{
			   ch = (char)(byte)( _name[i - 1]) ;
			   // State 0 collects text before '[', state 1 text inside the brackets and state 2
			   // everything after ']'. Spaces are dropped in all three, and any later bracket is
			   // kept as text of the current part.
			   switch (state) {
				 case 0 :
		   {
					if (ch == '[') {
					 state = 1;
					}
					else {
					 if (ch == ' ') {
					  break;
					 }
					styleStr +=  ch ;
					}
					break;
		   }
				case 1:
		   {
					if (ch == ']') {
					 state = 2;
					}
					else {
					 if (ch == ' '){
					  break;
					 }
					patternStr += ch ;
					}
					break;
		   }
				case 2:
		   {
					if (ch != ' '){
					 sizeStr += ch ;
					}
					break;
		   }
			}}
			state = 0;
			string char_ = "";
			// In the second pass, state 0 skips ahead to the first digit and state 1 gathers
			// digits until a W or T closes the run.
			dashPattern = new int[0];
	   for (int _temp_i = 1; _temp_i <= patternStr.Length;
		   _temp_i++){
		 ch = (char)(byte)( patternStr[_temp_i - 1]);
		 switch (state) {
		   case 0: {
			if (! ( ch >= '0' && ch <= '9')) {
			continue;
			}
			else {
			char_ = ch.ToString() ;
			state = 1;
			}
			break;
		   }
		   case 1: {
			// Other characters in state 1 are skipped without ending the run, so "1x2W" yields the
			// run 12. Digits still open at the end of the pattern are dropped.
			if ( ch >= '0' && ch <= '9'){
			char_ += ch ;
			}
			else{
			// W and T runs reach add_pattern with different decoded one-character prefixes. For
			// example, "[5W3T]" calls it first with the W prefix plus "5", then with the T prefix
			// plus "3".
			if (ch == 'W' ||
			 ch == 'w') {
			 add_pattern( this, string.Concat( TextHelpers.DecodeBase64Unicode("LQA="),
				 char_)) ;
			 char_ =  "" ;
			 state = 0;
			}
			else if (ch == 'T' ||
			 ch == 't') {
			 add_pattern( this, string.Concat( TextHelpers.DecodeBase64Unicode("KwA="),
				 char_)) ;
			 char_ =  "" ;
			 state = 0;
			}
			}
			break;
		   }
		 }
		}
		}

		/// <summary>
		///   Retrive a symbol size.
		/// </summary>
		/// <returns>
		///   Size in pixels.
		/// </returns>
		 protected internal override int getSize()
		{
			int Result;

			// Rounds sizeInPixels to the nearest integer.
			Result = (int)( Math.Round( sizeInPixels ));
			return Result;
		}

		/// <inheritdoc/>
		/// <remarks>
		///   Should be implemented by all descendants with custom size.
		/// </remarks>
		 protected internal override int getRealWidth()
		{
			int Result;

			// A constant extent of 1, matching a symbol whose Draw paints nothing.
			Result =  1;
			return Result;
		}

		/// <inheritdoc/>
		/// <remarks>
		///   Should be implemented by all descendants with custom size.
		/// </remarks>
		 protected internal override int getRealHeight()
		{
			int Result;

			Result =  1;
			return Result;
		}

		/// <inheritdoc/>
		public virtual void Dispose()
		{
			// No resources are held, so disposing only records the flag.
			if ( !Disposed_) {
			  Disposed_ = true;
			}
		}

		/// <inheritdoc/>
		public override void Draw(
		  [In] int _x,
		  [In] int _y
		)
		{
		}

		private static void add_pattern(
			[In] TGIS_SymbolLine _this,
			[In] string _char
		)
		{
			TGIS_SymbolLine _gsl_this = _this;
			// Empty input is ignored; otherwise the array grows by one slot for the new value.
			if (!string.IsNullOrEmpty( _char)) {
			 Array.Resize( ref _gsl_this.dashPattern,
				( _gsl_this.dashPattern == null ? 0 : _gsl_this.dashPattern.Length) + 1) ;
			 try {
			  // A failed integer parse stores 0 instead of throwing.
			  _gsl_this.dashPattern[
			   _gsl_this.dashPattern.Length - 1] =
			   Elrevia.Vcl.Units.SysUtils.StrToInt( _char);
			  }
			  catch (Exception)
			  {
			   _gsl_this.dashPattern[
				_gsl_this.dashPattern.Length - 1] = 0;
			 }
			 // A zero, whether parsed or stored after a failure, is removed by shrinking the array
			 // back, so a run of "0" adds nothing.
			 if ( _gsl_this.dashPattern[
			  _gsl_this.dashPattern.Length - 1] == 0)
			  Array.Resize( ref _gsl_this.dashPattern,
				_gsl_this.dashPattern.Length - 1) ;
			}
		}
	#region ancestors structure

		#region ancestor TGIS_SymbolAbstract.SymbolLineFactory

		/// <summary>
		///   Class TGIS_SymbolLine.SymbolLineFactory
		/// </summary>
		[ComVisible(false), CLSCompliant(false)]
		public class SymbolLineFactory : TGIS_SymbolAbstract.SymbolClassRef
		{
			/// <summary>
			///   Singleton
			/// </summary>
			public static TGIS_SymbolLine.SymbolLineFactory Instance;
			/// <summary>
			/// Creating the singleton and then running TGIS_SymbolLine's static constructor also
			/// chains into the unit setup.
			/// </summary>
			static SymbolLineFactory()
			{
				Instance = new TGIS_SymbolLine.SymbolLineFactory();
				RuntimeHelpers.RunClassConstructor(typeof(TGIS_SymbolLine).TypeHandle);
			}

			public SymbolLineFactory()
				: base()
			{
				// Records which type this reference builds and links it under the abstract symbol
				// reference as its parent.
				FInstanceTypeHandle = typeof(TGIS_SymbolLine).TypeHandle;
				FClassParent = TGIS_SymbolAbstract.SymbolClassRef.Instance;
			}
			public virtual object CreateObject(
				[In] string _name
			  )
			{
				// Each call parses the definition into a new line symbol without caching.
				object Result = new TGIS_SymbolLine(_name);
				return Result;
			}
		}
		#endregion ancestor TGIS_SymbolAbstract.SymbolLineFactory


	#endregion ancestors structure
	}
}
