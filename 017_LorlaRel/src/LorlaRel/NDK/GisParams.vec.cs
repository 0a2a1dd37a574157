/*
 * Holds a vector layer section: the common section settings plus a definition query and render,
 * line, area, marker, label and chart parameter groups. Each group is created by its property
 * getter on first read and parented to this section. The query is kept as a prepared TGIS_SqlQuery
 * that is rebuilt only when its text changes. Assign asks the line group for a target through
 * GetSharedParams; for a shape this may be the shape's own params rather than this object.
 * LoadFromIni and SaveToIni visit the groups in one fixed order after the base keys, and Dispose
 * frees every owned object once.
 */
namespace LorlaRel.NDK
{
    #region Import

    using System ;
    using System.ComponentModel ;
    using System.Runtime.InteropServices ;
    using LorlaRel.NDK.Units ;
    #endregion
    /// <summary>Representation of Vector Section</summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisParams")]
    public class TGIS_ParamsSectionVector : TGIS_ParamsSection, System.IDisposable
    {
        #region Nested types

        /// <summary>Class TGIS_ParamsSectionVector metadata.</summary>
        [System.Runtime.InteropServices.ComVisible(false)]
        [CLSCompliant(false)]
        public new class VectorSectionClassInfo
        : TGIS_ParamsSection.SectionClassInfo
        {
            /// <summary>Self instance.</summary>
            public static new TGIS_ParamsSectionVector.VectorSectionClassInfo VectorSectionInstance ;

            #region VectorSectionClassInfo Constructor

            /// <summary>
            /// Class construtor TGIS_ParamsSectionVector metadata.
            /// </summary>
            public VectorSectionClassInfo(
            )
            {
                // Records the described type and links to the section metadata singleton as its
                // parent.
                FInstanceTypeHandle = typeof( TGIS_ParamsSectionVector ).TypeHandle ;
                FClassParent = TGIS_ParamsSection.SectionClassInfo.SectionInstance ;
            }
            #endregion

            #region Constructor

            /// <summary>
            /// Class construtor metadata instance.
            /// </summary>
            static VectorSectionClassInfo(
            )
            {
                // The singleton is stored before this class's static constructor is forced to run,
                // and that constructor initializes the GisParams unit type.
                VectorSectionInstance = new TGIS_ParamsSectionVector.VectorSectionClassInfo() ;
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( TGIS_ParamsSectionVector ).TypeHandle ) ;
            }
            #endregion

            #region Methods

            /// <summary>
            /// Create a new instance object.
            /// </summary>
            /// <returns>
            /// An instance of TGIS_ParamsSectionVector object.
            /// </returns>
            public override object CreateInstance(
            )
            {
                object result = new TGIS_ParamsSectionVector() ;
                return result ;
            }
            #endregion
        }
        #endregion

        #region .ctor
        /// <summary>
        ///   Constructor.
        /// </summary>
        public  TGIS_ParamsSectionVector(
        )
        {
            // Every group starts null and is created on first access, so an unused group costs
            // nothing and Dispose has nothing to free for it.
            sqlQuery = null ;
            render = null ;
            line = null ;
            area = null ;
            marker = null ;
            labels = null ;
            chart = null ;
        }

        static TGIS_ParamsSectionVector(
        )
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisParams ).TypeHandle ) ;
        }
        #endregion

        #region  Private Fields
            /// <summary>
            /// Prepared query; null means there is no query, and getQuery then reports an empty
            /// string.
            /// </summary>
            internal   TGIS_SqlQuery     sqlQuery ; // Query_
            /// <summary>
            /// This field and the ones below are owned by this section: each is made by its get
            /// method and freed in Dispose.
            /// </summary>
            internal   TGIS_ParamsRender render ; // Render_
            internal   TGIS_ParamsLine   line ; // Line_
            internal   TGIS_ParamsArea   area ; // Area_
            internal   TGIS_ParamsMarker marker ; // Marker_
            internal   TGIS_ParamsLabel  labels ; // Labels_
            internal   TGIS_ParamsChart  chart ; // Chart_
            protected internal bool      Disposed_ ;
        #endregion

        #region  Private Methods

        /// <summary>
        ///   Get Query.
        /// </summary>
        /// <returns>
        ///   Query text.
        /// </returns>
        protected internal   String  getQuery(
        )
        {
            // A missing query reads as "", so Query never returns null.
            if ( sqlQuery != null ) {
                return sqlQuery.Query ;
            }
            else {
                return "" ;
            }
        }

        /// <summary>
        ///   Set Query.
        /// </summary>
        /// <param name="_value">
        ///   New query text.
        /// </param>
        protected internal   void    setQuery(
            [In] string      _value
        )
        {
            // Setting the same text again does nothing: no re-prepare and no Touch. With no query
            // yet, even "" passes this test, but it then only frees null and creates nothing.
            if ( ( sqlQuery == null ) || ( string.Compare( sqlQuery.Query, _value) != 0 ) ) {
                // FreeObject takes a ref object, so the field goes through a local and is cast
                // back; the old query is released before any replacement.
                object lvalue = sqlQuery ;
                GisDefs.FreeObject( ref lvalue );
                sqlQuery = lvalue as TGIS_SqlQuery ;
                // Only non-empty text creates and prepares a new query and raises Touch. Setting
                // "" over "A" frees the old query, leaves sqlQuery null and raises no Touch.
                if ( string.Compare( _value, "" ) != 0 ) {
                    sqlQuery = new TGIS_SqlQuery() ;
                    sqlQuery.Prepare( _value ) ;
                    Touch() ;
                }
            }
        }

        /// <summary>
        ///   Get render params.
        /// </summary>
        /// <returns>
        ///   Render params.
        /// </returns>
        protected internal   TGIS_ParamsRender  getRender(
        )
        {
            // Created on first use and linked back to this section through Parent.
            if ( render == null ) {
                render = new TGIS_ParamsRender() ;
                render.Parent = this ;
            }
            return render ;
        }

        /// <summary>
        ///   Get line params.
        /// </summary>
        /// <returns>
        ///   Line params.
        /// </returns>
        protected internal   TGIS_ParamsLine    getLine(
        )
        {
            // Same on-demand pattern as getRender. The line group is the one Assign asks for
            // GetSharedParams, so reading Line there also creates it.
            if ( line == null ) {
                line = new TGIS_ParamsLine() ;
                line.Parent = this ;
            }
            return line ;
        }

        /// <summary>
        ///   Get area params.
        /// </summary>
        /// <returns>
        ///   Area params.
        /// </returns>
        protected internal   TGIS_ParamsArea    getArea(
        )
        {
            if ( area == null ) {
                area = new TGIS_ParamsArea() ;
                area.Parent = this ;
            }
            return area ;
        }

        /// <summary>
        ///   Get marker params.
        /// </summary>
        /// <returns>
        ///   Marker params.
        /// </returns>
        protected internal   TGIS_ParamsMarker  getMarker(
        )
        {
            if ( marker == null ) {
                marker = new TGIS_ParamsMarker() ;
                marker.Parent = this ;
            }
            return marker ;
        }

        /// <summary>
        ///   Get labels params.
        /// </summary>
        /// <returns>
        ///   Labels params.
        /// </returns>
        protected internal   TGIS_ParamsLabel   getLabels(
        )
        {
            if ( labels == null ) {
                labels = new TGIS_ParamsLabel() ;
                labels.Parent = this ;
            }
            return labels ;
        }

        /// <summary>
        ///   Get chart params.
        /// </summary>
        /// <returns>
        ///   Chart params.
        /// </returns>
        protected internal   TGIS_ParamsChart   getChart(
        )
        {
            if ( chart == null ) {
                chart = new TGIS_ParamsChart() ;
                chart.Parent = this ;
            }
            return chart ;
        }
        #endregion

        #region Overrides (TGIS_ParamsSection)
            /// <summary>
            ///   Copy all parameters from the source section.
            /// </summary>
            /// <param name="_source">
            ///   Source section.
            /// </param>
            internal void CopyFrom(
                MarshalByRefObject _source
            )
            {
                // A source of any other type only gets the base section copy at the end.
                if ( _source is TGIS_ParamsSectionVector ) {
                    // Query and render are copied only when this section has no shape. A section
                    // attached to a shape keeps its own query and render and takes only the line,
                    // area, marker, label and chart groups.
                    if ( shape == null ) {
                        Query = ( _source as TGIS_ParamsSectionVector ).Query ;
                        Render.assignInternal( ( _source as TGIS_ParamsSectionVector ).Render ) ;
                    }
                    // The properties are read on both sides, so any missing group is created
                    // before copying.
                    Line   .assignInternal( ( _source as TGIS_ParamsSectionVector ).Line    ) ;
                    Area   .assignInternal( ( _source as TGIS_ParamsSectionVector ).Area    ) ;
                    Marker .assignInternal( ( _source as TGIS_ParamsSectionVector ).Marker  ) ;
                    Labels .assignInternal( ( _source as TGIS_ParamsSectionVector ).Labels  ) ;
                    Chart  .assignInternal( ( _source as TGIS_ParamsSectionVector ).Chart   ) ;
                }
                // Base section fields (style, visibility, zoom and scale ranges, legend) are
                // copied after the groups.
                base.Assign( _source ) ;
            }

            /// <inheritdoc/>
            public   virtual void  Dispose()
            {
                // Frees the query and each of the six groups with the same copy-to-local
                // FreeObject pattern, guarded so it happens only once.
                if (!Disposed_) {
                    object lvalue1 = sqlQuery ;
                    GisDefs.FreeObject( ref lvalue1 );
                    sqlQuery = lvalue1 as TGIS_SqlQuery ;
                    object lvalue2 = render ;
                    GisDefs.FreeObject( ref lvalue2 );
                    render = lvalue2 as TGIS_ParamsRender ;
                    object lvalue3 = line ;
                    GisDefs.FreeObject( ref lvalue3 );
                    line = lvalue3 as TGIS_ParamsLine ;
                    object lvalue4 = area ;
                    GisDefs.FreeObject( ref lvalue4 );
                    area = lvalue4 as TGIS_ParamsArea ;
                    object lvalue5 = marker ;
                    GisDefs.FreeObject( ref lvalue5 );
                    marker = lvalue5 as TGIS_ParamsMarker ;
                    object lvalue6 = labels ;
                    GisDefs.FreeObject( ref lvalue6 );
                    labels = lvalue6 as TGIS_ParamsLabel ;
                    object lvalue7 = chart ;
                    GisDefs.FreeObject( ref lvalue7 );
                    chart = lvalue7 as TGIS_ParamsChart ;
                    Disposed_ = true ;
                }
            }



            /// <inheritdoc/>
            public override void Assign(
                MarshalByRefObject _source
            )
            {
                // GetSharedParams returns null when this section's shape is not a TGIS_Shape.
                // Otherwise it returns the shape's own params, created from this section when the
                // shape has none, and the copy goes there instead of into this object.
                TGIS_ParamsSectionVector stub = Line.GetSharedParams() ;
                if ( stub != null ) {
                    stub.CopyFrom( _source ) ;
                }
                else {
                    // No shared target: the copy goes directly into this section.
                    CopyFrom( _source ) ;
                }
            }
            /// <inheritdoc/>
            public override void LoadFromIni(
                TGIS_Ini _ini
            )
            {
                base.LoadFromIni(_ini) ;

                // The current Query is the default, so a missing key keeps the present query; the
                // setter re-prepares only if the text differs.
                Query = _ini.ReadString(TextHelpers.DecodeBase64Unicode("UQB1AGUAcgB5AA=="), Query ) ;
                // The groups read in the same order that SaveToIni writes them.
                Render.LoadFromIni( _ini ) ;
                Line.LoadFromIni( _ini ) ;
                Area.LoadFromIni( _ini ) ;
                Marker.LoadFromIni( _ini ) ;
                Labels.LoadFromIni( _ini ) ;
                Chart.LoadFromIni( _ini ) ;
            }

            /// <inheritdoc/>
            public override void SaveToIni(
                TGIS_Ini _ini
            )
            {
                base.SaveToIni(_ini) ;

                // Writes the query text as stored, "" when there is none, ahead of the groups in
                // the order LoadFromIni expects.
                _ini.WriteString( TextHelpers.DecodeBase64Unicode("UQB1AGUAcgB5AA=="), Query ) ;
                Render.SaveToIni( _ini ) ;
                Line.SaveToIni( _ini ) ;
                Area.SaveToIni( _ini ) ;
                Marker.SaveToIni( _ini ) ;
                Labels.SaveToIni( _ini ) ;
                Chart.SaveToIni( _ini ) ;
            }
        #endregion

        #region Properties
            /// <summary>
            ///   Definition Expression.
            /// </summary>
            [Browsable(false)]
            public   string        Query
            {
                get {
                    return getQuery() ;
                }
                [param: In]
                set {
                    // Goes through setQuery, so the text is parsed and Touch is raised only on a
                    // real change.
                    setQuery( value ) ;
                }
            }
            /// <summary>
            ///   Parsed Definition Expression.
            /// </summary>
            [Browsable(false)]
            public   TGIS_SqlQuery QueryObj         => sqlQuery ;

            /// <summary>
            ///   Render information.
            /// </summary>
            [Browsable(false)]
            public TGIS_ParamsRender  Render
            {
                get
                {
                    // Never null: this getter and the ones below create their group on the first
                    // read.
                    return getRender() ;
                }
            }

            /// <summary>
            ///   Line information.
            /// </summary>
            [Browsable(false)]
            public TGIS_ParamsLine    Line
            {
                get
                {
                    return getLine() ;
                }
            }

            /// <summary>
            ///   Area information.
            /// </summary>
            [Browsable(false)]
            public TGIS_ParamsArea    Area
            {
                get
                {
                    return getArea() ;
                }
            }

            /// <summary>
            ///   Marker information.
            /// </summary>
            [Browsable(false)]
            public TGIS_ParamsMarker  Marker
            {
                get
                {
                    return getMarker() ;
                }
            }

            /// <summary>
            ///   Labels information.
            /// </summary>
            [Browsable(false)]
            public TGIS_ParamsLabel   Labels
            {
                get
                {
                    return getLabels() ;
                }
            }

            /// <summary>
            ///   Chart information.
            /// </summary>
            [Browsable(false)]
            public TGIS_ParamsChart   Chart
            {
                get
                {
                    return getChart() ;
                }
            }
        #endregion
    }
}
