/*
 * Wraps a TMessage so its WParam can be read and set as a LongBool called EndSession, using the
 * inherited GetWParamBool and SetWParamBool. MetaClass supplies a shared Instance and two
 * CreateInstance overloads. The static constructors run the Elrevia.Vcl.Units.Messages initialiser
 * before this type is used. An explicit operator lets a TMessage be cast straight to
 * TWMEndSession.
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
    #region Elrevia.Vcl.TWMEndSession
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
    public class TWMEndSession : TWMNoParams
    {
        #region MetaClass 
        /// <summary>
        /// CLSCompliant(false) marks MetaClass as outside the Common Language Specification, and
        /// ComVisible(false) keeps it hidden from COM clients.
        /// </summary>
        [CLSCompliantAttribute(false)]
        [ComVisibleAttribute(false)]
        public class MetaClass 
            : TWMNoParams.tr
        {
            public static MetaClass Instance = new MetaClass();

            public MetaClass ()
            {
                FInstanceTypeHandle = typeof(TWMEndSession).TypeHandle;
                FClassParent         = TWMNoParams.tr.cfs;
            }

            static MetaClass ()
            {
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TWMEndSession).TypeHandle);
            }

            public virtual System.Object CreateInstance ()
            {
                System.Object Result  = (System.Object)( new TWMEndSession() );
                return Result;
            }

            public virtual System.Object CreateInstance (Elrevia.Vcl.TMessage Message)
            {
                // The result is returned as object for use through the metaclass, so the caller
                // casts it to TWMEndSession before touching EndSession.
                System.Object Result = (System.Object)( new TWMEndSession( Message) );
                return Result;
            }
        }
        #endregion //MetaClass 

        #region EndSession
        [Browsable(false)]
        public LongBool EndSession
        {
            get
            {
                // Nothing is stored in the wrapper, so each read asks GetWParamBool again.
                LongBool Result = GetWParamBool();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            set { SetWParamBool( value ); }
        }
        #endregion //EndSession

        #region Construction and Destruction

        static TWMEndSession ()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
        }

        public TWMEndSession () : base()
        {
        }

        public TWMEndSession (TMessage Message) : base(Message)
        {
        }
        /// <summary>
        /// This operator implements hard type cast from Elrevia.Vcl.TMessage to Elrevia.Vcl.TWMEndSession
        /// </summary>
        public static explicit operator TWMEndSession (TMessage Message)
        {
            // The cast is only shorthand for the TMessage constructor and performs no test on what
            // kind of message it is given.
            TWMEndSession Result =  new TWMEndSession(Message);
            return Result;
        }

        #endregion //Construction and Destruction
    }
    #endregion //Elrevia.Vcl.TWMEndSession
}
