/*
 * Turns a colon-separated font definition into a System.Drawing font plus one character, and draws
 * that character as a point marker on the inherited canvas. The constructor fixes the face,
 * character and style at a starting size of 8. GetPixelSize later maps the symbol's pixel size to
 * points, and getRealWidth, getRealHeight and prepareRotate each rebuild drawFont at that size and
 * assign it to the canvas before they measure or set the orientation. Draw paints an optional
 * outline in color2 under the character in color1, centred on the point. The nested factory
 * creates instances from definition strings.
 */
using System;
using System.Text;
using System.Drawing;
using System.Drawing.Imaging;
using System.ComponentModel;
using System.Runtime.CompilerServices;

using LorlaRel.NDK.Units;
using LorlaRel.NDK;

using Elrevia.Delphi;
using Elrevia.Vcl;
using System.Runtime.InteropServices;

namespace LorlaRel.NDK
{
	/// <summary>
	///   TGIS_SymbolFont class is a TGIS_Symbol helper class for prepareing fonts for
	///   drawing markers.
	/// </summary>
	[TUnitName("LorlaRel.NDK.GisSymbol")]
	public class TGIS_SymbolFont : TGIS_SymbolAbstract ,IDisposable {

		/// <summary>
		/// Running the unit's class constructor first makes its static setup happen before any
		/// symbol of this type is built.
		/// </summary>
		static TGIS_SymbolFont()
		{ RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisSymbol).TypeHandle); }

		/// <summary>
		///   Actual style provider.
		/// </summary>
		internal Font         drawFont        ;

		/// <summary>
		///   Color of font style.
		/// </summary>
		internal Color        textColor       ;

		/// <summary>
		///   Char to be represented.
		/// </summary>
		internal char         symbolCharacter ;
  
		/// <summary>
		///   True if object was disposed.
		/// </summary>
		 protected internal bool Disposed_;

		/// <param name="_name">
		///   definition string
		/// </param>
		public TGIS_SymbolFont( [In] string _name
			)
		  : base( _name )
		{
			TGIS_Tokenizer tok         = default( TGIS_Tokenizer );
			int            i           ;
			int            j           ;
			string         s           = default( string );
			string         orig_str    ;
			string         font        = null;

			// A null or empty definition falls back to a built-in default definition string.
			if ( string.IsNullOrEmpty( _name) )
			 orig_str = "LorlaRel_Dev4;Comic Sans MS:61;Normal;#FF000000" ;
			else
			 orig_str = _name ;
			tok = new TGIS_Tokenizer() ;
			try
			 { 
			  // Splits on colons: token 0 is the face name, token 1 the character and tokens 2
			  // onward the style text.
			  tok.Execute( orig_str, new char[] { ':' }, true) ;
			  if ( tok.Result.Count >= 1)
				 {
				  font = tok.Result.get_Strings( 0) ;
				 }
			  if ( tok.Result.Count >= 2)
				 {
				  s = tok.Result.get_Strings( 1) ;
				  // A one-character token is taken literally. A longer token such as "65" is read
				  // as an ANSI code, and a failed integer parse is swallowed, leaving
				  // symbolCharacter unchanged.
				  if ( ( s == null ? 0 : s.Length ) == 1)
				   {
					symbolCharacter = tok.Result.get_Strings( 1)[0] ;
				   }
				  else
				   {
					try
					 {
					  symbolCharacter = CharFromAnsiCode( Elrevia.Vcl.Units.SysUtils.StrToInt( tok.Result.get_Strings( 1)))  ;
					 }
					catch (Exception)
					{ }
				   }
				 } 
			  // Style tokens are rejoined with a decoded separator between them but not after the
			  // last, so tokens A, B, C become A, separator, B, separator, C.
			  s =  "" ;
			  j = 2 ;
			  i = tok.Result.Count - 1 ;
			  for ( ;j <= i ; ++j ) 	{
				s +=  tok.Result.get_Strings( j) ;
				if ( j < tok.Result.Count - 1)
				 s +=  TextHelpers.DecodeBase64Unicode("OgA=") ;
				}
			 }
			finally
			 {
			  // Freed in finally so that an exception thrown while parsing does not leave the
			  // tokenizer allocated.
			  tok.Free() ;
			 } 
			// Regular is the fallback style handed to ParamFontStyle, and size 8 lasts only until
			// a measuring or rotating call rebuilds the font at GetPixelSize.
			drawFont = new Font(font,
			  8f, GisParams.ParamFontStyle( s, System.Drawing.FontStyle.Regular))  ;
		}

		/// <summary>
		///   After making sure the ligth symbol is to be drawn, this calculates
		///   the final size.
		/// </summary>
		/// <returns>
		///   Size in pixels.
		/// </returns>
		internal int GetPixelSize()
		{
			int p;
			int Result;

			// A zero size short-circuits to 0, which the measuring methods pass on as a zero
			// extent.
			if ( sizeInPixels == 0) 
			 {
				Result = 0;
				return Result;
			 }
			else
			 {
				// Pixels become twips through the viewer, then points at 1440 twips and 72 points
				// per inch. For example, 300 twips gives 300*72/1440 = 15. Multiplying before
				// dividing means integer division truncates only once.
				p = ( viewer as TGIS_Viewer).PixelsToTwips( (int)(
				  sizeInPixels )) * 72 / 1440 ;
				// A nonzero size is floored at 2, so it never yields a 0 or 1 point font.
				Result = Math.Max( 2, p );
				return Result;
			 }
		}

		/// <inheritdoc/>
		/// <remarks>
		///   Should be implemented by all descendants with custom size.
		/// </remarks>
		protected internal override int getRealWidth()
		{
			int size = GetPixelSize();
			int Result;

			// With a canvas and a nonzero size, the font is rebuilt at the point size, keeping
			// face, style, unit and charset, and is assigned to the canvas so TextWidth measures
			// at the current size.
			if ( canvas != null && size != 0) 
			 {
				drawFont = new Font( drawFont.Name,
				 (float)( (double)( size )), drawFont.Style, drawFont.Unit, drawFont.GdiCharSet, drawFont.GdiVerticalFont) ;
				canvas.Font.Assign(  drawFont ) ;
			 }
			// Returns 0 for a zero size, the measured width of the single character when a canvas
			// exists, and 1 when there is none.
			if ( size == 0) Result = 0;
			else if ( canvas != null ) Result = canvas.TextWidth( System.Convert.ToString(symbolCharacter)) ;
			else Result = 1;
			return Result;
		}

		/// <inheritdoc/>
		/// <remarks>
		///   Should be implemented by all descendants with custom size.
		/// </remarks>
		protected internal override int getRealHeight()
		{
			int size = GetPixelSize();
			int Result;

			// The same rebuild as in getRealWidth, so whichever method runs first leaves the
			// canvas font at the current size.
			if ( canvas != null && size != 0) 
			 {
				drawFont = new Font( drawFont.Name,
				 (float)( (double)( size )), drawFont.Style, drawFont.Unit, drawFont.GdiCharSet, drawFont.GdiVerticalFont) ;
				canvas.Font.Assign(  drawFont ) ;
			 }
			if ( size == 0) Result = 0;
			else if ( canvas != null ) Result = canvas.TextHeight( System.Convert.ToString(symbolCharacter)) ;
			else Result = 1;
			return Result;
		}

		/// <inheritdoc/>
		protected internal override void prepareRotate(
			[In] double _angle
		  	)
		{
			int    size    ;
			double a       ;

			base.prepareRotate(_angle) ;
			// The symbol angle and the view rotation are summed and negated. One full turn is
			// added when the result is negative, so results between -2π and 0 land in 0..2π.
			a = -(_angle + viewRotation ) ;
			if ( a < 0) {
				    a = 2 * Math.PI + a;
				   }
			size = GetPixelSize() ;
			if ( canvas != null && size != 0)
			 {
				drawFont = new Font( drawFont.Name,
				 (float)( (double)( size )), drawFont.Style, drawFont.Unit, drawFont.GdiCharSet, drawFont.GdiVerticalFont) ;
				canvas.Font.Assign(  drawFont ) ;
			 }
			// Orientation is in tenths of a degree. For example, _angle π/2 with no view rotation
			// gives a = 3π/2, which is 270°, stored as 2700.
			canvas.Font.Orientation = (int)( Math.Round( a *
			  ( 180d / Math.PI ) * 10))  ; 
		}

		/// <inheritdoc/>
		public virtual void Dispose()
		{
			object __object;

			// FreeObject takes a ref object, so drawFont goes through a temporary and is read back
			// afterwards.
			if (!Disposed_) {
			  __object = drawFont;
			  GisDefs.FreeObject( ref __object);
			  drawFont = __object as Font;
			  Disposed_ = true;
			}
		}

		/// <inheritdoc/>
		public override void Draw(
		  [In] int _x,
		  [In] int _y
		)
		{
			// Nothing is drawn for sizes below one pixel.
			if (! ( sizeInPixels < 1)) {
			  // A clear brush draws each glyph without a filled background, so the outline passes
			  // and the final character do not cover one another with boxes.
			  canvas.Brush.Style =
				TGIS_BrushStyle.gisBsClear;

			  int   k, l         ;
			  int   w, h         ;
			  int   b            ; 
			  int   r            ;

			  TGIS_GDI gdi = default( TGIS_GDI );
			  int    ppi         ; 

			  // The previous alignment returned here is restored at the end, so the canvas leaves
			  // Draw as it entered.
			  r = canvas.SetTextAlign( 8)   ;

			  // center on dot
			  w = (int)( _x + (long)Math.Round( -Width / 2 * cosAngle -
				Height / 2 * sinAngle ) + offset.X) ;
			  h = (int)( _y + (long)Math.Round( -Width / 2 * sinAngle +
				Height / 2 * cosAngle ) + offset.Y) ;
			  // An outline is drawn only when the two colours differ.
			  if ( color1 != color2) {
				if( (viewer as TGIS_Viewer).Device == TGIS_Device.gisDeviceDC) {
				  // On a DC device, outline thickness follows display density: 96 ppi gives 1 and
				  // 192 gives 2. Other devices always use 1.
				  ppi = canvas.Font.PixelsPerInch /
					96;
				} else {
				  ppi = 1;
				}

				canvas.Font.Color = GisDefs.ConvertColor(
					color2);
				canvas.Pen.Color = GisDefs.ConvertColor(
					color2);

				k = 1;
				l = ppi;
				b = k;
				// Draws rings at distances 1 to ppi: l becomes ppi+1 and b counts up until it
				// reaches l, and a ppi of 0 draws no ring. Each ring has four axis offsets, plus
				// four diagonal ones on a DC device.
				if( l >= b)
				{ l++;
				do {
				  gdi = canvas;
				  gdi.TextOut( w - b, h, System.Convert.ToString(symbolCharacter)) ;
				  gdi.TextOut( w + b, h, System.Convert.ToString(symbolCharacter)) ;
				  gdi.TextOut( w, h - b, System.Convert.ToString(symbolCharacter)) ;
				  gdi.TextOut( w, h + b, System.Convert.ToString(symbolCharacter)) ;
				  if( (viewer as TGIS_Viewer).Device == TGIS_Device.gisDeviceDC) {
					gdi.TextOut( w - b, h - b, System.Convert.ToString(symbolCharacter)) ;
					gdi.TextOut( w + b, h + b, System.Convert.ToString(symbolCharacter)) ;
					gdi.TextOut( w - b, h + b, System.Convert.ToString(symbolCharacter)) ;
					gdi.TextOut( w + b, h - b, System.Convert.ToString(symbolCharacter)) ;
				  }
				  ++b;
				} while (b!= l); }
			  }

			  // The character itself is painted last, in color1, over the outline.
			  canvas.Font.Color = GisDefs.ConvertColor(
				  color1);
			  canvas.TextOut( w, h,
				  System.Convert.ToString(symbolCharacter)) ;

			  canvas.SetTextAlign( r) ;
			}
		}

		/// <summary>
		///   Set a new symbol charset.
		/// </summary>
		/// <param name="_charset">
		///   to be assigned
		/// </param>
		public void AssignCharset(
			[In] byte _charset
		  )
		{
			// An equal charset keeps the current font. A different one builds a new font that
			// copies all other settings, because Font properties are read-only.
			if ( drawFont.GdiCharSet != _charset)
			 drawFont = new Font( drawFont.Name, drawFont.Size,
			  drawFont.Style,  drawFont.Unit, _charset, drawFont.GdiVerticalFont);
		}

		/// <summary>
		///   Return a parsed font.
		/// </summary>
		[Browsable(false)]
		public Font Font
		{
			get
			{
				return drawFont;
			}
		}

		/// <summary>
		///   Return a font color.
		/// </summary>
		[Browsable(false)]
		public Color FontColor
		{
			get
			{
				return textColor;
			}
		}

		/// <summary>
		///   Return a font char.
		/// </summary>
		[Browsable(false)]
		public char Char
		{
			get
			{
				return symbolCharacter;
			}
		}

		/// <summary>
		///   Convert an ANSI character code into a character.
		/// </summary>
		/// <param name="_code">
		///   character code
		/// </param>
		/// <returns>
		///   Converted character.
		/// </returns>
		private static char CharFromAnsiCode(
			int _code
		  )
		{
			// The code is cast to a byte, keeping only its low eight bits (321 becomes 65). It is
			// then converted from Encoding.Default to UTF-8 and decoded, and only the first
			// resulting character is returned.
			byte[] src   = new byte[] { (byte)_code } ;
			byte[] dst   = Encoding.Convert( Encoding.Default, Encoding.UTF8, src ) ;
			char[] chars = Encoding.UTF8.GetChars( dst ) ;
			return chars[0] ;
		}
	#region ancestors structure

		#region ancestor TGIS_SymbolAbstract.SymbolFontFactory

		/// <summary>
		///   Class TGIS_SymbolFont.SymbolFontFactory
		/// </summary>
		[ComVisible(false), CLSCompliant(false)]
		public class SymbolFontFactory : TGIS_SymbolAbstract.SymbolClassRef
		{
			/// <summary>
			///   Singleton
			/// </summary>
			public static TGIS_SymbolFont.SymbolFontFactory Instance55;
			/// <summary>
			/// Creating the singleton and then running TGIS_SymbolFont's static constructor also
			/// chains into the unit setup.
			/// </summary>
			static SymbolFontFactory()
			{
				Instance55 = new TGIS_SymbolFont.SymbolFontFactory();
				RuntimeHelpers.RunClassConstructor(typeof(TGIS_SymbolFont).TypeHandle);
			}

			public SymbolFontFactory()
				: base()
			{
				// Records which type this reference builds and links it under the abstract symbol
				// reference as its parent.
				FInstanceTypeHandle = typeof(TGIS_SymbolFont).TypeHandle;
				FClassParent = TGIS_SymbolAbstract.SymbolClassRef.Instance;
			}
			public virtual object CreateObject(
				[In] string _name
			  )
			{
				// Each call parses the definition into a new symbol; no caching happens here.
				object Result = new TGIS_SymbolFont(_name);
				return Result;
			}
		}
		#endregion ancestor TGIS_SymbolAbstract.SymbolFontFactory


	#endregion ancestors structure
	}
}
