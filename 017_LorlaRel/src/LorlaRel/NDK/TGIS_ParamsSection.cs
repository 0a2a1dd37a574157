/*
 * Holds the settings shared by every layer section: style, visibility, zoom and scale ranges, a
 * legend string and the shape the section belongs to. Each setter compares with the stored value
 * and calls Touch only on a real change. Assign writes the fields directly and so bypasses the
 * setters. LoadFromIni reads each value with the current one as default, then swaps min and max
 * when they come in reversed; SaveToIni writes the same values back. The code page comes from the
 * owner's layer when there is one, else from the system.
 */
namespace LorlaRel.NDK
{
    #region Import

    using System ;
    using System.ComponentModel ;
    using System.Runtime.InteropServices ;
    using LorlaRel.NDK.Units ;
    #endregion
    /// <summary>Representation of Section</summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisParams")]
    public class TGIS_ParamsSection : TGIS_ParamsAbstract
    {
        #region Nested types

        /// <summary>Class TGIS_ParamsSection metadata.</summary>
        [System.Runtime.InteropServices.ComVisible(false)]
        [CLSCompliant(false)]
        public class SectionClassInfo
        : TGIS_ParamsAbstract.ParamsAbstractClassInfo
        {
            /// <summary>Self instance.</summary>
            public static new TGIS_ParamsSection.SectionClassInfo SectionInstance ;

            #region SectionClassInfo Constructor

            /// <summary>
            /// Class construtor TGIS_ParamsSection metadata.
            /// </summary>
            public SectionClassInfo(
            )
            {
                // Records the described type and links to the abstract-params metadata singleton
                // as its parent.
                FInstanceTypeHandle = typeof( TGIS_ParamsSection ).TypeHandle ;
                FClassParent = TGIS_ParamsAbstract.ParamsAbstractClassInfo.ParamsAbstractInstance ;
            }
            #endregion

            #region Constructor

            /// <summary>
            /// Class construtor metadata instance.
            /// </summary>
            static SectionClassInfo(
            )
            {
                SectionInstance = new TGIS_ParamsSection.SectionClassInfo() ;
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( TGIS_ParamsSection ).TypeHandle ) ;
            }
            #endregion

            #region Methods

            /// <summary>
            /// Create a new instance object.
            /// </summary>
            /// <returns>
            /// An instance of TGIS_ParamsSection object.
            /// </returns>
            public override object CreateInstance(
            )
            {
                // A concrete section, unlike the abstract parameter groups whose metadata returns
                // null.
                object result = new TGIS_ParamsSection() ;
                return result ;
            }
            #endregion
        }
        #endregion

        #region .ctor
        /// <summary>
        ///   Constructor.
        /// </summary>
        public  TGIS_ParamsSection(
        )
        {
            // Defaults admit every zoom and scale from 0 up to 1.7E+308, close to the largest
            // double. Style is left null by the field initializer, while legend starts as "".
            shape = null ;
            visible = true ;
            minZoom = 0.0 ;
            maxZoom = 1.7E+308 ;
            minScale = 0.0 ;
            maxScale = 1.7E+308 ;
            legend = "" ;
        }

        static TGIS_ParamsSection(
        )
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisParams ).TypeHandle ) ;
        }
        #endregion

        #region  Private Fields
            /// <summary>
            /// The shape this section belongs to, or null. Vector sections copy query and render
            /// only when it is null, and GetSharedParams checks whether it is a TGIS_Shape.
            /// </summary>
            internal   object  shape ; // Parent
            internal   string  style = default( string ) ; // Style
            internal   bool    visible = default( bool ) ; // Visible
            internal   double  minZoom = default( double ) ; // MinZoom
            internal   double  maxZoom = default( double ) ; // MaxZoom
            internal   double  minScale = default( double ) ; // MinScale
            internal   double  maxScale = default( double ) ; // MaxScale
            internal   string  legend = default( string ) ; // Legend
        #endregion

        #region  Private Methods

        /// <summary>
        ///   Set the Style.
        /// </summary>
        /// <param name="_value">
        ///   Value
        /// </param>
        protected internal   void        setStyle (
            [In] string                   _value
        )
        {
            // string.Compare treats null as less than any string, so switching between null and ""
            // counts as a change and raises Touch.
            if ( string.Compare( style, _value ) != 0 ) {
                style = _value ;
                Touch() ;
            }
        }

        /// <summary>
        ///   Set the Visible.
        /// </summary>
        /// <param name="_value">
        ///   Value
        /// </param>
        protected internal   void        setVisible (
            [In] bool                   _value
        )
        {
            // Touch is raised only on a change, so assigning the current value leaves the section
            // unmodified; the other setters follow the same rule.
            if ( visible != _value ) {
                visible = _value ;
                Touch() ;
            }
        }

        /// <summary>
        ///   Set the MinZoom.
        /// </summary>
        /// <param name="_value">
        ///   Value
        /// </param>
        protected internal   void        setMinZoom (
            [In] double                   _value
        )
        {
            // Exact double comparison: any different value, however small the difference, raises
            // Touch.
            if ( minZoom != _value ) {
                minZoom = _value ;
                Touch() ;
            }
        }

        /// <summary>
        ///   Set the MaxZoom.
        /// </summary>
        /// <param name="_value">
        ///   Value
        /// </param>
        protected internal   void        setMaxZoom (
            [In] double                   _value
        )
        {
            if ( maxZoom != _value ) {
                maxZoom = _value ;
                Touch() ;
            }
        }

        /// <summary>
        ///   Set the MinScale.
        /// </summary>
        /// <param name="_value">
        ///   Value
        /// </param>
        protected internal   void        setMinScale (
            [In] double                   _value
        )
        {
            if ( minScale != _value ) {
                minScale = _value ;
                Touch() ;
            }
        }

        /// <summary>
        ///   Set the MaxScale.
        /// </summary>
        /// <param name="_value">
        ///   Value
        /// </param>
        protected internal   void        setMaxScale (
            [In] double                   _value
        )
        {
            if ( maxScale != _value ) {
                maxScale = _value ;
                Touch() ;
            }
        }

        /// <summary>
        ///   Set the Legend.
        /// </summary>
        /// <param name="_value">
        ///   Value
        /// </param>
        protected internal   void        setLegend (
            [In] string                   _value
        )
        {
            if ( string.Compare( legend, _value ) != 0 ) {
                legend = _value ;
                Touch() ;
            }
        }

        /// <summary>
        ///   Get code page.
        /// </summary>
        /// <returns>
        ///   Code page.
        /// </returns>
        protected internal   int         getCodePage (
        )
        {
            int result ;

            // Same lookup as TGIS_ParamsSpecific.ComputeCodePage, but on this section's own owner.
            // Without an owner or layer, the system code page is returned.
            if ( ( owner != null ) &&
                 ( owner.Layer != null )
               ) {
                result = ( owner.Layer as TGIS_LayerAbstract ).CodePage ;
            }
            else {
                result = GisDefs.GisSystemCodePage() ;
            }

            return result ;
        }
        #endregion

        #region Overrides (TGIS_ParamsAbstract)
            /// <inheritdoc/>
            public override void Assign(
                MarshalByRefObject _source
            )
            {
                // Copies into the fields, not through the setters, so these values raise no Touch
                // here.
                if ( _source is TGIS_ParamsSection ) {
                    style = ( _source as TGIS_ParamsSection ).Style ;
                    visible = ( _source as TGIS_ParamsSection ).Visible ;
                    minZoom = ( _source as TGIS_ParamsSection ).MinZoom ;
                    maxZoom = ( _source as TGIS_ParamsSection ).MaxZoom ;
                    minScale = ( _source as TGIS_ParamsSection ).MinScale ;
                    maxScale = ( _source as TGIS_ParamsSection ).MaxScale ;
                    legend = ( _source as TGIS_ParamsSection ).Legend ;
                }
                // The base Assign runs for every source, including one that is not a section.
                base.Assign( _source ) ;
            }
            /// <inheritdoc/>
            public override void LoadFromIni(
                TGIS_Ini _ini
            )
            {
                // Each read passes the current value as its default, so an absent key leaves that
                // property unchanged. The assignments go through the setters and raise Touch only
                // on change.
                Style    = _ini.ReadString  (TextHelpers.DecodeBase64Unicode(""), Style   ) ;
                Visible  = _ini.ReadBoolean (TextHelpers.DecodeBase64Unicode(""), Visible ) ;
                MinZoom  = _ini.ReadFloat   (TextHelpers.DecodeBase64Unicode(""), MinZoom ) ;
                MaxZoom  = _ini.ReadFloat   (TextHelpers.DecodeBase64Unicode(""), MaxZoom ) ;
                MinScale = _ini.ReadFloat   (TextHelpers.DecodeBase64Unicode(""), MinScale) ;
                MaxScale = _ini.ReadFloat   (TextHelpers.DecodeBase64Unicode(""), MaxScale) ;
                Legend   = _ini.ReadString  (TextHelpers.DecodeBase64Unicode(""), Legend  ) ;

                double lvalue;

                // check sequence
                if ( Math.Abs( MinZoom ) > Math.Abs( MaxZoom ) ) {
                    // The swap compares absolute values. MinZoom 5000 with MaxZoom 100 becomes 100
                    // and 5000; MinZoom -10 with MaxZoom 5 also swaps, since 10 > 5.
                    lvalue  = MinZoom ;
                    MinZoom = MaxZoom ;
                    MaxZoom = lvalue ;
                }
                if ( Math.Abs( MinScale ) > Math.Abs( MaxScale ) ) {
                    // Same swap for scales: MinScale 0.5 with MaxScale 0.001 becomes 0.001 and
                    // 0.5.
                    lvalue   = MinScale ;
                    MinScale = MaxScale ;
                    MaxScale = lvalue ;
                }

            }

            /// <inheritdoc/>
            public override void SaveToIni(
                TGIS_Ini _ini
            )
            {
                // Writes the values in the order LoadFromIni reads them; no range check is applied
                // on save.
                _ini.WriteString(TextHelpers.DecodeBase64Unicode(""), Style     ) ;
                _ini.WriteBoolean(TextHelpers.DecodeBase64Unicode(""), Visible ) ;
                _ini.WriteFloat(TextHelpers.DecodeBase64Unicode(""), MinZoom) ;
                _ini.WriteFloat(TextHelpers.DecodeBase64Unicode(""), MaxZoom) ;
                _ini.WriteFloat(TextHelpers.DecodeBase64Unicode(""), MinScale) ;
                _ini.WriteFloat(TextHelpers.DecodeBase64Unicode(""), MaxScale) ;
                _ini.WriteString(TextHelpers.DecodeBase64Unicode(""), Legend  ) ;
            }
        #endregion

        #region Properties
            /// <summary>
            ///   Parent.
            /// </summary>
            [Browsable(false)]
            public object  Shape {
                get {
                    return shape ;
                }
                set {
                    // Plain field write: changing the shape raises no Touch.
                    shape = value ;
                }
            }

            /// <summary>
            ///   Style information.
            /// </summary>
            [Browsable(false)]
            public   string        Style
            {
                get {
                    return style ;
                }
                [param: In]
                set {
                    setStyle( value ) ;
                }
            }

            /// <summary>
            ///   Visible.
            /// </summary>
            [Browsable(false)]
            public   bool          Visible
            {
                get {
                    return visible ;
                }
                [param: In]
                set {
                    setVisible( value ) ;
                }
            }

            /// <summary>
            ///   Minimal allowed zoom level.
            /// </summary>
            [Browsable(false)]
            public   double        MinZoom
            {
                get {
                    return minZoom ;
                }
                [param: In]
                set {
                    setMinZoom( value ) ;
                }
            }

            /// <summary>
            ///   Maximal allowed zoom level.
            /// </summary>
            [Browsable(false)]
            public   double        MaxZoom
            {
                get {
                    return maxZoom ;
                }
                [param: In]
                set {
                    setMaxZoom( value ) ;
                }
            }

            /// <summary>
            ///   Minimal allowed scale.
            /// </summary>
            [Browsable(false)]
            public   double        MinScale
            {
                get {
                    return minScale ;
                }
                [param: In]
                set {
                    setMinScale( value ) ;
                }
            }

            /// <summary>
            ///   Maximal allowed scale.
            /// </summary>
            [Browsable(false)]
            public   double        MaxScale
            {
                get {
                    return maxScale ;
                }
                [param: In]
                set {
                    setMaxScale( value ) ;
                }
            }

            /// <summary>
            ///   Legend graphics.
            /// </summary>
            [Browsable(false)]
            public   string        Legend
            {
                get {
                    return legend ;
                }
                [param: In]
                set {
                    setLegend( value ) ;
                }
            }

            /// <summary>
            ///   Code page used for text decoding/encoding.
            /// </summary>
            [Browsable(false)]
            public   int           CodePage
            {
                get {
                    // Computed on each read from the current owner and its layer.
                    return getCodePage() ;
                }
            }
        #endregion
    }
}
