/*
 * Exposes a TMessage's WParam as a LongBool named Enabled, converted by GetWParamBool and
 * SetWParamBool from the base class. It has the usual MetaClass factory and the static-constructor
 * chain that initialises Elrevia.Vcl.Units.Messages first. This wrapper also adds an explicit
 * cast, so a TMessage can be written as (TWMEnable)msg.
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
    #region Elrevia.Vcl.TWMEnable
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
    public class TWMEnable : TWMNoParams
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
                FInstanceTypeHandle = typeof(TWMEnable).TypeHandle;
                FClassParent         = TWMNoParams.tr.cfs;
            }

            static MetaClass ()
            {
                // RunClassConstructor runs a type's static constructor at most once, so calling it
                // here after the type is already initialised has no further effect.
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TWMEnable).TypeHandle);
            }

            public virtual System.Object CreateInstance ()
            {
                System.Object Result  = (System.Object)( new TWMEnable() );
                return Result;
            }

            public virtual System.Object CreateInstance (Elrevia.Vcl.TMessage Message)
            {
                System.Object Result = (System.Object)( new TWMEnable( Message) );
                return Result;
            }
        }
        #endregion //MetaClass 

        #region Enabled
        [Browsable(false)]
        public LongBool Enabled
        {
            get
            {
                // Enabled is a LongBool rather than bool, and the conversion from WParam is left
                // to GetWParamBool.
                LongBool Result = GetWParamBool();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            set { SetWParamBool( value ); }
        }
        #endregion //Enabled

        #region Construction and Destruction

        static TWMEnable ()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
        }

        public TWMEnable () : base()
        {
        }

        public TWMEnable (TMessage Message) : base(Message)
        {
        }
        /// <summary>
        /// This operator implements hard type cast from Elrevia.Vcl.TMessage to Elrevia.Vcl.TWMEnable
        /// </summary>
        public static explicit operator TWMEnable (TMessage Message)
        {
            // Every cast allocates a new wrapper, so two casts of the same TMessage give two
            // distinct objects, both built from that TMessage.
            TWMEnable Result =  new TWMEnable(Message);
            return Result;
        }

        #endregion //Construction and Destruction
    }
    #endregion //Elrevia.Vcl.TWMEnable
}
