/*
 * Presents a TMessage whose WParam is exposed as the handle Ctl and whose LParam is treated as a
 * pointer to a tagDELETEITEMSTRUCT, copied in and out with Marshal. As in the sibling wrappers,
 * MetaClass holds a shared Instance and creates instances empty or from a TMessage. The static
 * constructors chain so that Elrevia.Vcl.Units.Messages is initialised first. Reading
 * DeleteItemStruct gives a detached copy, and edits reach native memory only when the value is
 * assigned back.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.ComponentModel;
using Elrevia.Vcl.Design;
using Elrevia.Delphi;
using Elrevia.Delphi.System;
namespace Elrevia.Vcl
{
    #region Elrevia.Vcl.TWMDeleteItem
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
    public class TWMDeleteItem : TWMNoParams
    {
        #region MetaClass 
        [CLSCompliantAttribute(false)]
        [ComVisibleAttribute(false)]
        public class MetaClass 
            : TWMNoParams.tr
        {
            public static MetaClass Instance = new MetaClass();

            public MetaClass ()
            {
                FInstanceTypeHandle = typeof(TWMDeleteItem).TypeHandle;
                FClassParent         = TWMNoParams.tr.cfs;
            }

            static MetaClass ()
            {
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TWMDeleteItem).TypeHandle);
            }

            public virtual System.Object CreateInstance ()
            {
                System.Object Result  = (System.Object)( new TWMDeleteItem() );
                return Result;
            }

            public virtual System.Object CreateInstance (Elrevia.Vcl.TMessage Message)
            {
                System.Object Result = (System.Object)( new TWMDeleteItem( Message) );
                return Result;
            }
        }
        #endregion //MetaClass 

        #region Construction and Destruction

        static TWMDeleteItem ()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
        }

        public TWMDeleteItem () : base()
        {
        }

        public TWMDeleteItem (TMessage Message) : base(Message)
        {
        }

        #endregion //Construction and Destruction

        #region DeleteItemStruct
        protected internal tagDELETEITEMSTRUCT GetDeleteItemStruct ()
        {
            // PtrToStructure builds a new managed value from the bytes at LParam, so LParam must
            // point at memory laid out as a tagDELETEITEMSTRUCT for the fields read back to mean
            // anything.
            tagDELETEITEMSTRUCT Result = (tagDELETEITEMSTRUCT)System.Runtime.InteropServices.Marshal.PtrToStructure( this.LParam, typeof(tagDELETEITEMSTRUCT));
            return Result;
        }

        protected internal void SetDeleteItemStruct (tagDELETEITEMSTRUCT Value)
        {
            // The value is written to OriginalMessage.LParam with fDeleteOld set to false, so the
            // bytes already there are overwritten without Marshal releasing anything they
            // referenced.
            Marshal.StructureToPtr( Value, OriginalMessage.LParam, false);
        }

        [Browsable(false)]
        [THandle]
        public IntPtr Ctl
        {
            [return: THandle]
            get
            {
                IntPtr Result = GetWParamHWND();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            [param: THandle]
            set { SetWParamHWND( value ); }
        }

        [Browsable(false)]
        public tagDELETEITEMSTRUCT DeleteItemStruct
        {
            get
                {
                    // Each get re-reads the native memory, so two reads can differ if the
                    // pointed-to structure changed between them.
                    tagDELETEITEMSTRUCT Result = GetDeleteItemStruct();
                    return Result;
                }

            set { SetDeleteItemStruct( value ); }
        }
        #endregion //DeleteItemStruct
    }
    #endregion //Elrevia.Vcl.TWMDeleteItem
}
