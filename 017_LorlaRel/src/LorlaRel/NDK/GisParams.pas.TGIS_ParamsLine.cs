/*
 * Holds the drawing parameters of line features (pen style, width, a symbol repeated along the
 * line with its gap and rotation, and an extended outline style), on top of the colour, bitmap,
 * pattern and outline settings inherited from the feature parameters. Every property setter and
 * Assign first call prepareParams, which may redirect the write to a copy owned by the parent
 * section's shared parameters. A setter changes the stored value and calls Touch only when the
 * value really differs. LoadFromIni and SaveToIni move the same properties through the public
 * properties, so loaded values go through the same redirect and change tracking.
 */
using System;
using LorlaRel.NDK;

namespace LorlaRel.NDK {
  /// <summary>
  /// Used specifically for lines.
  /// </summary>
  public class TGIS_ParamsLine : TGIS_ParamsFeature {
    /// <summary>
    /// Class descriptor for TGIS_ParamsLine; it links the type handle to the feature descriptor as
    /// its parent and builds default instances.
    /// </summary>
    [System.CLSCompliant(false)]
    [System.Runtime.InteropServices.ComVisible(false)]
    public class ParamsLineClass : TGIS_ParamsFeature.FeatureDescriptor {
      /// <summary>
      /// Created once by the static constructor below.
      /// </summary>
      public static ParamsLineClass Instance22;
      public ParamsLineClass( ) {
        FInstanceTypeHandle = typeof( TGIS_ParamsLine ).TypeHandle;
        FClassParent = TGIS_ParamsFeature.FeatureDescriptor.Instance;
      }
      /// <summary>
      /// Creating the descriptor also forces TGIS_ParamsLine's own static constructor to run, which
      /// in turn runs the GisParams unit's static constructor.
      /// </summary>
      static ParamsLineClass( ) {
        Instance22 = new ParamsLineClass( );
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( TGIS_ParamsLine ).TypeHandle );
      }
      /// <summary>
      /// Returns a line parameter object carrying the defaults set in the constructor.
      /// </summary>
      public override Object CreateInstance( ) {
        return new TGIS_ParamsLine( );
      }
    }
    /// <summary>
    /// The fields below are the backing store read by the getters; setters reach them through
    /// prepareParams, so a write may land on another instance's fields.
    /// </summary>
    internal TGIS_PenStyle StyleValue;
    internal TGIS_SymbolAbstract SymbolValue;
    /// <summary>
    /// Width in pixels; the constructor starts it at 1.
    /// </summary>
    internal int WidthValue;
    /// <summary>
    /// Spacing in pixels between repeated symbols; 0 after construction.
    /// </summary>
    internal int SymbolGapValue;
    /// <summary>
    /// Rotation applied to each symbol; 0 after construction.
    /// </summary>
    internal double SymbolRotateValue;
    /// <summary>
    /// Starts as an empty string; compared ordinally in setOutlineStyleEx.
    /// </summary>
    internal String OutlineStyleExValue;

    /// <summary>
    ///   Pen style.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public TGIS_PenStyle Style {
      get {
        TGIS_PenStyle _result;
        _result = StyleValue;
        return _result;
      }
      set { setStyle( value); }
    }

    /// <summary>
    ///   Symbol to be drawn along line.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public TGIS_SymbolAbstract Symbol {
      get {
        TGIS_SymbolAbstract _result;
        _result = SymbolValue;
        return _result;
      }
      set { setSymbol( value); }
    }

    /// <summary>
    ///   Spacing size between symbols in pixels.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public int SymbolGap {
      get {
        int _result;
        _result = SymbolGapValue;
        return _result;
      }
      set { setSymbolGap( value); }
    }

    /// <summary>
    ///   Rotation angle of a single symbol.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public double SymbolRotate {
      get {
        double _result;
        _result = SymbolRotateValue;
        return _result;
      }
      set { setSymbolRotate( value); }
    }

    /// <summary>
    ///   An outline style of a line.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public String OutlineStyleEx {
      get {
        String _result;
        _result = OutlineStyleExValue;
        return _result;
      }
      set { setOutlineStyleEx( value); }
    }

    /// <summary>
    ///   Line width in pixels.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public int Width {
      get {
        int _result;
        _result = WidthValue;
        return _result;
      }
      set { setWidth( value); }
    }

    /// <summary>
    ///   Create object.
    /// </summary>
    public TGIS_ParamsLine( ) {
      // Defaults: SmartSize -1, a solid black pen 1 pixel wide, no bitmap, a solid pattern and no
      // symbol with gap and rotation 0.
      base.SmartSizeValue = -1;
      StyleValue = TGIS_PenStyle.gisPsSolid;
      WidthValue = 1;
      base.ColorValue = System.Drawing.Color.Black;
      base.BitmapImage = null;
      base.PatternStyle = TGIS_BrushStyle.gisBsSolid;
      SymbolValue = null;
      SymbolGapValue = 0;
      SymbolRotateValue = 0;
      // The outline starts solid and black but with width 0.
      OutlineStyleValue = TGIS_PenStyle.gisPsSolid;
      OutlineStyleExValue = "";
      OutlineWidthValue = 0;
      OutlineColorValue = System.Drawing.Color.Black;
      OutlineBitmapImage = null;
      OutlinePatternStyle = TGIS_BrushStyle.gisBsSolid;
    }

    /// <summary>
    /// Makes sure the GisParams unit is set up before any line parameters are used.
    /// </summary>
    static TGIS_ParamsLine() {
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisParams ).TypeHandle );
    }

    /// <summary>
    /// Chooses the object that a write should actually change, and returns it.
    /// </summary>
    internal override TGIS_ParamsVector prepareParams() {  
      TGIS_ParamsSectionVector _obj;
      TGIS_ParamsVector _result;
      // A parent section bound to a shape sends writes to the shared parameters instead of this
      // instance; in every other case this instance is returned.
      if ( (Parent != null) && (((TGIS_ParamsSection)(Parent as TGIS_ParamsSectionVector)).shape != null) ) {
        _obj = GetSharedParams();
        // The first write creates a copy of this object, parents it to the shared parameters and
        // stores it there; later writes reuse that same copy.
        if ( _obj.line == null ) {
          _result = CreateCopy() as TGIS_ParamsLine;
          _result.Parent = _obj;
          _obj.line = (TGIS_ParamsLine)_result;
        }
        else {
          _result = _obj.line;
        }
      }
      else {
          // No parent, or a parent section without a shape, so writes go to this instance.
          _result = this;
        
      }
      return _result;
    }

    /// <summary>
    /// Copies the line-specific values, then lets the base class copy the common feature values.
    /// </summary>
    internal override void assignInternal( MarshalByRefObject _source ) {
      // Only a TGIS_ParamsLine source supplies line fields; any other source skips them and still
      // reaches base.assignInternal.
      if ((_source as TGIS_ParamsLine) != null) {
        StyleValue = (_source as TGIS_ParamsLine).Style;
        WidthValue = (_source as TGIS_ParamsLine).Width;
        // The symbol reference is assigned, so both objects refer to the same symbol object.
        SymbolValue = (_source as TGIS_ParamsLine).Symbol;
        SymbolGapValue = (_source as TGIS_ParamsLine).SymbolGap;
        SymbolRotateValue = (_source as TGIS_ParamsLine).SymbolRotate;
        OutlineStyleExValue = (_source as TGIS_ParamsLine).OutlineStyleEx;
      }
      base.assignInternal( _source );
    }

    ///  <summary>
    ///    Copy all variables from the source object to its own variables.
    ///  </summary>
    ///  <param name="_source">
    ///    source object
    ///  </param>
    public override void Assign( System.MarshalByRefObject _source ) {
      // Resolving the target first makes an assignment land on the shared copy when the parent
      // section has a shape, as the setters do.
      TGIS_ParamsVector _obj;
      _obj = prepareParams();
      _obj.assignInternal( _source);
    }

    /// <summary>
    /// Every setter follows the same steps: resolve the target with prepareParams, compare, and on
    /// a change store the value and call Touch.
    /// </summary>
    protected internal void setStyle( TGIS_PenStyle _value) {
      TGIS_ParamsLine source = ( TGIS_ParamsLine )prepareParams();
      // Setting the value already held does nothing, so Touch is not called.
      if ( source.StyleValue != _value ) {
        source.StyleValue = _value;
        source.Touch(  );
      }
    }

    protected internal void setSymbol( TGIS_SymbolAbstract _value) {
      TGIS_ParamsLine source = ( TGIS_ParamsLine )prepareParams();
      // object.Equals accepts null on either side: null to null counts as no change, and null to a
      // symbol counts as a change.
      if ( !object.Equals(source.SymbolValue, _value) ) {
        source.SymbolValue = _value;
        source.Touch(  );
      }
    }

    protected internal void setWidth( int _value) {
      TGIS_ParamsLine source = ( TGIS_ParamsLine )prepareParams();
      if ( source.WidthValue != _value ) {
        source.WidthValue = _value;
        source.Touch(  );
      }
    }

    protected internal void setSymbolGap( int _value) {
      TGIS_ParamsLine source = ( TGIS_ParamsLine )prepareParams();
      if ( source.SymbolGapValue != _value ) {
        source.SymbolGapValue = _value;
        source.Touch(  );
      }
    }

    protected internal void setSymbolRotate( double _value) {
      TGIS_ParamsLine source = ( TGIS_ParamsLine )prepareParams();
      // A plain != test on doubles: NaN never equals itself, so setting NaN always counts as a
      // change and calls Touch.
      if ( source.SymbolRotateValue != _value ) {
        source.SymbolRotateValue = _value;
        source.Touch(  );
      }
    }

    protected internal void setOutlineStyleEx( String _value) {
      TGIS_ParamsLine source = ( TGIS_ParamsLine )prepareParams();
      // Ordinal, case-sensitive comparison: changing "Dash" to "dash" counts as a change, and so
      // does changing "" to null.
      if ( System.String.CompareOrdinal(source.OutlineStyleExValue, _value) != 0 ) {
        source.OutlineStyleExValue = _value;
        source.Touch(  );
      }
    }

    /// <summary>
    ///   Read object parameters from a given Ini file section.
    /// </summary>
    /// <param name="_ini">
    ///   input file
    /// </param>
    /// <example>
    ///<see cref="TGIS_ParamsAbstract.LoadFromIni"/> for details.
    /// </example>
    public override void LoadFromIni( TGIS_Ini _ini) {
      TGIS_Bitmap bitmap;
      object obj;
      // Each key is read with the current value as its default, so a key missing from the section
      // leaves that property unchanged; assigning through the property runs the setter logic.
      this.Style = _ini.ReadPen( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAFMAdAB5AGwAZQA="), this.Style );
      this.Width = _ini.ReadInteger( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAFcAaQBkAHQAaAA="), this.Width );
      this.Color = _ini.ReadColor( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAEMAbwBsAG8AcgA="), this.Color );
      // The current bitmap is the default. The bitmap that was read is handed to AssignBitmap and
      // then released through FreeObject.
      bitmap = _ini.ReadBitmap(TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAEIAaQB0AG0AYQBwAA=="), this.RestoreBitmap());
      this.AssignBitmap(bitmap);
      obj = bitmap;
      // FreeObject takes the reference by ref, so the local is set back from the result it
      // returns.
      LorlaRel.NDK.Units.GisDefs.FreeObject( ref obj );
      bitmap = obj as TGIS_Bitmap;
      this.Pattern = _ini.ReadPattern( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAFAAYQB0AHQAZQByAG4A"), this.Pattern );
      this.Symbol = _ini.ReadSymbol( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAFMAeQBtAGIAbwBsAA=="), this.Symbol );
      this.SymbolGap = _ini.ReadInteger( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAFMAeQBtAGIAbwBsAEcAYQBwAA=="), this.SymbolGap );
      this.SymbolRotate = _ini.ReadFloat( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAFMAeQBtAGIAbwBsAFIAbwB0AGEAdABlAA=="), this.SymbolRotate );
      this.OutlineStyle = _ini.ReadPen( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAE8AdQB0AGwAaQBuAGUAUwB0AHkAbABlAA=="), this.OutlineStyle );
      this.OutlineWidth = _ini.ReadInteger( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAE8AdQB0AGwAaQBuAGUAVwBpAGQAdABoAA=="), this.OutlineWidth );
      this.OutlineColor = _ini.ReadColor( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAE8AdQB0AGwAaQBuAGUAQwBvAGwAbwByAA=="), this.OutlineColor );
      // The outline bitmap is read, assigned and released in the same steps as the main bitmap.
      bitmap = _ini.ReadBitmap(TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAE8AdQB0AGwAaQBuAGUAQgBpAHQAbQBhAHAA"), this.RestoreOutlineBitmap());
      this.AssignOutlineBitmap(bitmap);
      obj = bitmap;
      LorlaRel.NDK.Units.GisDefs.FreeObject( ref obj );
      bitmap = obj as TGIS_Bitmap;
      this.OutlinePattern = _ini.ReadPattern( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAE8AdQB0AGwAaQBuAGUAUABhAHQAdABlAHIAbgA="), this.OutlinePattern );
      // SmartSize and SmartSizeField are read in this section alongside the line values.
      this.SmartSize = _ini.ReadInteger( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAFMAbQBhAHIAdABTAGkAegBlAA=="), this.SmartSize );
      this.SmartSizeField = _ini.ReadString( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAFMAbQBhAHIAdABTAGkAegBlAEYAaQBlAGwAZAA="), this.SmartSizeField );
      this.ShowLegend = _ini.ReadBoolean( TextHelpers.DecodeBase64Unicode(""), this.ShowLegend );
    }

    ///  <summary>
    ///    Write all object parameters to a given Ini file section.
    ///  </summary>
    ///  <param name="_ini">
    ///    ini file to which parameters will be written.
    ///  </param>
    ///  <example>
    ///  <see cref="TGIS_ParamsAbstract.SaveToIni"/> for details.
    ///  </example>
    public override void SaveToIni( TGIS_Ini _ini) {
      // Writes each value under the same key that LoadFromIni reads it from, so a saved section
      // loads back into the same properties.
      _ini.WritePen( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAFMAdAB5AGwAZQA="), this.Style );
      _ini.WriteInteger( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAFcAaQBkAHQAaAA="), this.Width );
      _ini.WriteColor( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAEMAbwBsAG8AcgA="), this.Color );
      _ini.WritePattern( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAFAAYQB0AHQAZQByAG4A"), this.Pattern );
      _ini.WriteSymbol( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAFMAeQBtAGIAbwBsAA=="), this.Symbol );
      _ini.WriteInteger( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAFMAeQBtAGIAbwBsAEcAYQBwAA=="), this.SymbolGap );
      _ini.WriteFloat( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAFMAeQBtAGIAbwBsAFIAbwB0AGEAdABlAA=="), this.SymbolRotate );
      _ini.WritePen( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAE8AdQB0AGwAaQBuAGUAUwB0AHkAbABlAA=="), this.OutlineStyle );
      _ini.WriteInteger( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAE8AdQB0AGwAaQBuAGUAVwBpAGQAdABoAA=="), this.OutlineWidth );
      _ini.WriteColor( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAE8AdQB0AGwAaQBuAGUAQwBvAGwAbwByAA=="), this.OutlineColor );
      _ini.WritePattern( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAE8AdQB0AGwAaQBuAGUAUABhAHQAdABlAHIAbgA="), this.OutlinePattern );
      _ini.WriteInteger( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAFMAbQBhAHIAdABTAGkAegBlAA=="), this.SmartSize );
      _ini.WriteString( TextHelpers.DecodeBase64Unicode("TABpAG4AZQAuAFMAbQBhAHIAdABTAGkAegBlAEYAaQBlAGwAZAA="), this.SmartSizeField );
      _ini.WriteBoolean( TextHelpers.DecodeBase64Unicode(""), this.ShowLegend );
    }
  }
}
