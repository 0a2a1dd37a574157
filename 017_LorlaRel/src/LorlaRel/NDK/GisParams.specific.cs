/*
 * Abstract base for parameter groups, such as TGIS_ParamsVector, that hang under a section through
 * Parent. It resolves the text code page from the parent's owner layer, or from the system when
 * there is none. Touch is passed on to the parent. LoadFromStrings and SaveToStrings move settings
 * between a string list and a temporary TGIS_Ini, which then feeds LoadFromIni or SaveToIni. The
 * nested metadata mirrors the section metadata but returns null from CreateInstance because the
 * class is abstract.
 */
namespace LorlaRel.NDK
{
    #region Import

    using System ;
    using System.ComponentModel ;
    using LorlaRel.NDK.Units ;
    using T_ATStrings = Elrevia.Vcl.TStrings ;
    #endregion
    /// <summary>
    ///   Manage specific parameters section.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisParams")]
    public abstract class TGIS_ParamsSpecific : TGIS_ParamsAbstract
    {
        #region Nested types

        /// <summary>Class TGIS_ParamsSpecific metadata.</summary>
        [System.Runtime.InteropServices.ComVisible(false)]
        [CLSCompliant(false)]
        public new class SpecificClassInfo
        : TGIS_ParamsAbstract.ParamsAbstractClassInfo
        {
            /// <summary>Self instance.</summary>
            public static new TGIS_ParamsSpecific.SpecificClassInfo SpecificInstance ;

            #region SpecificClassInfo Constructor

            /// <summary>
            /// Class construtor TGIS_ParamsSpecific metadata.
            /// </summary>
            public SpecificClassInfo(
            )
            {
                // Records the described type and links to the abstract-params metadata singleton
                // as its parent in the chain.
                FInstanceTypeHandle = typeof( TGIS_ParamsSpecific ).TypeHandle ;
                FClassParent = TGIS_ParamsAbstract.ParamsAbstractClassInfo.ParamsAbstractInstance ;
            }
            #endregion

            #region Constructor

            /// <summary>
            /// Class construtor metadata instance.
            /// </summary>
            static SpecificClassInfo(
            )
            {
                SpecificInstance = new TGIS_ParamsSpecific.SpecificClassInfo() ;
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( TGIS_ParamsSpecific ).TypeHandle ) ;
            }
            #endregion

            #region Methods

            /// <summary>
            /// Create a new instance object.
            /// </summary>
            /// <returns>
            /// Always null; the class is abstract.
            /// </returns>
            public override object CreateInstance(
            )
            {
                // Abstract type: any caller of CreateInstance on this metadata must handle a null
                // result.
                object result = null ;
                return result ;
            }
            #endregion
        }
        #endregion

        #region .ctor
        static TGIS_ParamsSpecific(
        )
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisParams ).TypeHandle ) ;
        }
        #endregion

        #region  Private Fields
            /// <summary>
            /// Normally the owning section; ComputeCodePage and Touch use it only when it is a
            /// TGIS_ParamsAbstract.
            /// </summary>
            internal   MarshalByRefObject parent ; // Parent
        #endregion

        #region  Private Methods

        /// <summary>
        ///   Get codepage.
        /// </summary>
        /// <returns>
        ///   Code page.
        /// </returns>
        internal   int     ComputeCodePage(
        )
        {
            // Starts with this object's own owner and switches to the parent's owner when Parent
            // is a params object. For example, a group under a TGIS_ParamsSectionVector takes its
            // code page from that section's owner layer.
            TGIS_ParamsAbstract stub = this ;
            if ( Parent is TGIS_ParamsAbstract ) {
                stub = Parent as TGIS_ParamsAbstract ;
            }
            int result;

            // The owner and its layer must both exist; otherwise the system code page is returned.
            if ( ( stub.owner != null ) &&
                 ( stub.owner.Layer != null )
               ) {
                result = ( stub.owner.Layer as TGIS_LayerAbstract ).CodePage ;
            }
            else {
                result = GisDefs.GisSystemCodePage() ;
            }

            return result ;
        }
        #endregion

        #region Overrides (TGIS_ParamsAbstract)
            /// <inheritdoc/>
            public void Touch()
            {
                // Marks this object as changed, then marks the parent too, so the change is
                // visible at section level.
                base.Touch() ;
                if (
                       ( Parent != null ) &&
                       ( Parent is TGIS_ParamsAbstract )
                   ) {
                    ( Parent as TGIS_ParamsAbstract ).Touch() ;
                }
            }

            /// <inheritdoc/>
            public virtual void LoadFromStrings(
                T_ATStrings _str
            )
            {
                // A temporary ini with no backing file, used only to parse the string list.
                TGIS_Ini ini = new TGIS_Ini( null, "" ) ;
                try {
                    // An extra first line, built by Format from two encoded strings, is inserted
                    // before the list is handed to the ini object. It is deleted right after, so
                    // the caller's list ends with the same lines it started with.
                    _str.Insert(0,Elrevia.Vcl.Units.SysUtils.Format(TextHelpers.DecodeBase64Unicode("WwAlAHMAXQA="),new object[] { TextHelpers.DecodeBase64Unicode("VABhAHQAdQBrAEcASQBTACAATABhAHkAZQByAA==") }));
                    ini.IniObj.SetStrings(_str);
                    _str.Delete(0);

                    // Detaches any layer from the ini before LoadFromIni reads from it.
                    ini.SetLayer( null ) ;
                    LoadFromIni( ini ) ;
                }
                finally {
                    // Freed in finally, so the temporary ini is released even if loading throws.
                    ini.Free() ;
                }
            }

            /// <inheritdoc/>
            public virtual void SaveToStrings(
                T_ATStrings _str
            )
            {
                TGIS_Ini ini = new TGIS_Ini( null, "" ) ;
                try {
                    // Keys are written into the empty temporary ini and then copied out into _str.
                    SaveToIni( ini ) ;
                    ini.IniObj.GetStrings( _str ) ;
                    // Drops the first line the ini produces, the counterpart of the extra line
                    // LoadFromStrings inserts.
                    _str.Delete( 0 ) ;
                }
                finally {
                    ini.Free() ;
                }
            }
        #endregion

        #region Properties
            /// <summary>
            ///   Parent.
            /// </summary>
            [Browsable(false)]
            public   MarshalByRefObject  Parent {
                get {
                    return parent ;
                }
                set {
                    parent = value ;
                }
            }

            /// <summary>
            ///   Code page used for text decoding/encoding.
            /// </summary>
            [Browsable(false)]
            public   int                 CodePage
            {
                get
                {
                    // Computed on every read, so it follows any change of the owner or its layer.
                    return ComputeCodePage() ;
                }
            }
        #endregion
    }
}
