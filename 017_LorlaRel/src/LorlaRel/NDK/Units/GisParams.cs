/*
 * Converts parameter values to and from the text kept in project and layer configuration files.
 * Each ParamXxx reads null as empty, trims (except ParamString), matches names case-insensitively
 * against GisResource strings and falls back to the caller's default on anything it does not
 * understand; each ConstructParamXxx writes a form that its ParamXxx accepts. The private helpers
 * isNil, same, setMembers and addMember are shared by all readers and writers. Colors, positions
 * and units are looked up through pairs of parallel arrays, where index i of the name array
 * belongs to index i of the value array.
 */
namespace LorlaRel.NDK.Units
{
  using System;
  using System.Drawing;
  using System.Globalization;

  using Elrevia.Vcl;

  using LorlaRel.NDK;

  /// <summary>
  ///   Conversions between the values of the parameter classes and their text form in
  ///   project and layer configuration files (ini). Each ParamXxx function reads a text and
  ///   returns the given default when the text is empty or not understood; each
  ///   ConstructParamXxx function writes the text that ParamXxx reads back.
  /// </summary>
  public sealed class GisParams
  {
    /// <summary>
    /// Runs GisResource's class constructor when this class is first used, so that unit's setup is
    /// done before any conversion here runs.
    /// </summary>
    static GisParams()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
        typeof( GisResource ).TypeHandle
      );
    }

    // separator of set members (font styles, label positions) and of color components
    private const char SET_SEPARATOR = ':' ;

    /// <summary>
    /// Whole-text, case-insensitive ordinal match against the nil marker. The nil marker means
    /// "explicitly nothing", unlike an empty text, which means "use the default".
    /// </summary>
    private static bool isNil( string _value )
    {
      return string.Compare( _value, GisResource.GIS_PARAM_NIL, StringComparison.OrdinalIgnoreCase ) == 0 ;
    }

    /// <summary>
    /// Ordinal and case-insensitive, so no culture rules apply. For example "red", "Red" and "RED"
    /// all match the same name.
    /// </summary>
    private static bool same( string _value, string _name )
    {
      return string.Compare( _value, _name, StringComparison.OrdinalIgnoreCase ) == 0 ;
    }

    /// <summary>
    /// Splits on ':', ',' and space and drops empty pieces. "BOLD:ITALIC", "BOLD, ITALIC" and "BOLD
    /// ITALIC" all give the same two members, and a text of separators alone gives none.
    /// </summary>
    private static string[] setMembers( string _value )
    {
      return _value.Split( new char[] { SET_SEPARATOR, ',', ' ' }, StringSplitOptions.RemoveEmptyEntries ) ;
    }

    #region Alignment

    /// <summary>
    /// Returns the first name that matches, in the order listed; any other text gives _default.
    /// </summary>
    public static TGIS_LabelAlignment ParamAlignment( string _value, TGIS_LabelAlignment _default )
    {
      string v = ( _value ?? "" ).Trim() ;
      if ( same( v, GisResource.GIS_INI_PARAM_ALIGNMENT_SINGLE       ) ) return TGIS_LabelAlignment.gisLabelAlignmentSingle ;
      if ( same( v, GisResource.GIS_INI_PARAM_ALIGNMENT_LEFTJUSTIFY  ) ) return TGIS_LabelAlignment.gisLabelAlignmentLeftJustify ;
      if ( same( v, GisResource.GIS_INI_PARAM_ALIGNMENT_CENTER       ) ) return TGIS_LabelAlignment.gisLabelAlignmentCenter ;
      if ( same( v, GisResource.GIS_INI_PARAM_ALIGNMENT_RIGHTJUSTIFY ) ) return TGIS_LabelAlignment.gisLabelAlignmentRightJustify ;
      if ( same( v, GisResource.GIS_INI_PARAM_ALIGNMENT_FOLLOW       ) ) return TGIS_LabelAlignment.gisLabelAlignmentFollow ;
      return _default ;
    }

    /// <summary>
    /// Single and any value not listed fall to the default branch, so each value written is one
    /// ParamAlignment reads back.
    /// </summary>
    public static string ConstructParamAlignment( TGIS_LabelAlignment _value )
    {
      switch ( _value ) {
        case TGIS_LabelAlignment.gisLabelAlignmentLeftJustify  : return GisResource.GIS_INI_PARAM_ALIGNMENT_LEFTJUSTIFY ;
        case TGIS_LabelAlignment.gisLabelAlignmentCenter       : return GisResource.GIS_INI_PARAM_ALIGNMENT_CENTER ;
        case TGIS_LabelAlignment.gisLabelAlignmentRightJustify : return GisResource.GIS_INI_PARAM_ALIGNMENT_RIGHTJUSTIFY ;
        case TGIS_LabelAlignment.gisLabelAlignmentFollow       : return GisResource.GIS_INI_PARAM_ALIGNMENT_FOLLOW ;
        default                                                : return GisResource.GIS_INI_PARAM_ALIGNMENT_SINGLE ;
      }
    }
    #endregion

    #region Bitmap and symbol

    /// <summary>
    ///   Bitmap read from the file named by _value; nil means no bitmap.
    /// </summary>
    public static TGIS_Bitmap ParamBitmap( string _value, TGIS_Bitmap _default )
    {
      // The checks run in order: empty gives the default, nil gives null (no bitmap), and anything
      // else is taken as a file name to load.
      string v = ( _value ?? "" ).Trim() ;
      if ( v.Length == 0 ) return _default ;
      if ( isNil( v ) ) return null ;
      TGIS_Bitmap result = new TGIS_Bitmap() ;
      try {
        result.LoadFromFile( v ) ;
      }
      catch ( Exception ) {
        // The bitmap created for the failed load is freed before falling back, so a bad or missing
        // file leaves nothing allocated. On success the caller receives and owns the new bitmap.
        result.Free() ;
        return _default ;
      }
      return result ;
    }

    /// <summary>
    ///   Symbol named by _value, from the shared symbol list; nil means no symbol.
    /// </summary>
    public static TGIS_SymbolAbstract ParamSymbol( string _value, TGIS_SymbolAbstract _default )
    {
      string v = ( _value ?? "" ).Trim() ;
      if ( v.Length == 0 ) return _default ;
      if ( isNil( v ) ) return null ;
      // A name the symbol list cannot prepare (null result) falls back to _default rather than to
      // no symbol.
      TGIS_SymbolAbstract result = GisSymbol.SymbolList.Prepare( v ) ;
      return result ?? _default ;
    }
    #endregion

    #region Boolean

    public static bool ParamBoolean( string _value, bool _default )
    {
      string v = ( _value ?? "" ).Trim() ;
      // Yes and true names match in any case. The numeric form is compared exactly against the
      // text of GIS_INI_PARAM_BOOLEAN_1, and likewise for 0 below.
      if ( same( v, GisResource.GIS_INI_PARAM_BOOLEAN_YES  ) ||
           same( v, GisResource.GIS_INI_PARAM_BOOLEAN_TRUE ) ||
           v == GisResource.GIS_INI_PARAM_BOOLEAN_1.ToString()
         ) return true ;
      if ( same( v, GisResource.GIS_INI_PARAM_BOOLEAN_NO    ) ||
           same( v, GisResource.GIS_INI_PARAM_BOOLEAN_FALSE ) ||
           v == GisResource.GIS_INI_PARAM_BOOLEAN_0.ToString()
         ) return false ;
      return _default ;
    }

    public static string ConstructParamBoolean( bool _value )
    {
      // Writes the TRUE or FALSE name, both of which ParamBoolean accepts.
      return _value ? GisResource.GIS_INI_PARAM_BOOLEAN_TRUE : GisResource.GIS_INI_PARAM_BOOLEAN_FALSE ;
    }
    #endregion

    #region Color

    /// <summary>
    /// Parallel to colorValues: the name at index i is written for, and read as, the value at index
    /// i. The sixteen values are distinct, so each value has exactly one name. Adding a color means
    /// adding to both arrays at the same position.
    /// </summary>
    private static readonly string[] colorNames = {
      GisResource.GIS_INI_PARAM_COLOR_BLACK , GisResource.GIS_INI_PARAM_COLOR_MAROON ,
      GisResource.GIS_INI_PARAM_COLOR_GREEN , GisResource.GIS_INI_PARAM_COLOR_OLIVE  ,
      GisResource.GIS_INI_PARAM_COLOR_NAVY  , GisResource.GIS_INI_PARAM_COLOR_PURPLE ,
      GisResource.GIS_INI_PARAM_COLOR_TEAL  , GisResource.GIS_INI_PARAM_COLOR_GRAY   ,
      GisResource.GIS_INI_PARAM_COLOR_SILVER, GisResource.GIS_INI_PARAM_COLOR_RED    ,
      GisResource.GIS_INI_PARAM_COLOR_LIME  , GisResource.GIS_INI_PARAM_COLOR_YELLOW ,
      GisResource.GIS_INI_PARAM_COLOR_BLUE  , GisResource.GIS_INI_PARAM_COLOR_FUCHSIA,
      GisResource.GIS_INI_PARAM_COLOR_AQUA  , GisResource.GIS_INI_PARAM_COLOR_WHITE
    } ;

    // the same order as colorNames, as $00BBGGRR values
    private static readonly int[] colorValues = {
      0x000000, 0x000080, 0x008000, 0x008080, 0x800000, 0x800080, 0x808000, 0x808080,
      0xC0C0C0, 0x0000FF, 0x00FF00, 0x00FFFF, 0xFF0000, 0xFF00FF, 0xFFFF00, 0xFFFFFF
    } ;

    /// <summary>
    ///   Color from a name (RED ...), from "R:G:B" components, or from a number
    ///   (decimal, $hex or 0xhex) in $00BBGGRR order.
    /// </summary>
    public static TColor ParamColor( string _value, TColor _default )
    {
      // Tries the forms in a fixed order: empty, named color, "R:G:B" components, "$" or "0x"
      // hexadecimal, then plain decimal. The first form that applies decides the result.
      string v = ( _value ?? "" ).Trim() ;
      if ( v.Length == 0 ) return _default ;

      for ( int i = 0 ; i < colorNames.Length ; i++ ) {
        if ( same( v, colorNames[i] ) ) return ( TColor )colorValues[i] ;
      }

      // Any text containing ':' is treated as components only. A wrong part count or a component
      // outside 0..255 gives the default instead of trying the number forms. For example
      // "255:128:0" gives 255 | 128<<8 | 0<<16 = 0x0080FF.
      if ( v.IndexOf( SET_SEPARATOR ) >= 0 ) {
        string[] parts = v.Split( SET_SEPARATOR ) ;
        int r, g, b ;
        if ( ( parts.Length == 3 ) &&
             int.TryParse( parts[0].Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out r ) &&
             int.TryParse( parts[1].Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out g ) &&
             int.TryParse( parts[2].Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out b ) &&
             ( r >= 0 ) && ( r <= 255 ) && ( g >= 0 ) && ( g <= 255 ) && ( b >= 0 ) && ( b <= 255 )
           ) return ( TColor )( r | ( g << 8 ) | ( b << 16 ) ) ;
        return _default ;
      }

      int n ;
      // The prefix is cut off first because HexNumber parsing accepts neither "$" nor "0x".
      // "$FF0000" gives 0xFF0000, which in $00BBGGRR order is blue.
      if ( v.StartsWith( "$" ) || v.StartsWith( "0x", StringComparison.OrdinalIgnoreCase ) ) {
        string hex = v.StartsWith( "$" ) ? v.Substring( 1 ) : v.Substring( 2 ) ;
        if ( int.TryParse( hex, NumberStyles.HexNumber, CultureInfo.InvariantCulture, out n ) )
          return ( TColor )n ;
        return _default ;
      }
      // Plain decimal in the same $00BBGGRR order, so "255" is red. Numbers are not range-checked,
      // so bits above the low 24 pass through.
      if ( int.TryParse( v, NumberStyles.Integer, CultureInfo.InvariantCulture, out n ) )
        return ( TColor )n ;
      return _default ;
    }

    /// <summary>
    ///   Name of a basic color, otherwise "R:G:B".
    /// </summary>
    public static string ConstructParamColor( TColor _value )
    {
      // Only the low 24 bits are compared and written, so a value with its top byte set still
      // finds its name. For example 0x0080FF has no name and is written as "255:128:0", with red
      // first.
      int v = ( int )_value & 0xFFFFFF ;
      for ( int i = 0 ; i < colorValues.Length ; i++ ) {
        if ( colorValues[i] == v ) return colorNames[i] ;
      }
      return string.Format( CultureInfo.InvariantCulture, "{0}{3}{1}{3}{2}",
                            v & 0xFF, ( v >> 8 ) & 0xFF, ( v >> 16 ) & 0xFF, SET_SEPARATOR ) ;
    }
    #endregion

    #region Chart

    public static TGIS_ChartStyle ParamChart( string _value, TGIS_ChartStyle _default )
    {
      string v = ( _value ?? "" ).Trim() ;
      // Only these two names are known; any other text keeps _default.
      if ( same( v, GisResource.GIS_INI_PARAM_CHART_PIE ) ) return TGIS_ChartStyle.gisChartStylePie ;
      if ( same( v, GisResource.GIS_INI_PARAM_CHART_BAR ) ) return TGIS_ChartStyle.gisChartStyleBar ;
      return _default ;
    }

    public static string ConstructParamChart( TGIS_ChartStyle _value )
    {
      // Every style other than bar is written as pie.
      return _value == TGIS_ChartStyle.gisChartStyleBar ? GisResource.GIS_INI_PARAM_CHART_BAR
                                                         : GisResource.GIS_INI_PARAM_CHART_PIE ;
    }
    #endregion

    #region Dormant

    public static TGIS_LayerDormantMode ParamDormant( string _value, TGIS_LayerDormantMode _default )
    {
      string v = ( _value ?? "" ).Trim() ;
      // Unknown text keeps _default; only these three names are read.
      if ( same( v, GisResource.GIS_INI_PARAM_DORMANT_OFF       ) ) return TGIS_LayerDormantMode.gisLayerDormantOff ;
      if ( same( v, GisResource.GIS_INI_PARAM_DORMANT_STANDARD  ) ) return TGIS_LayerDormantMode.gisLayerDormantStandard ;
      if ( same( v, GisResource.GIS_INI_PARAM_DORMANT_AGRESSIVE ) ) return TGIS_LayerDormantMode.gisLayerDormantAgressive ;
      return _default ;
    }

    public static string ConstructParamDormant( TGIS_LayerDormantMode _value )
    {
      // Standard and any unlisted value are written as STANDARD.
      switch ( _value ) {
        case TGIS_LayerDormantMode.gisLayerDormantOff       : return GisResource.GIS_INI_PARAM_DORMANT_OFF ;
        case TGIS_LayerDormantMode.gisLayerDormantAgressive : return GisResource.GIS_INI_PARAM_DORMANT_AGRESSIVE ;
        default                                             : return GisResource.GIS_INI_PARAM_DORMANT_STANDARD ;
      }
    }
    #endregion

    #region Font

    /// <summary>
    ///   Font style from a list such as "BOLD:ITALIC"; NORMAL is the empty set.
    /// </summary>
    public static FontStyle ParamFontStyle( string _value, FontStyle _default )
    {
      // An empty text gives the default. Otherwise the result starts with no style and ORs in each
      // member, so "BOLD:ITALIC" gives Bold | Italic and "NORMAL" alone gives Regular.
      string v = ( _value ?? "" ).Trim() ;
      if ( v.Length == 0 ) return _default ;
      FontStyle result = FontStyle.Regular ;
      foreach ( string m in setMembers( v ) ) {
        // NORMAL adds nothing. One unknown member discards the whole list and returns _default,
        // not a partial set.
        if      ( same( m, GisResource.GIS_INI_PARAM_FONTSTYLE_NORMAL    ) ) { }
        else if ( same( m, GisResource.GIS_INI_PARAM_FONTSTYLE_BOLD      ) ) result |= FontStyle.Bold ;
        else if ( same( m, GisResource.GIS_INI_PARAM_FONTSTYLE_ITALIC    ) ) result |= FontStyle.Italic ;
        else if ( same( m, GisResource.GIS_INI_PARAM_FONTSTYLE_UNDERLINE ) ) result |= FontStyle.Underline ;
        else if ( same( m, GisResource.GIS_INI_PARAM_FONTSTYLE_STRIKEOUT ) ) result |= FontStyle.Strikeout ;
        else return _default ;
      }
      return result ;
    }

    /// <summary>
    /// Members are written in the fixed order Bold, Italic, Underline, Strikeout, joined by ':'. A
    /// style with none of these flags is written as NORMAL, so it never comes out as an empty text
    /// that would read back as the default.
    /// </summary>
    public static string ConstructParamFontStyle( FontStyle _value )
    {
      string result = "" ;
      if ( ( _value & FontStyle.Bold      ) != 0 ) result = addMember( result, GisResource.GIS_INI_PARAM_FONTSTYLE_BOLD      ) ;
      if ( ( _value & FontStyle.Italic    ) != 0 ) result = addMember( result, GisResource.GIS_INI_PARAM_FONTSTYLE_ITALIC    ) ;
      if ( ( _value & FontStyle.Underline ) != 0 ) result = addMember( result, GisResource.GIS_INI_PARAM_FONTSTYLE_UNDERLINE ) ;
      if ( ( _value & FontStyle.Strikeout ) != 0 ) result = addMember( result, GisResource.GIS_INI_PARAM_FONTSTYLE_STRIKEOUT ) ;
      return result.Length == 0 ? GisResource.GIS_INI_PARAM_FONTSTYLE_NORMAL : result ;
    }

    /// <summary>
    /// Adds the separator only between members, so the text has no leading ':'.
    /// </summary>
    private static string addMember( string _set, string _member )
    {
      return _set.Length == 0 ? _member : _set + SET_SEPARATOR + _member ;
    }

    /// <summary>
    ///   Font character set given as a number (0..255).
    /// </summary>
    public static TFontCharset ParamFontCharset( string _value, TFontCharset _default )
    {
      int n ;
      // Accepts only a whole number in 0..255; larger, negative or non-numeric text gives
      // _default.
      if ( int.TryParse( ( _value ?? "" ).Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out n ) &&
           ( n >= 0 ) && ( n <= 255 )
         ) return ( TFontCharset )n ;
      return _default ;
    }

    public static string ConstructParamFontCharset( TFontCharset _value )
    {
      return ( ( int )_value ).ToString( CultureInfo.InvariantCulture ) ;
    }
    #endregion

    #region Numbers and strings

    public static int ParamInteger( string _value, int _default )
    {
      int n ;
      // Invariant culture with an optional sign. Text too large for an int fails to parse and
      // gives _default.
      if ( int.TryParse( ( _value ?? "" ).Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out n ) )
        return n ;
      return _default ;
    }

    public static string ConstructParamInteger( int _value )
    {
      return _value.ToString( CultureInfo.InvariantCulture ) ;
    }

    /// <summary>
    ///   Number with a dot as decimal separator.
    /// </summary>
    public static double ParamFloat( string _value, double _default )
    {
      double d ;
      // Invariant culture, so the decimal separator is '.'. Sign and exponent are allowed, but
      // thousands separators are not, so "1,5" gives _default.
      if ( double.TryParse( ( _value ?? "" ).Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out d ) )
        return d ;
      return _default ;
    }

    public static string ConstructParamFloat( double _value )
    {
      return GisDefs.DotFloatToStr( _value ) ;
    }

    /// <summary>
    ///   Text; empty means the default, nil means an empty text.
    /// </summary>
    public static string ParamString( string _value, string _default )
    {
      // This is the only reader that does not trim, so leading and trailing spaces are kept. Null
      // or empty gives the default, and nil gives an empty text.
      if ( string.IsNullOrEmpty( _value ) ) return _default ;
      if ( isNil( _value ) ) return "" ;
      return _value ;
    }

    /// <summary>
    ///   Text as stored; an empty text is stored as nil so it is told apart from a missing one.
    /// </summary>
    public static string ConstructParamString( string _value )
    {
      // Storing nil for an empty text is what lets ParamString return "" instead of the default.
      if ( string.IsNullOrEmpty( _value ) ) return GisResource.GIS_PARAM_NIL ;
      return _value ;
    }
    #endregion

    #region Marker, pattern and pen

    public static TGIS_MarkerStyle ParamMarker( string _value, TGIS_MarkerStyle _default )
    {
      string v = ( _value ?? "" ).Trim() ;
      // Unknown text keeps _default; names are matched in the order listed.
      if ( same( v, GisResource.GIS_INI_PARAM_MARKER_BOX           ) ) return TGIS_MarkerStyle.gisMarkerStyleBox ;
      if ( same( v, GisResource.GIS_INI_PARAM_MARKER_CIRCLE        ) ) return TGIS_MarkerStyle.gisMarkerStyleCircle ;
      if ( same( v, GisResource.GIS_INI_PARAM_MARKER_CROSS         ) ) return TGIS_MarkerStyle.gisMarkerStyleCross ;
      if ( same( v, GisResource.GIS_INI_PARAM_MARKER_DIAGCROSS     ) ) return TGIS_MarkerStyle.gisMarkerStyleDiagCross ;
      if ( same( v, GisResource.GIS_INI_PARAM_MARKER_TRIANGLEUP    ) ) return TGIS_MarkerStyle.gisMarkerStyleTriangleUp ;
      if ( same( v, GisResource.GIS_INI_PARAM_MARKER_TRIANGLEDOWN  ) ) return TGIS_MarkerStyle.gisMarkerStyleTriangleDown ;
      if ( same( v, GisResource.GIS_INI_PARAM_MARKER_TRIANGLELEFT  ) ) return TGIS_MarkerStyle.gisMarkerStyleTriangleLeft ;
      if ( same( v, GisResource.GIS_INI_PARAM_MARKER_TRIANGLERIGHT ) ) return TGIS_MarkerStyle.gisMarkerStyleTriangleRight ;
      return _default ;
    }

    public static string ConstructParamMarker( TGIS_MarkerStyle _value )
    {
      // Box and any unlisted style are written as BOX.
      switch ( _value ) {
        case TGIS_MarkerStyle.gisMarkerStyleCircle        : return GisResource.GIS_INI_PARAM_MARKER_CIRCLE ;
        case TGIS_MarkerStyle.gisMarkerStyleCross         : return GisResource.GIS_INI_PARAM_MARKER_CROSS ;
        case TGIS_MarkerStyle.gisMarkerStyleDiagCross     : return GisResource.GIS_INI_PARAM_MARKER_DIAGCROSS ;
        case TGIS_MarkerStyle.gisMarkerStyleTriangleUp    : return GisResource.GIS_INI_PARAM_MARKER_TRIANGLEUP ;
        case TGIS_MarkerStyle.gisMarkerStyleTriangleDown  : return GisResource.GIS_INI_PARAM_MARKER_TRIANGLEDOWN ;
        case TGIS_MarkerStyle.gisMarkerStyleTriangleLeft  : return GisResource.GIS_INI_PARAM_MARKER_TRIANGLELEFT ;
        case TGIS_MarkerStyle.gisMarkerStyleTriangleRight : return GisResource.GIS_INI_PARAM_MARKER_TRIANGLERIGHT ;
        default                                           : return GisResource.GIS_INI_PARAM_MARKER_BOX ;
      }
    }

    public static TGIS_BrushStyle ParamPattern( string _value, TGIS_BrushStyle _default )
    {
      string v = ( _value ?? "" ).Trim() ;
      if ( same( v, GisResource.GIS_INI_PARAM_PATTERN_SOLID       ) ) return TGIS_BrushStyle.gisBsSolid ;
      // The TRANSPARENT name reads as gisBsClear, and ConstructParamPattern writes gisBsClear back
      // as TRANSPARENT.
      if ( same( v, GisResource.GIS_INI_PARAM_PATTERN_TRANSPARENT ) ) return TGIS_BrushStyle.gisBsClear ;
      if ( same( v, GisResource.GIS_INI_PARAM_PATTERN_BDIAGONAL   ) ) return TGIS_BrushStyle.gisBsBDiagonal ;
      if ( same( v, GisResource.GIS_INI_PARAM_PATTERN_FDIAGONAL   ) ) return TGIS_BrushStyle.gisBsFDiagonal ;
      if ( same( v, GisResource.GIS_INI_PARAM_PATTERN_CROSS       ) ) return TGIS_BrushStyle.gisBsCross ;
      if ( same( v, GisResource.GIS_INI_PARAM_PATTERN_DIAGCROSS   ) ) return TGIS_BrushStyle.gisBsDiagCross ;
      if ( same( v, GisResource.GIS_INI_PARAM_PATTERN_HORIZONTAL  ) ) return TGIS_BrushStyle.gisBsHorizontal ;
      if ( same( v, GisResource.GIS_INI_PARAM_PATTERN_VERTICAL    ) ) return TGIS_BrushStyle.gisBsVertical ;
      return _default ;
    }

    public static string ConstructParamPattern( TGIS_BrushStyle _value )
    {
      // Solid and any unlisted style are written as SOLID.
      switch ( _value ) {
        case TGIS_BrushStyle.gisBsClear      : return GisResource.GIS_INI_PARAM_PATTERN_TRANSPARENT ;
        case TGIS_BrushStyle.gisBsBDiagonal  : return GisResource.GIS_INI_PARAM_PATTERN_BDIAGONAL ;
        case TGIS_BrushStyle.gisBsFDiagonal  : return GisResource.GIS_INI_PARAM_PATTERN_FDIAGONAL ;
        case TGIS_BrushStyle.gisBsCross      : return GisResource.GIS_INI_PARAM_PATTERN_CROSS ;
        case TGIS_BrushStyle.gisBsDiagCross  : return GisResource.GIS_INI_PARAM_PATTERN_DIAGCROSS ;
        case TGIS_BrushStyle.gisBsHorizontal : return GisResource.GIS_INI_PARAM_PATTERN_HORIZONTAL ;
        case TGIS_BrushStyle.gisBsVertical   : return GisResource.GIS_INI_PARAM_PATTERN_VERTICAL ;
        default                              : return GisResource.GIS_INI_PARAM_PATTERN_SOLID ;
      }
    }

    public static TGIS_PenStyle ParamPen( string _value, TGIS_PenStyle _default )
    {
      string v = ( _value ?? "" ).Trim() ;
      // Unknown text keeps _default.
      if ( same( v, GisResource.GIS_INI_PARAM_PEN_SOLID      ) ) return TGIS_PenStyle.gisPsSolid ;
      if ( same( v, GisResource.GIS_INI_PARAM_PEN_DASH       ) ) return TGIS_PenStyle.gisPsDash ;
      if ( same( v, GisResource.GIS_INI_PARAM_PEN_DOT        ) ) return TGIS_PenStyle.gisPsDot ;
      if ( same( v, GisResource.GIS_INI_PARAM_PEN_DASHDOT    ) ) return TGIS_PenStyle.gisPsDashDot ;
      if ( same( v, GisResource.GIS_INI_PARAM_PEN_DASHDOTDOT ) ) return TGIS_PenStyle.gisPsDashDotDot ;
      if ( same( v, GisResource.GIS_INI_PARAM_PEN_CLEAR      ) ) return TGIS_PenStyle.gisPsClear ;
      return _default ;
    }

    public static string ConstructParamPen( TGIS_PenStyle _value )
    {
      // Solid and any unlisted style are written as SOLID.
      switch ( _value ) {
        case TGIS_PenStyle.gisPsDash       : return GisResource.GIS_INI_PARAM_PEN_DASH ;
        case TGIS_PenStyle.gisPsDot        : return GisResource.GIS_INI_PARAM_PEN_DOT ;
        case TGIS_PenStyle.gisPsDashDot    : return GisResource.GIS_INI_PARAM_PEN_DASHDOT ;
        case TGIS_PenStyle.gisPsDashDotDot : return GisResource.GIS_INI_PARAM_PEN_DASHDOTDOT ;
        case TGIS_PenStyle.gisPsClear      : return GisResource.GIS_INI_PARAM_PEN_CLEAR ;
        default                            : return GisResource.GIS_INI_PARAM_PEN_SOLID ;
      }
    }
    #endregion

    #region Position

    /// <summary>
    /// Parallel to positionValues, so the name at index i stands for the flag at index i.
    /// </summary>
    private static readonly string[] positionNames = {
      GisResource.GIS_INI_PARAM_POSITION_UPLEFT    , GisResource.GIS_INI_PARAM_POSITION_UPCENTER    ,
      GisResource.GIS_INI_PARAM_POSITION_UPRIGHT   , GisResource.GIS_INI_PARAM_POSITION_MIDDLELEFT  ,
      GisResource.GIS_INI_PARAM_POSITION_MIDDLECENTER, GisResource.GIS_INI_PARAM_POSITION_MIDDLERIGHT,
      GisResource.GIS_INI_PARAM_POSITION_DOWNLEFT  , GisResource.GIS_INI_PARAM_POSITION_DOWNCENTER  ,
      GisResource.GIS_INI_PARAM_POSITION_DOWNRIGHT , GisResource.GIS_INI_PARAM_POSITION_FLOW
    } ;

    private static readonly TGIS_LabelPositions[] positionValues = {
      TGIS_LabelPositions.gisLabelPositionUpLeft    , TGIS_LabelPositions.gisLabelPositionUpCenter    ,
      TGIS_LabelPositions.gisLabelPositionUpRight   , TGIS_LabelPositions.gisLabelPositionMiddleLeft  ,
      TGIS_LabelPositions.gisLabelPositionMiddleCenter, TGIS_LabelPositions.gisLabelPositionMiddleRight,
      TGIS_LabelPositions.gisLabelPositionDownLeft  , TGIS_LabelPositions.gisLabelPositionDownCenter  ,
      TGIS_LabelPositions.gisLabelPositionDownRight , TGIS_LabelPositions.gisLabelPositionFlow
    } ;

    // ANY: every position around the point
    private const short POSITION_ANY = 1 | 2 | 4 | 8 | 16 | 32 | 64 | 128 | 256 ;

    /// <summary>
    ///   Set of label positions such as "UPRIGHT:DOWNLEFT"; ANY means all nine.
    /// </summary>
    public static TGIS_LabelPositions ParamPosition( string _value, TGIS_LabelPositions _default )
    {
      // An empty text gives the default. Otherwise the flags of each member are ORed together, so
      // "UPRIGHT:DOWNLEFT" gives the union of those two flags.
      string v = ( _value ?? "" ).Trim() ;
      if ( v.Length == 0 ) return _default ;
      short result = 0 ;
      foreach ( string m in setMembers( v ) ) {
        if ( same( m, GisResource.GIS_INI_PARAM_POSITION_ANY ) ) {
          // ANY adds all nine bits, 1 through 256, which sum to 511.
          result |= POSITION_ANY ;
          continue ;
        }
        // A member that is neither ANY nor a known name discards the whole list and returns
        // _default.
        int i = Array.FindIndex( positionNames, n => same( m, n ) ) ;
        if ( i < 0 ) return _default ;
        result |= ( short )positionValues[i] ;
      }
      return ( TGIS_LabelPositions )result ;
    }

    public static string ConstructParamPosition( TGIS_LabelPositions _value )
    {
      // A negative value is written as an empty text.
      short v = ( short )_value ;
      if ( v < 0 ) return "" ;
      string result = "" ;
      // When all nine bits are set, ANY is written once and those bits are cleared, so they are
      // not listed again one by one. Any bits left over are then added after it.
      if ( ( v & POSITION_ANY ) == POSITION_ANY ) {
        result = GisResource.GIS_INI_PARAM_POSITION_ANY ;
        v = ( short )( v & ~POSITION_ANY ) ;
      }
      // Remaining members are appended in positionNames order, joined by ':'.
      for ( int i = 0 ; i < positionValues.Length ; i++ ) {
        if ( ( v & ( short )positionValues[i] ) != 0 )
          result = addMember( result, positionNames[i] ) ;
      }
      return result ;
    }
    #endregion

    #region Units

    /// <summary>
    /// Parallel to unitsValues: the name at index i is read as, and written for, the units type at
    /// index i.
    /// </summary>
    private static readonly string[] unitsNames = {
      GisResource.GIS_INI_PARAM_UNITS_METER        , GisResource.GIS_INI_PARAM_UNITS_KILOMETER    ,
      GisResource.GIS_INI_PARAM_UNITS_FOOT         , GisResource.GIS_INI_PARAM_UNITS_FOOTUS       ,
      GisResource.GIS_INI_PARAM_UNITS_FOOTMODIFIEDAMERICAN, GisResource.GIS_INI_PARAM_UNITS_FOOTCLARKES,
      GisResource.GIS_INI_PARAM_UNITS_FOOTINDIAN   , GisResource.GIS_INI_PARAM_UNITS_LINK         ,
      GisResource.GIS_INI_PARAM_UNITS_LINKBENOIT   , GisResource.GIS_INI_PARAM_UNITS_LINKSERAS    ,
      GisResource.GIS_INI_PARAM_UNITS_CHAINBENOIT  , GisResource.GIS_INI_PARAM_UNITS_CHAINSEARS   ,
      GisResource.GIS_INI_PARAM_UNITS_YARDINDIAN   , GisResource.GIS_INI_PARAM_UNITS_YARDSEARS    ,
      GisResource.GIS_INI_PARAM_UNITS_FATHOM       , GisResource.GIS_INI_PARAM_UNITS_MILENAUTICAL ,
      GisResource.GIS_INI_PARAM_UNITS_RADIAN       , GisResource.GIS_INI_PARAM_UNITS_DEGREEDECIMAL,
      GisResource.GIS_INI_PARAM_UNITS_MINUTEDECIMAL, GisResource.GIS_INI_PARAM_UNITS_SECONDDECIMAL,
      GisResource.GIS_INI_PARAM_UNITS_GON          , GisResource.GIS_INI_PARAM_UNITS_GRAD
    } ;

    private static readonly TGIS_UnitsType[] unitsValues = {
      TGIS_UnitsType.gisUnitsTypeMeter        , TGIS_UnitsType.gisUnitsTypeKilometer    ,
      TGIS_UnitsType.gisUnitsTypeFoot         , TGIS_UnitsType.gisUnitsTypeFootUS       ,
      TGIS_UnitsType.gisUnitsTypeFootModifiedAmerican, TGIS_UnitsType.gisUnitsTypeFootClarkes,
      TGIS_UnitsType.gisUnitsTypeFootIndian   , TGIS_UnitsType.gisUnitsTypeLink         ,
      TGIS_UnitsType.gisUnitsTypeLinkBenoit   , TGIS_UnitsType.gisUnitsTypeLinkSears    ,
      TGIS_UnitsType.gisUnitsTypeChainBenoit  , TGIS_UnitsType.gisUnitsTypeChainSears   ,
      TGIS_UnitsType.gisUnitsTypeYardIndian   , TGIS_UnitsType.gisUnitsTypeYardSears    ,
      TGIS_UnitsType.gisUnitsTypeFathom       , TGIS_UnitsType.gisUnitsTypeMileNautical ,
      TGIS_UnitsType.gisUnitsTypeRadian       , TGIS_UnitsType.gisUnitsTypeDegreeDecimal,
      TGIS_UnitsType.gisUnitsTypeMinuteDecimal, TGIS_UnitsType.gisUnitsTypeSecondDecimal,
      TGIS_UnitsType.gisUnitsTypeGon          , TGIS_UnitsType.gisUnitsTypeGrad
    } ;

    public static TGIS_Units ParamUnits( string _value, TGIS_Units _default )
    {
      string v = ( _value ?? "" ).Trim() ;
      // There is no separate empty-text check. Any text that matches no name, whether empty or
      // unknown, gives _default.
      int i = Array.FindIndex( unitsNames, n => same( v, n ) ) ;
      if ( i < 0 ) return _default ;
      return new TGIS_Units( unitsValues[i], 0 ) ;
    }

    public static string ConstructParamUnits( TGIS_Units _value )
    {
      // A null units object is written as an empty text.
      if ( _value == null ) return "" ;
      // A units type missing from unitsValues is also written as an empty text.
      int i = Array.IndexOf( unitsValues, _value.Units ) ;
      return i < 0 ? "" : unitsNames[i] ;
    }
    #endregion
  }
}
