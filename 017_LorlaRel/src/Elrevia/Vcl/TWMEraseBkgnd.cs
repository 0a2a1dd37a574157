/*
 * Lets a TMessage's WParam be handled as a device-context handle named DC, through GetWParamHDC
 * and SetWParamHDC from the base class. MetaClass keeps a single Instance and makes new wrappers,
 * empty or from a TMessage. The static constructors force Elrevia.Vcl.Units.Messages to initialise
 * first. An explicit conversion operator turns a TMessage into a TWMEraseBkgnd by calling the
 * matching constructor.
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
    #region Elrevia.Vcl.TWMEraseBkgnd
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
    public class TWMEraseBkgnd : TWMNoParams
    {
        #region MetaClass 
        [CLSCompliantAttribute(false)]
        [ComVisibleAttribute(false)]
        public class MetaClass 
            : TWMNoParams.tr
        {
            /// <summary>
            /// Instance is public and not readonly, so any code can replace it. It starts as the
            /// MetaClass built when the type is first touched.
            /// </summary>
            public static MetaClass Instance = new MetaClass();

            public MetaClass ()
            {
                FInstanceTypeHandle = typeof(TWMEraseBkgnd).TypeHandle;
                FClassParent         = TWMNoParams.tr.cfs;
            }

            static MetaClass ()
            {
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TWMEraseBkgnd).TypeHandle);
            }

            public virtual System.Object CreateInstance ()
            {
                System.Object Result  = (System.Object)( new TWMEraseBkgnd() );
                return Result;
            }

            public virtual System.Object CreateInstance (Elrevia.Vcl.TMessage Message)
            {
                System.Object Result = (System.Object)( new TWMEraseBkgnd( Message) );
                return Result;
            }
        }
        #endregion //MetaClass 

        #region DC
        [Browsable(false)]
        [THandle]
        public IntPtr DC
        {
            [return: THandle]
            get
            {
                // The DC is handed back as an IntPtr, and this class does not create, select into
                // or release the device context.
                IntPtr Result = GetWParamHDC();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            [param: THandle]
            set { SetWParamHDC( value ); }
        }
        #endregion //DC

        #region Construction and Destruction

        static TWMEraseBkgnd ()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
        }

        public TWMEraseBkgnd () : base()
        {
        }

        public TWMEraseBkgnd (TMessage Message) : base(Message)
        {
        }
        /// <summary>
        /// This operator implements hard type cast from Elrevia.Vcl.TMessage to Elrevia.Vcl.TWMEraseBkgnd
        /// </summary>
        public static explicit operator TWMEraseBkgnd (TMessage Message)
        {
            // Each cast creates a new TWMEraseBkgnd built from the TMessage passed in.
            TWMEraseBkgnd Result =  new TWMEraseBkgnd(Message);
            return Result;
        }

        #endregion //Construction and Destruction
    }
    #endregion //Elrevia.Vcl.TWMEraseBkgnd
}
