/*
 * Keeps password entries in a string list of name=value lines. Each key is the upper-cased join of
 * a name and a key around an encoded separator. Every public operation holds the TGIS_ThreadClass
 * lock on this list for its whole body and releases it in finally, so calls on one list do not
 * interleave. Merge copies another list's entries over matching keys. Dispose frees the list once
 * before the base disposal runs.
 */
namespace LorlaRel.NDK
{
    #region Import

    using System ;
    using System.Runtime.InteropServices ;
    using LorlaRel.NDK.Units ;
    using T_AStringList = Elrevia.Vcl.TStringList ;
    #endregion
    /// <summary>
    ///   Password list used for projects.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisDefs")]
    public class TGIS_PasswordList : TGIS_ThreadClass
    {
        #region Nested types

        /// <summary>Class TGIS_PasswordList metadata.</summary>
        [System.Runtime.InteropServices.ComVisible(false)]
        [CLSCompliant(false)]
        public new class PasswordListClassInfo
        : TGIS_ThreadClass.MetaClass
        {
            /// <summary>Self instance.</summary>
            public static new TGIS_PasswordList.PasswordListClassInfo PasswordListInstance ;

            #region PasswordListClassInfo Constructor

            /// <summary>
            /// Class construtor TGIS_PasswordList metadata.
            /// </summary>
            public PasswordListClassInfo(
            )
            {
                // Records the described type and links to the thread-class metadata instance as
                // its parent.
                FInstanceTypeHandle = typeof( TGIS_PasswordList ).TypeHandle ;
                FClassParent = TGIS_ThreadClass.MetaClass.Instance ;
            }
            #endregion

            #region Constructor

            /// <summary>
            /// Class construtor metadata instance.
            /// </summary>
            static PasswordListClassInfo(
            )
            {
                PasswordListInstance = new TGIS_PasswordList.PasswordListClassInfo() ;
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( TGIS_PasswordList ).TypeHandle ) ;
            }
            #endregion

            #region Methods

            /// <summary>
            /// Create a new instance object.
            /// </summary>
            /// <returns>
            /// An instance of TGIS_PasswordList object.
            /// </returns>
            public virtual object CreateInstance(
            )
            {
                object result = new TGIS_PasswordList() ;
                return result ;
            }
            #endregion
        }
        #endregion

        #region .ctor
        /// <summary>
        ///   Create an unique password list object.
        /// </summary>
        public TGIS_PasswordList(
        )
        {
            // The string list is owned by this object and released in Dispose.
            entries = new T_AStringList() ;
        }
        #endregion

        #region Static constructor
        static TGIS_PasswordList(
        )
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisDefs ).TypeHandle ) ;
        }
        #endregion

        #region  Private Fields
            /// <summary>
            /// Each line has the form KEY=value, which get_Values and set_Values look up by the
            /// part before the equals sign.
            /// </summary>
            internal T_AStringList entries ; // FList
        #endregion

        #region Overrides (TGIS_ThreadClass)

            /// <inheritdoc/>
            public override void Dispose()
            {
                if (!Disposed_) {
                    // FreeObject takes a ref object, so the field goes through a local and is cast
                    // back.
                    object lvalue = entries ;
                    GisDefs.FreeObject( ref lvalue );
                    entries = lvalue as T_AStringList ;
                    // Base disposal runs after the list is freed; Disposed_ keeps a second call
                    // from freeing again.
                    base.Dispose() ;
                    Disposed_ = true ;
                }
            }
        #endregion

        #region Public Methods

        /// <summary>
        ///  Clear the password list.
        /// </summary>
        public void Clear
        (
        )
        {
            LockThread() ;
            try {
                entries.Clear();
            }
            finally {
                UnlockThread() ;
            }
        }

        /// <summary>
        ///   Merge two password lists.
        /// </summary>
        /// <param name="_lst">
        ///   Second password list
        /// </param>
        public void Merge
        (
            [In] TGIS_PasswordList _lst
        )
        {
            // A null list is ignored without taking the lock.
            if ( _lst != null ) {
                LockThread() ;
                try {
                    int i = 0;
                    // Loop over indices 0 to Count-1. For Count 3, stop becomes 2 and then 3, and
                    // i takes 0, 1 and 2; an empty source gives stop -1 and skips the loop.
                    int stop = _lst.entries.Count - 1;
                    if ( stop >= i ) {
                        stop++ ;
                        do {
                            // Keys are copied as stored, already upper-cased, and set_Values
                            // replaces any entry of this list with the same name.
                            var name = _lst.entries.get_Names( i );
                            entries.set_Values( name, _lst.entries.get_Values( name ) );
                            i++;
                        } while (i != stop);
                    }
                }
                finally {
                    UnlockThread() ;
                }
            }
        }

        /// <summary>
        ///   Add a password to the list.
        /// </summary>
        /// <param name="_name">
        ///   password name
        /// </param>
        /// <param name="_key">
        ///   password key
        /// </param>
        /// <param name="_value">
        ///   password value
        /// </param>
        public void Add
        (
            [In] string _name,
            [In] string _key,
            [In] string _value
        )
        {
            LockThread() ;
            try {
                // An empty value is never passed to set_Values, so Add with "" leaves the list as
                // it was.
                if (
                       ( string.Compare( _value, "" ) != 0 )
                ) {
                    string _tmp;
                    // Upper-casing makes the key case-insensitive: Add("Db","User","x") stores the
                    // key formed from DB, the separator and USER, and Get("db","user") builds the
                    // same key.
                    if ( string.Compare( ( _name + TextHelpers.DecodeBase64Unicode("LgA=") + _key ), null ) != 0 ) {
                        _tmp = ( _name + TextHelpers.DecodeBase64Unicode("LgA=") + _key ).ToUpper() ;
                    }
                    else {
                        _tmp = "" ;
                    }
                    // set_Values replaces a value already stored under the same key rather than
                    // adding a duplicate line.
                    entries.set_Values( _tmp, _value ) ;
                }
            }
            finally {
                UnlockThread() ;
            }
        }

        /// <summary>
        ///   Get password.
        /// </summary>
        /// <param name="_name">
        ///   password name
        /// </param>
        /// <param name="_key">
        ///   password key
        /// </param>
        /// <returns>
        ///   Password,  or "" if not found.
        /// </returns>
        public string Get
        (
            [In] string _name,
            [In] string _key
        )
        {
            LockThread() ;
            try {
                string _tmp ;
                // Built exactly as in Add, so the lookup matches stored keys.
                if ( string.Compare( ( _name + TextHelpers.DecodeBase64Unicode("LgA=") + _key ), null ) != 0 ) {
                    _tmp = ( _name + TextHelpers.DecodeBase64Unicode("LgA=") + _key ).ToUpper() ;
                }
                else {
                    _tmp = "" ;
                }
                // An absent key yields the list's empty value, which the summary documents as "".
                return  entries.get_Values(_tmp);
            }
            finally {
                UnlockThread() ;
            }
        }

        /// <summary>
        ///   Check password value.
        /// </summary>
        /// <param name="_name">
        ///   password name
        /// </param>
        /// <param name="_key">
        ///   password key
        /// </param>
        /// <param name="_value">
        ///   password value
        /// </param>
        /// <returns>
        ///   True, if given password value is present
        /// </returns>
        public bool Check
        (
            [In] string _name,
            [In] string _key,
            [In] string _value
        )
        {
            LockThread() ;
            try {
                string _tmp ;
                if ( string.Compare( ( _name + TextHelpers.DecodeBase64Unicode("LgA=") + _key ), null ) != 0 ) {
                    _tmp = ( _name + TextHelpers.DecodeBase64Unicode("LgA=") + _key ).ToUpper() ;
                }
                else {
                    _tmp = "" ;
                }
                // Only the key is case-insensitive; the stored value is compared with _value
                // through the default culture-aware, case-sensitive string.Compare.
                return  string.Compare( entries.get_Values( _tmp ), _value ) == 0 ;
            }
            finally {
                UnlockThread() ;
            }
        }
        #endregion
    }
}
