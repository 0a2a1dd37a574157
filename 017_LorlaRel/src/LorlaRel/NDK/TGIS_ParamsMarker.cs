/*
 * Holds the settings for drawing a point symbol: its style, size, symbol and rotation, plus the
 * fill and outline settings inherited from the feature params. It also loads and saves them as ini
 * keys. Every property setter, and Assign, first calls prepareParams to choose the object to
 * change. That is this object, unless its parent section is marked with a shape; then it is a
 * marker copy kept in the shared section, so a change made through a shape leaves the layer's
 * settings alone. MarkerFactory registers the type with the descriptor tree and builds instances
 * with these defaults.
 */
namespace LorlaRel.NDK
{
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using LorlaRel.NDK.Units;

    /// <summary>
    /// Marker (point symbol) parameters.
    /// </summary>
    [global::Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisParams")]
    public class TGIS_ParamsMarker
        :
            TGIS_ParamsFeature
    {
        /// <summary>
        /// Marker style.
        /// </summary>
        internal TGIS_MarkerStyle styleValue;
        /// <summary>
        /// Marker size in twips; negative values are pixels.
        /// </summary>
        internal int sizeValue;
        /// <summary>
        /// Marker symbol.
        /// </summary>
        internal TGIS_SymbolAbstract symbolValue;
        /// <summary>
        /// Symbol rotation angle.
        /// </summary>
        internal double symbolRotateValue;

        /// <summary>
        /// Defaults for a new marker: a gray solid box 150 units large with no symbol or rotation,
        /// a solid black outline 1 wide, and shown in the legend.
        /// </summary>
        public TGIS_ParamsMarker()
            : base()
        {
            base.SmartSizeValue = 0;
            base.ColorValue = global::System.Drawing.Color.Gray;
            base.BitmapImage = null;
            base.PatternStyle = TGIS_BrushStyle.gisBsSolid;
            styleValue = TGIS_MarkerStyle.gisMarkerStyleBox;
            sizeValue = 150;
            symbolValue = null;
            symbolRotateValue = 0;
            OutlineStyleValue = TGIS_PenStyle.gisPsSolid;
            base.OutlineWidthValue = 1;
            OutlineColorValue = global::System.Drawing.Color.Black;
            OutlineBitmapImage = null;
            OutlinePatternStyle = TGIS_BrushStyle.gisBsSolid;
            ShowLegendFlag = true;
        }
        /// <summary>
        /// Class constructor.
        /// </summary>
        static TGIS_ParamsMarker()
        {
            // Runs the GisParams unit's static initializer before any marker is used.
            global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisParams).TypeHandle);
        }

        /// <summary>
        /// Each setter writes to whatever prepareParams returns, and calls Touch only when the
        /// value actually changes, so setting an equal value marks nothing as changed.
        /// </summary>
        protected internal void setStyle([In]TGIS_MarkerStyle _value)
        {
            TGIS_ParamsMarker l = prepareParams() as TGIS_ParamsMarker;
            if (l.styleValue != _value)
            {
                l.styleValue = _value;
                l.Touch();
            }
        }

        protected internal void setSize([In]int _value)
        {
            TGIS_ParamsMarker l = prepareParams() as TGIS_ParamsMarker;
            if (l.sizeValue != _value)
            {
                l.sizeValue = _value;
                l.Touch();
            }
        }

        protected internal void setSymbol([In]TGIS_SymbolAbstract _value)
        {
            TGIS_ParamsMarker l = prepareParams() as TGIS_ParamsMarker;
            // object.Equals handles a null symbol on either side without throwing.
            if (!object.Equals(l.symbolValue, _value))
            {
                l.symbolValue = _value;
                l.Touch();
            }
        }

        protected internal void setSymbolRotate([In]double _value)
        {
            TGIS_ParamsMarker l = prepareParams() as TGIS_ParamsMarker;
            if (l.symbolRotateValue != _value)
            {
                l.symbolRotateValue = _value;
                l.Touch();
            }
        }

        /// <summary>
        /// When the parent section is marked with a shape (the shape's Params getter does this when
        /// it hands out the layer's section), the change goes to a shared section's marker. This
        /// keeps the layer's own marker unchanged.
        /// </summary>
        internal override TGIS_ParamsVector prepareParams()
        {
            TGIS_ParamsSectionVector vector;
            TGIS_ParamsVector pv;

            if ( Parent != null && ((TGIS_ParamsSection)(Parent as TGIS_ParamsSectionVector)).shape != null )
            {
                vector = GetSharedParams();

                // The first change through a shape copies this marker into the shared section.
                // Later changes reuse that same copy instead of copying again.
                if (object.Equals(vector.marker, null))
                {
                    pv = this.CreateCopy() as TGIS_ParamsMarker;
                    // The copy's Parent is the shared section, and that section carries no shape
                    // mark, so a later setter on the copy resolves to the copy itself.
                    pv.Parent = vector;
                    vector.marker = (TGIS_ParamsMarker)pv;
                }
                else
                {
                    pv = vector.marker;
                }

                return pv;
            }

            return this;
        }

        /// <summary>
        /// Only a marker source supplies the four marker fields. Any other source just reaches the
        /// base class, which copies the shared feature settings.
        /// </summary>
        internal override void assignInternal(global::System.MarshalByRefObject _source)
        {
            if (_source is TGIS_ParamsMarker)
            {
                var source = _source as TGIS_ParamsMarker;

                styleValue = source.Style;
                sizeValue = source.Size;
                symbolValue = source.Symbol;
                symbolRotateValue = source.SymbolRotate;
            }
            // Runs for every source, so the inherited fill, outline and legend settings are copied
            // as well.
            base.assignInternal(_source);
        }

        /// <summary>
        /// The source is applied to the prepared target, so assigning through a shape-marked
        /// section fills the shape's copy rather than this object.
        /// </summary>
        public override void Assign( global::System.MarshalByRefObject _source)
        {
            TGIS_ParamsMarker l = prepareParams() as TGIS_ParamsMarker;

            l.assignInternal(_source);
        }

        /// <summary>
        /// Load TGIS_Params object properties from Ini object.
        /// </summary>
        /// <param name="_ini">Ini object to be loaded from</param>
        public override void LoadFromIni([In]TGIS_Ini _ini)
        {
            // Each key falls back to the current value, so a missing key leaves that setting as it
            // is. Assignments go through the setters, so they follow the shape-copy rule and call
            // Touch.
            Style = _ini.ReadMarker(GisResource.GIS_INI_MARKER_STYLE, Style);
            Size = _ini.ReadInteger(GisResource.GIS_INI_MARKER_SIZE, Size);
            Color = _ini.ReadColor(GisResource.GIS_INI_MARKER_COLOR, Color);
            TGIS_Bitmap oBitmap = _ini.ReadBitmap(GisResource.GIS_INI_MARKER_BITMAP, RestoreBitmap());
            // When the key is absent, the read returns the current bitmap, so nothing is assigned
            // or freed. Otherwise the bitmap that was read is handed to AssignBitmap and then
            // freed here.
            if (!object.Equals(oBitmap, RestoreBitmap()))
            {
                AssignBitmap(oBitmap);
                object oFree = oBitmap;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref oFree);
            }
            Pattern = _ini.ReadPattern(GisResource.GIS_INI_MARKER_PATTERN, Pattern);
            Symbol = _ini.ReadSymbol(GisResource.GIS_INI_MARKER_SYMBOL, Symbol);
            SymbolRotate = _ini.ReadFloat(GisResource.GIS_INI_MARKER_SYMBOLROTATE, SymbolRotate);
            OutlineStyle = _ini.ReadPen(GisResource.GIS_INI_MARKER_OUTLINESTYLE, OutlineStyle);
            OutlineWidth = _ini.ReadInteger(GisResource.GIS_INI_MARKER_OUTLINEWIDTH, OutlineWidth);
            OutlineColor = _ini.ReadColor(GisResource.GIS_INI_MARKER_OUTLINECOLOR, OutlineColor);
            oBitmap = _ini.ReadBitmap(GisResource.GIS_INI_MARKER_OUTLINEBITMAP, RestoreOutlineBitmap());
            if (!object.Equals(oBitmap, RestoreOutlineBitmap()))
            {
                AssignOutlineBitmap(oBitmap);
                object oFree = oBitmap;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref oFree);
            }
            OutlinePattern = _ini.ReadPattern(GisResource.GIS_INI_MARKER_OUTLINEPATTERN, OutlinePattern);
            SmartSize = _ini.ReadInteger(GisResource.GIS_INI_MARKER_SMARTSIZE, SmartSize);
            SmartSizeField = _ini.ReadString(GisResource.GIS_INI_MARKER_SMARTFIELD, SmartSizeField);
            ShowLegend = _ini.ReadBoolean(GisResource.GIS_INI_MARKER_SHOWLEGEND, ShowLegend);
        }
        /// <inheritdoc/>
        public override void SaveToIni([In]TGIS_Ini _ini)
        {
            // Writes the same keys that LoadFromIni reads, so a saved section can be read back.
            _ini.WriteMarker(GisResource.GIS_INI_MARKER_STYLE, Style);
            _ini.WriteInteger(GisResource.GIS_INI_MARKER_SIZE, Size);
            _ini.WriteColor(GisResource.GIS_INI_MARKER_COLOR, Color);
            _ini.WriteBitmap(GisResource.GIS_INI_MARKER_BITMAP, RestoreBitmap());
            _ini.WritePattern(GisResource.GIS_INI_MARKER_PATTERN, Pattern);
            _ini.WriteSymbol(GisResource.GIS_INI_MARKER_SYMBOL, Symbol);
            _ini.WriteFloat(GisResource.GIS_INI_MARKER_SYMBOLROTATE, SymbolRotate);
            _ini.WritePen(GisResource.GIS_INI_MARKER_OUTLINESTYLE, OutlineStyle);
            _ini.WriteInteger(GisResource.GIS_INI_MARKER_OUTLINEWIDTH, OutlineWidth);
            _ini.WriteColor(GisResource.GIS_INI_MARKER_OUTLINECOLOR, OutlineColor);
            _ini.WriteBitmap(GisResource.GIS_INI_MARKER_OUTLINEBITMAP, RestoreOutlineBitmap());
            _ini.WritePattern(GisResource.GIS_INI_MARKER_OUTLINEPATTERN, OutlinePattern);
            _ini.WriteInteger(GisResource.GIS_INI_MARKER_SMARTSIZE, SmartSize);
            _ini.WriteString(GisResource.GIS_INI_MARKER_SMARTFIELD, SmartSizeField);
            _ini.WriteBoolean(GisResource.GIS_INI_MARKER_SHOWLEGEND, ShowLegend);
        }

        /// <summary>
        /// The getters return this object's own fields. After a setter has written to a shape's
        /// copy, reading through the original object still shows the old value.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public TGIS_MarkerStyle Style
        {
            get { return styleValue; }
            set { setStyle( value ); }
        }

        [System.ComponentModel.Browsable(false)]
        public int Size
        {
            get { return sizeValue; }
            set { setSize( value ); }
        }

        [System.ComponentModel.Browsable(false)]
        public TGIS_SymbolAbstract Symbol
        {
            get { return symbolValue; }
            set { setSymbol( value ); }
        }

        [System.ComponentModel.Browsable(false)]
        public double SymbolRotate
        {
            get { return symbolRotateValue; }
            set { setSymbolRotate( value ); }
        }

        #region Next-gen .NET compatibility

        /// <inheritdoc/>
        [CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class MarkerFactory : TGIS_ParamsFeature.FeatureDescriptor
        {
            /// <summary>
            /// Global instance object.
            /// </summary>
            public static MarkerFactory MarkerInstance;

            /// <summary>
            /// Describes TGIS_ParamsMarker, with the feature descriptor as its parent.
            /// </summary>
            public MarkerFactory()
                : base()
            {
                FInstanceTypeHandle = typeof(TGIS_ParamsMarker).TypeHandle;
                FClassParent = TGIS_ParamsFeature.FeatureDescriptor.Instance;
            }

            static MarkerFactory()
            {
                // Creates the global descriptor, then makes sure the marker's static constructor
                // (and through it, the GisParams unit's) has run.
                MarkerInstance = new TGIS_ParamsMarker.MarkerFactory();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_ParamsMarker).TypeHandle);
            }

            /// <summary>
            /// Each call returns a new marker with the constructor defaults.
            /// </summary>
            public override object CreateInstance()
            {
                return new TGIS_ParamsMarker();
            }
        }
        #endregion
    }
}
