/*
 * Keeps a thread-locked table of aliases and their values, stored in a string list as name=value
 * pairs. Add and Get upper-case the alias, so lookups ignore its letter case. Resolve hands a
 * whole string and the list to the GisDefs template producer. Every public operation takes the
 * thread lock and releases it in a finally block. A nested metaclass holds a single shared
 * instance and can create new alias lists.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

using Elrevia.Delphi;

using Elrevia.Vcl;

namespace LorlaRel.NDK
{
    using PObj = System.Object;

    [TUnitName("LorlaRel.NDK.GisDefs")]
    public class TGIS_AliasList : TGIS_ThreadClass
    {
        #region Static

        static TGIS_AliasList()
        {
            // Runs the GisDefs unit's static constructor first, because the methods below call
            // into that unit.
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisDefs).TypeHandle);
        }

        #endregion

        #region TGIS_AliasList

        /// <summary>
        /// Holds one name=value entry per upper-cased alias; all methods share it under the thread
        /// lock.
        /// </summary>
        internal TStringList list;

        #region Constructors

        public   TGIS_AliasList()
        {
          list = new TStringList() ;
        }

        #endregion

        #region Dispose

        public override void Dispose() 
        {
          // The flag makes repeated Dispose calls free the list only once.
          if (!Disposed_) {
            // FreeObject takes a ref Object, so the field goes through a local and is read back
            // afterwards.
            Object flist = list; LorlaRel.NDK.Units.GisDefs.FreeObject(ref flist); list = flist as TStringList;
            base.Dispose();
            Disposed_ = true;
          }
        }

        #endregion

        public void Clear(
           )
        {
          LockThread() ;
          try {
            list.Clear();
          }
          finally {
            UnlockThread() ;
          }
        }

        public void Add([In] System.String _alias,
                        [In] System.String _value
                           )
        {
          LockThread() ;
          try {
            // A null or empty value is ignored, so Add("srv", "") leaves any existing "SRV" entry
            // unchanged.
            if (!String.IsNullOrEmpty(_value)) {
              // "Srv" and "SRV" map to the same key; a null alias becomes the empty name.
              System.String name = String.IsNullOrEmpty(_alias)
                                   ? ""
                                   : _alias.ToUpper();
              list.set_Values(name, _value);
            }
          }
          finally {
            UnlockThread() ;
          }
        }

        public   System.String Get([In] System.String _alias
                                       ) 
        {
            System.String res;
            LockThread() ;
            try {
              // Uses the same normalization as Add, so a lookup written in any case finds the
              // stored entry.
              System.String name = String.IsNullOrEmpty(_alias)
                                   ? ""
                                   : _alias.ToUpper();
              res = list.get_Values(name);
            }
            finally {
              UnlockThread() ;
            }
            return res;
        }

        public   System.String Resolve([In] System.String _string
                                       )
        {
          LockThread() ;
          try {
            // Returning inside try still runs UnlockThread in the finally block.
            return LorlaRel.NDK.Units.GisDefs.TemplateProducer(_string,list,null,true);
          }
          finally {
            UnlockThread() ;
          }
        }

        #endregion

        
        [CLSCompliant(false), 
        ComVisible(false)]
        public new class yi : TGIS_ThreadClass.MetaClass
        {
            #region Static

            public static TGIS_AliasList.yi ClassInstance;

            static yi()
            {
                // The shared instance is set before the outer class's static constructor is forced
                // to run.
                ClassInstance = new TGIS_AliasList.yi();
                RuntimeHelpers.RunClassConstructor(typeof(TGIS_AliasList).TypeHandle);
            }

            #endregion

            #region Constructors

            public   yi()
            {
                FInstanceTypeHandle = typeof(TGIS_AliasList).TypeHandle;
                FClassParent = TGIS_ThreadClass.MetaClass.Instance;
            }

            #endregion

            #region Virtual functions

            public virtual PObj CreateInstance()
            {
               Object res = new TGIS_AliasList();
               return res;
            }

            #endregion

        }
    }


}
