/*
 * Wraps a TMessage so that its WParam is reachable as a handle named Drop, read and written
 * through the inherited GetWParamHandle and SetWParamHandle helpers. MetaClass keeps a single
 * shared Instance, records this type and a parent entry from TWMNoParams, and creates wrappers
 * with or without an underlying TMessage. Its static constructor forces this class's static
 * constructor, which forces Elrevia.Vcl.Units.Messages, so that unit is set up first.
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
    #region Elrevia.Vcl.TWMDropFiles
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
    public class TWMDropFiles : TWMNoParams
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
                FInstanceTypeHandle = typeof(TWMDropFiles).TypeHandle;
                FClassParent         = TWMNoParams.tr.cfs;
            }

            static MetaClass ()
            {
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TWMDropFiles).TypeHandle);
            }

            public virtual System.Object CreateInstance ()
            {
                System.Object Result  = (System.Object)( new TWMDropFiles() );
                return Result;
            }

            public virtual System.Object CreateInstance (Elrevia.Vcl.TMessage Message)
            {
                // The base constructor builds the wrapper from the given TMessage. No check is
                // made here, so a null Message goes straight to the base.
                System.Object Result = (System.Object)( new TWMDropFiles( Message) );
                return Result;
            }
        }
        #endregion //MetaClass 

        #region Drop
        [Browsable(false)]
        [THandle]
        public IntPtr Drop
        {
            [return: THandle]
            get
            {
                // Browsable(false) hides Drop from a designer's property grid. The value is
                // fetched fresh from GetWParamHandle on every read.
                IntPtr Result = GetWParamHandle();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            [param: THandle]
            set { SetWParamHandle( value ); }
        }
        #endregion //Drop

        #region Construction and Destruction

        static TWMDropFiles ()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
        }

        public TWMDropFiles () : base()
        {
        }

        public TWMDropFiles (TMessage Message) : base(Message)
        {
        }

        #endregion //Construction and Destruction
    }
    #endregion //Elrevia.Vcl.TWMDropFiles
}
