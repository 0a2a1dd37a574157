using Elrevia.Vcl;
namespace LorlaRel.NDK
{
#region Class TGIS_ProjectionList (declaration)


/// <summary>
///   List of all predefined projections.
/// </summary>
[Elrevia.Delphi.TUnitName( "LorlaRel.NDK.GisProjections" )]
public class TGIS_ProjectionList :
    TGIS_ThreadClass
{

    #region Fields
    /// <summary>
    /// Projection codes kept sorted, each mapped to a projection this list owns and frees in
    /// Dispose.
    /// </summary>
    internal Elrevia.Vcl.TStringList projectionIndex ;
    [System.CLSCompliant(false)]
    [System.Runtime.InteropServices.ComVisible(false)]
    public class ProjectionListFactory : TGIS_ThreadClass.MetaClass 
    {
        public static TGIS_ProjectionList.ProjectionListFactory Instance;
        public virtual object CreateList(  ) 
        {
            object result = (object)(new TGIS_ProjectionList(  ));
            return result;
        }
        public ProjectionListFactory(  ) 
        {
            FInstanceTypeHandle = typeof( TGIS_ProjectionList ).TypeHandle;
            FClassParent = TGIS_ThreadClass.MetaClass.Instance;
        }
        static ProjectionListFactory(  ) 
        {
            // The factory instance is created before the list's class constructor is forced to
            // run.
            Instance = new TGIS_ProjectionList.ProjectionListFactory(  );
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( TGIS_ProjectionList ).TypeHandle );
        }
    }

    #endregion //Fields

    #region Properties

        /// <summary>
        ///   Gets the count of projection entries.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public int Count
        {
            get
            {
                int result = getCount() ;
                return result;
            }
        } // Count

        /// <summary>
        ///   Current projection abstract.
        /// </summary>
        /// <param name="_idx">position of the projection on the list; position must be in range [0...Count-1] </param>
        /// <returns>projection</returns>
        /// <remarks>
        ///   Do not free this object, it is controlled by a parent class.
        /// </remarks>
        [System.Runtime.CompilerServices.IndexerName("Projection")]
        [System.ComponentModel.Browsable(false)]
        public TGIS_ProjectionAbstract this[ int _idx ]
        {
            get
            {
                TGIS_ProjectionAbstract result = getProjection(_idx) ;
                return result;
            }
        } // Projection
    #endregion Properties

    #region Constructors
        public TGIS_ProjectionList(  ) : 
                base(  )
        {
            projectionIndex = new Elrevia.Vcl.TStringList(  );
            // Find performs a binary search and only works on a sorted list. Turning Sorted off
            // would break AddEx and FindEx.
            projectionIndex.Sorted = true;
        } // TGIS_ProjectionList

        static TGIS_ProjectionList()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisProjections).TypeHandle);
        }
    #endregion Constructors

    #region Methods
        /// <summary>
        /// Disposed_ makes repeated calls do nothing. Owned projections are freed before the index
        /// itself.
        /// </summary>
        public override void 
                                                Dispose(  )
        {
            if( !Disposed_ )
            {
                // Slots without an object are skipped.
                for( int i = projectionIndex.Count - 1 ; i >= 0 ; i-- )
                {
                    if( projectionIndex.get_Objects( i ) != null )
                    {
                        ( projectionIndex.get_Objects( i ) as TGIS_ProjectionAbstract ).Free(  );
                    }
                }
                object list = projectionIndex;
                // FreeObject takes the list by reference, so the field is reassigned from whatever
                // it leaves in list.
                LorlaRel.NDK.Units.GisDefs.FreeObject( ref list );
                projectionIndex = list as Elrevia.Vcl.TStringList ;
                base.Dispose(  );
                Disposed_ = true;
            }
        } // Dispose

        /// <summary>
        ///   Add a projection to the list. The _projection object is freed in
        ///   destructor.
        /// </summary>
        /// <param name="_projection">projection to be added</param>
        /// <remarks>
        ///   If projection with the same Code already exists, for is replaced
        /// </remarks>
        public void 
                                                AddEx(
                                                       TGIS_ProjectionAbstract _projection
                                                     )
        {
            // The lock is taken before the try, so the finally only unlocks a lock this call
            // actually holds.
            LockThread();
            int idx = 0;
            try
            {
                // An existing projection with the same code is freed here. The caller's object
                // then takes its slot.
                if( projectionIndex.Find( _projection.Code, ref idx ) )
                {
                    if( projectionIndex.get_Objects( idx ) != null )
                    {
                        ( projectionIndex.get_Objects( idx ) as TGIS_ProjectionAbstract ).Free(  );
                    }
                }
                // With the default Duplicates setting of a sorted TStringList, Add returns the
                // existing index for a known code. set_Objects then overwrites the freed entry
                // rather than adding a second one.
                idx = projectionIndex.Add( _projection.Code );
                projectionIndex.set_Objects( idx, _projection ) ;
            }
            finally
            {
                UnlockThread();
            }
        } // AddEx

        /// <summary>
        ///   Find a projection by its code.
        /// </summary>
        /// <param name="_code">code of the projection to be find</param>
        /// <returns>instance of a found projection otherwise null.</returns>
        /// <remarks>
        ///   Do not free found projection since is controlled by the TGIS_ProjectionList
        /// </remarks>
        public TGIS_ProjectionAbstract 
                                                FindEx(
                                                        string _code
                                                      )
        {
            TGIS_ProjectionAbstract result;
            LockThread();
            int i = 0;
            try
            {
                if( projectionIndex.Find( _code, ref i ) )
                {
                    result = projectionIndex.get_Objects( i ) as TGIS_ProjectionAbstract ;
                }
                else
                {
                    result = null;
                }
            }
            finally
            {
                // The result is read under the lock but returned after unlocking. The object still
                // belongs to the list, and a later AddEx with the same code frees it.
                UnlockThread();
            }
            return result;
        } // FindEx

        /// <summary>
        ///   Gets the count of projection entries.
        /// </summary>
        /// <returns>number of projections</returns>
        protected internal int 
                                                getCount(  )
        {
            int result;
            LockThread();
            try
            {
                result = projectionIndex.Count;
                return result;
            }
            finally
            {
                UnlockThread();
            }
        } // getCount

        /// <summary>
        ///   Current projection abstract.
        /// </summary>
        /// <param name="_idx">
        ///   position of the projection on the list; position must be in range
        ///   [0...Count-1]
        /// </param>
        /// <returns>projection</returns>
        /// <remarks>
        ///   Do not free this object, it is controlled by a parent class.
        /// </remarks>
        protected internal TGIS_ProjectionAbstract 
                                                getProjection(
                                                               int _idx
                                                             )
        {
            TGIS_ProjectionAbstract result;
            LockThread();
            try
            {
                // _idx is not checked here, so the caller must keep it within 0…Count−1.
                result = projectionIndex.get_Objects( _idx ) as TGIS_ProjectionAbstract ;
                return result;
            }
            finally
            {
                UnlockThread();
            }
        } // getProjection

        /// <summary>
        ///   Read named projection from INI file.
        /// </summary>
        /// <param name="_ini">ini file</param>
        /// <returns>created projection</returns>
        public TGIS_ProjectionAbstract 
                                                CreateFromIni(
                                                               TGIS_Ini _ini
                                                             )
        {
            TGIS_ProjectionAbstract result;
            LockThread();
            try
            {
                // A missing code key in the file falls back to the default code given in the call.
                // An unknown code returns null.
                result = LorlaRel.NDK.Units.GisProjections.ProjectionList.FindEx( _ini.ReadString( TextHelpers.DecodeBase64Unicode( "UAByAG8AagBlAGMAdABpAG8AbgAuAEMAbwBkAGUA" ), TextHelpers.DecodeBase64Unicode( "RwBFAEQA" ) ) ) ;
                if( result == null )
                {
                    Elrevia.Delphi.Units.System.baf = null;
                    return null ;
                }
                // Works on a copy, so loading settings never changes the registered prototype. The
                // copy belongs to the caller.
                result = result.CreateCopy(  );
                result.LoadFromIni( _ini );
            }
            finally
            {
                UnlockThread();
            }
            return result;
        } // CreateFromIni

        /// <summary>
        ///   Read named projection from INI file.
        /// </summary>
        /// <param name="_ini">ini file</param>
        /// <returns>loaded projection</returns>
        public TGIS_ProjectionAbstract 
                                                LoadFromIni(
                                                             TGIS_Ini _ini
                                                           )
        {
            TGIS_ProjectionAbstract result;
            LockThread();
            try
            {
                result = LorlaRel.NDK.Units.GisProjections.ProjectionList.FindEx( _ini.ReadString( TextHelpers.DecodeBase64Unicode( "UAByAG8AagBlAGMAdABpAG8AbgAuAEMAbwBkAGUA" ), "" ) ) ;
                if( result == null )
                {
                    Elrevia.Delphi.Units.System.baf = null;
                    return null ;
                }
                // Unlike CreateFromIni, this loads the settings into the registered instance
                // itself, so every user of that code sees the new values.
                result.LoadFromIni( _ini );
            }
            finally
            {
                UnlockThread();
            }
            return result;
        } // LoadFromIni

        /// <summary>
        ///   Write named projection to INI file
        ///   Save a copy of given projection.
        /// </summary>
        /// <param name="_ini">ini file</param>
        /// <param name="_proj">
        ///   projection to be written; if null, name of the projection will be set to
        ///   ''
        /// </param>
        public void 
                                                SaveToIni(
                                                           TGIS_Ini _ini,
                                                           TGIS_ProjectionAbstract _proj
                                                         )
        {
            LockThread();
            try
            {
                if( _proj != null )
                {
                    _proj.SaveToIni( _ini );
                }
                else
                {
                    // With no projection, only an empty code is written and no other settings are
                    // stored.
                    _ini.WriteString( TextHelpers.DecodeBase64Unicode( "UAByAG8AagBlAGMAdABpAG8AbgAuAEMAbwBkAGUA" ), "" ) ;
                }
            }
            finally
            {
                UnlockThread();
            }
        } // SaveToIni
    #endregion Methods
} // TGIS_ProjectionList
#endregion Class TGIS_ProjectionList (declaration)
}
