/*
 * Wraps a TMessage to expose Focus, a window handle read from WParam through GetWParamHWND, and
 * InitParam, the raw LParam read through GetLParam. MetaClass provides a shared Instance and
 * CreateInstance overloads for a blank wrapper or one built around a TMessage. The static
 * constructors chain so that Elrevia.Vcl.Units.Messages is initialised first. Both properties pass
 * every access on to the base-class helpers.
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
    #region Elrevia.Vcl.TWMInitDialog
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
    public class TWMInitDialog : TWMNoParams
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
                FInstanceTypeHandle = typeof(TWMInitDialog).TypeHandle;
                FClassParent         = TWMNoParams.tr.cfs;
            }

            static MetaClass ()
            {
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TWMInitDialog).TypeHandle);
            }

            public virtual System.Object CreateInstance ()
            {
                System.Object Result  = (System.Object)( new TWMInitDialog() );
                return Result;
            }

            public virtual System.Object CreateInstance (Elrevia.Vcl.TMessage Message)
            {
                System.Object Result = (System.Object)( new TWMInitDialog( Message) );
                return Result;
            }
        }
        #endregion //MetaClass 

        #region Focus
        [Browsable(false)]
        [THandle]
        public IntPtr Focus
        {
            [return: THandle]
            get
            {
                // Focus uses HWND-specific helpers while InitParam uses the general ones, so the
                // two parameters are handled through different base methods.
                IntPtr Result = GetWParamHWND();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            [param: THandle]
            set { SetWParamHWND( value ); }
        }
        #endregion //Focus

        #region InitParam
        [Browsable(false)]
        [THandle]
        public IntPtr InitParam
        {
            [return: THandle]
            get
            {
                // InitParam is returned exactly as the IntPtr that GetLParam gives. This class
                // puts no meaning on it, so the caller decides how to read it.
                IntPtr Result = GetLParam();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            [param: THandle]
            set { SetLParam( value ); }
        }
        #endregion //InitParam

        #region Construction and Destruction

        static TWMInitDialog ()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
        }

        public TWMInitDialog () : base()
        {
        }

        /// <summary>
        /// MetaClass.CreateInstance(Message) reaches this constructor, which passes Message on to
        /// the base without change.
        /// </summary>
        public TWMInitDialog (TMessage Message) : base(Message)
        {
        }

        #endregion //Construction and Destruction
    }
    #endregion //Elrevia.Vcl.TWMInitDialog
}
