/*
 * Lets code treat a TMessage as carrying a window handle in WParam, exposed as Ctl, and a pointer
 * in LParam to a tagDRAWITEMSTRUCT, which DrawItemStruct copies out and back with Marshal. The
 * nested MetaClass holds a shared Instance and can build an empty wrapper or one around an
 * existing TMessage. The static constructors chain so that Elrevia.Vcl.Units.Messages is
 * initialised before the first wrapper is created.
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
    #region Elrevia.Vcl.TWMDrawItem
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
    public class TWMDrawItem : TWMNoParams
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
                FInstanceTypeHandle = typeof(TWMDrawItem).TypeHandle;
                FClassParent         = TWMNoParams.tr.cfs;
            }

            static MetaClass ()
            {
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TWMDrawItem).TypeHandle);
            }

            public virtual System.Object CreateInstance ()
            {
                System.Object Result  = (System.Object)( new TWMDrawItem() );
                return Result;
            }

            public virtual System.Object CreateInstance (Elrevia.Vcl.TMessage Message)
            {
                System.Object Result = (System.Object)( new TWMDrawItem( Message) );
                return Result;
            }
        }
        #endregion //MetaClass 

        #region Construction and Destruction

        static TWMDrawItem ()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
        }

        public TWMDrawItem () : base()
        {
        }

        public TWMDrawItem (TMessage Message) : base(Message)
        {
        }

        #endregion //Construction and Destruction

        #region DrawItemStruct
        protected internal tagDRAWITEMSTRUCT GetDrawItemStruct ()
        {
            // A structure read here is a snapshot: changing a field of the returned value does
            // nothing to the native memory until DrawItemStruct is assigned again.
            tagDRAWITEMSTRUCT Result = (tagDRAWITEMSTRUCT)System.Runtime.InteropServices.Marshal.PtrToStructure( this.LParam, typeof(tagDRAWITEMSTRUCT));
            return Result;
        }

        protected internal void SetDrawItemStruct (tagDRAWITEMSTRUCT Value)
        {
            // StructureToPtr with fDeleteOld set to false copies Value over the memory at
            // OriginalMessage.LParam without first freeing what was there. That memory must be
            // large enough to hold a tagDRAWITEMSTRUCT.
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
        public tagDRAWITEMSTRUCT DrawItemStruct
        {
            get
                {
                    // A typical edit is read, change, write back: var s = msg.DrawItemStruct;
                    // change a field of s; msg.DrawItemStruct = s.
                    tagDRAWITEMSTRUCT Result = GetDrawItemStruct();
                    return Result;
                }

            set { SetDrawItemStruct( value ); }
        }
        #endregion //DrawItemStruct
    }
    #endregion //Elrevia.Vcl.TWMDrawItem
}
