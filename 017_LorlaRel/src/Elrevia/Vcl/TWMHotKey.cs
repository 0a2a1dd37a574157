/*
 * Wraps a TMessage so its WParam is available as HotKey, passed through unchanged as an IntPtr by
 * GetWParam and SetWParam. MetaClass keeps a shared Instance with this type's handle and a parent
 * entry from TWMNoParams, and creates wrappers empty or around a TMessage. The static constructors
 * chain so that Elrevia.Vcl.Units.Messages is set up first.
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
    #region Elrevia.Vcl.TWMHotKey
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
    public class TWMHotKey : TWMNoParams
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
                FInstanceTypeHandle = typeof(TWMHotKey).TypeHandle;
                FClassParent         = TWMNoParams.tr.cfs;
            }

            static MetaClass ()
            {
                // Running TWMHotKey's static constructor from here means that any use of MetaClass
                // also initialises the Messages unit, through the chain below.
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TWMHotKey).TypeHandle);
            }

            public virtual System.Object CreateInstance ()
            {
                System.Object Result  = (System.Object)( new TWMHotKey() );
                return Result;
            }

            public virtual System.Object CreateInstance (Elrevia.Vcl.TMessage Message)
            {
                System.Object Result = (System.Object)( new TWMHotKey( Message) );
                return Result;
            }
        }
        #endregion //MetaClass 

        #region HotKey
        [Browsable(false)]
        [THandle]
        public IntPtr HotKey
        {
            [return: THandle]
            get
            {
                // HotKey returns the whole WParam as an IntPtr, so comparing it with an int
                // identifier needs a conversion such as ToInt32().
                IntPtr Result = GetWParam();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            [param: THandle]
            set { SetWParam( value ); }
        }
        #endregion //HotKey

        #region Construction and Destruction

        static TWMHotKey ()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
        }

        public TWMHotKey () : base()
        {
        }

        public TWMHotKey (TMessage Message) : base(Message)
        {
        }

        #endregion //Construction and Destruction
    }
    #endregion //Elrevia.Vcl.TWMHotKey
}
