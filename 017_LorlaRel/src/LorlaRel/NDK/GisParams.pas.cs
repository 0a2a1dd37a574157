/*
 * Holds a layer section that adds pixel-level parameters to the common section settings. The pixel
 * parameters object is created on the first read of Pixel and linked back to this section through
 * its Parent. Assign, LoadFromIni and SaveToIni then reuse that same object. The nested metadata
 * class builds a singleton at type initialization, records its type handle and the parent section
 * metadata, and creates new sections through CreateInstance. Dispose frees the pixel object once,
 * guarded by Disposed_.
 */
namespace LorlaRel.NDK
{
    #region Import

    using System ;
    using System.ComponentModel ;
    using System.Runtime.InteropServices ;
    using LorlaRel.NDK.Units ;
    #endregion
    /// <summary>Representation of Pixel Section</summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisParams")]
    public class TGIS_ParamsSectionPixel : TGIS_ParamsSection, System.IDisposable
    {
        #region Nested types

        /// <summary>Class TGIS_ParamsSectionPixel metadata.</summary>
        [System.Runtime.InteropServices.ComVisible(false)]
        [CLSCompliant(false)]
        public new class PixelSectionClassInfo
        : TGIS_ParamsSection.SectionClassInfo
        {
            /// <summary>Self instance.</summary>
            public static new TGIS_ParamsSectionPixel.PixelSectionClassInfo PixelSectionInstance ;

            #region PixelSectionClassInfo Constructor

            /// <summary>
            /// Class construtor TGIS_ParamsSectionPixel metadata.
            /// </summary>
            public PixelSectionClassInfo(
            )
            {
                // Records which type this metadata describes and links to the section metadata
                // singleton, so the metadata objects form a chain that mirrors the class
                // hierarchy.
                FInstanceTypeHandle = typeof( TGIS_ParamsSectionPixel ).TypeHandle ;
                FClassParent = TGIS_ParamsSection.SectionClassInfo.SectionInstance ;
            }
            #endregion

            #region Constructor

            /// <summary>
            /// Class construtor metadata instance.
            /// </summary>
            static PixelSectionClassInfo(
            )
            {
                // The singleton is stored before the section's static constructor is forced to
                // run, and that constructor in turn initializes the GisParams unit type.
                PixelSectionInstance = new TGIS_ParamsSectionPixel.PixelSectionClassInfo() ;
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( TGIS_ParamsSectionPixel ).TypeHandle ) ;
            }
            #endregion

            #region Methods

            /// <summary>
            /// Create a new instance object.
            /// </summary>
            /// <returns>
            /// An instance of TGIS_ParamsSectionPixel object.
            /// </returns>
            public override object CreateInstance(
            )
            {
                object result = new TGIS_ParamsSectionPixel() ;
                return result ;
            }
            #endregion
        }
        #endregion

        #region .ctor
        /// <summary>
        ///   Constructor.
        /// </summary>
        public  TGIS_ParamsSectionPixel(
        )
        {
            // Pixel stays null until the first read through Pixel or getPixel, so a section that
            // never uses pixel settings allocates nothing and Dispose frees nothing.
            pixel = null ;
        }

        static TGIS_ParamsSectionPixel(
        )
        {
            // Runs the static constructor of the GisParams unit type before this class is used.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisParams ).TypeHandle ) ;
        }
        #endregion

        #region  Private Fields
            /// <summary>
            /// Owned by this section: getPixel creates it and Dispose frees it.
            /// </summary>
            internal   TGIS_ParamsPixel  pixel ; // Pixel
            /// <summary>
            /// Set by the first Dispose so that a second call frees nothing.
            /// </summary>
            protected internal bool      Disposed_ ;
        #endregion

        #region  Private Methods

        /// <summary>
        ///   Get pixel params.
        /// </summary>
        /// <returns>
        ///   Pixel params.
        /// </returns>
        protected internal   TGIS_ParamsPixel  getPixel(
        )
        {
            // Created on demand; setting Parent ties the new object to the section that owns it.
            if ( pixel == null ) {
                pixel = new TGIS_ParamsPixel() ;
                pixel.Parent = this ;
            }
            return pixel ;
        }
        #endregion

        #region Overrides (TGIS_ParamsSection)

            /// <inheritdoc/>
            public   virtual void  Dispose()
            {
                if (!Disposed_) {
                    // FreeObject takes an object by ref, so the field is copied to a local, freed,
                    // and the result is cast back into the field.
                    object lvalue = pixel ;
                    GisDefs.FreeObject( ref lvalue );
                    pixel = lvalue as TGIS_ParamsPixel ;
                    Disposed_ = true ;
                }
            }
            /// <inheritdoc/>
            public override void Assign(
                MarshalByRefObject _source
            )
            {
                if ( _source is TGIS_ParamsSectionPixel ) {
                    // Pixel is read on both sides, so either pixel object is created first if it
                    // did not exist yet; then the pixel data is copied.
                    Pixel.Assign( ( _source as TGIS_ParamsSectionPixel ).Pixel ) ;
                }
                // Base section fields are copied after the pixel data, and a source of any other
                // type only reaches this base Assign.
                base.Assign( _source ) ;
            }
            /// <inheritdoc/>
            public override void LoadFromIni(
                TGIS_Ini _ini
            )
            {
                // Base section keys are read first, then the pixel parameters read their own keys
                // from the same ini.
                base.LoadFromIni(_ini) ;
                Pixel.LoadFromIni( _ini ) ;
            }

            /// <inheritdoc/>
            public override void SaveToIni(
                TGIS_Ini _ini
            )
            {
                base.SaveToIni(_ini) ;

                // Writes in the same order LoadFromIni reads: base keys first, then pixel keys.
                Pixel.SaveToIni( _ini ) ;
            }
        #endregion

        #region Properties
            /// <summary>
            ///   Pixel level information.
            /// </summary>
            [Browsable(false)]
            public TGIS_ParamsPixel Pixel
            {
                get
                {
                    // Reading this property creates the pixel object when needed, so it never
                    // returns null.
                    return getPixel() ;
                }
            }
        #endregion
    }
}
