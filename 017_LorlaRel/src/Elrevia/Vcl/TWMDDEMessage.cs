/*
 * Wraps a TMessage so that its WParam can be read and written as a window handle named PostingApp,
 * on top of TWMNoParams. The nested MetaClass keeps one shared Instance, records this type's
 * handle and a parent entry taken from TWMNoParams, and builds new instances either empty or
 * around an existing TMessage. The static constructors chain: touching MetaClass runs this class's
 * static constructor, which in turn runs the one for Elrevia.Vcl.Units.Messages, so that unit is
 * initialised before any wrapper is created.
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
    #region Elrevia.Vcl.TWMDDEMessage
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
    public class TWMDDEMessage : TWMNoParams
    {
        #region MetaClass 
        [CLSCompliantAttribute(false)]
        [ComVisibleAttribute(false)]
        public class MetaClass 
            : TWMNoParams.tr
        {
            /// <summary>
            /// Static field initialisers run before the static constructor body below, so Instance
            /// exists before RunClassConstructor is called, and it is built once per application
            /// domain.
            /// </summary>
            public static MetaClass Instance = new MetaClass();

            public MetaClass ()
            {
                FInstanceTypeHandle = typeof(TWMDDEMessage).TypeHandle;
                FClassParent         = TWMNoParams.tr.cfs;
            }

            static MetaClass ()
            {
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TWMDDEMessage).TypeHandle);
            }

            public virtual System.Object CreateInstance ()
            {
                System.Object Result  = (System.Object)( new TWMDDEMessage() );
                return Result;
            }

            public virtual System.Object CreateInstance (Elrevia.Vcl.TMessage Message)
            {
                System.Object Result = (System.Object)( new TWMDDEMessage( Message) );
                return Result;
            }
        }
        #endregion //MetaClass 

        #region PostingApp
        [Browsable(false)]
        [THandle]
        public IntPtr PostingApp
        {
            [return: THandle]
            get
            {
                // No field caches the handle here, so each read calls GetWParamHWND anew.
                IntPtr Result = GetWParamHWND();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            [param: THandle]
            set { SetWParamHWND( value ); }
        }
        #endregion //PostingApp

        #region Construction and Destruction

        static TWMDDEMessage ()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
        }

        public TWMDDEMessage () : base()
        {
        }

        public TWMDDEMessage (TMessage Message) : base(Message)
        {
        }

        #endregion //Construction and Destruction
    }
    #endregion //Elrevia.Vcl.TWMDDEMessage
}
