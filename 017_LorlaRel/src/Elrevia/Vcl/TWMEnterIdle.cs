/*
 * Wraps a TMessage to expose two raw handles: Source, taken straight from WParam through
 * GetWParam, and Idle, read from LParam through GetLParamHWND. MetaClass holds the shared Instance
 * and creates wrappers either blank or around a TMessage. The static constructors chain so that
 * Elrevia.Vcl.Units.Messages is initialised before first use. Neither property stores a value of
 * its own.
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
    #region Elrevia.Vcl.TWMEnterIdle
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
    public class TWMEnterIdle : TWMNoParams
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
                FInstanceTypeHandle = typeof(TWMEnterIdle).TypeHandle;
                FClassParent         = TWMNoParams.tr.cfs;
            }

            static MetaClass ()
            {
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TWMEnterIdle).TypeHandle);
            }

            public virtual System.Object CreateInstance ()
            {
                System.Object Result  = (System.Object)( new TWMEnterIdle() );
                return Result;
            }

            public virtual System.Object CreateInstance (Elrevia.Vcl.TMessage Message)
            {
                System.Object Result = (System.Object)( new TWMEnterIdle( Message) );
                return Result;
            }
        }
        #endregion //MetaClass 

        #region Source
        [Browsable(false)]
        [THandle]
        public IntPtr Source
        {
            [return: THandle]
            get
            {
                // Source uses the plain GetWParam helper rather than a handle-specific one, so the
                // full WParam comes back as an IntPtr with no conversion in this class.
                IntPtr Result = GetWParam();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            [param: THandle]
            set { SetWParam( value ); }
        }
        #endregion //Source

        #region Idle
        [Browsable(false)]
        [THandle]
        public IntPtr Idle
        {
            [return: THandle]
            get
            {
                // Idle goes through the HWND-specific LParam helpers, while Source above uses the
                // general WParam ones.
                IntPtr Result = GetLParamHWND();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            [param: THandle]
            set { SetLParamHWND( value ); }
        }
        #endregion //Idle

        #region Construction and Destruction

        static TWMEnterIdle ()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
        }

        /// <summary>
        /// The no-argument MetaClass.CreateInstance() uses this constructor.
        /// </summary>
        public TWMEnterIdle () : base()
        {
        }

        public TWMEnterIdle (TMessage Message) : base(Message)
        {
        }

        #endregion //Construction and Destruction
    }
    #endregion //Elrevia.Vcl.TWMEnterIdle
}
