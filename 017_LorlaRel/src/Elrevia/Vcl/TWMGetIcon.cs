/*
 * Wraps a TMessage so its WParam can be used as a LongBool named BigIcon, through the inherited
 * GetWParamBool and SetWParamBool. MetaClass stores a shared Instance plus the type handle and a
 * parent entry from TWMNoParams. Its CreateInstance overloads build wrappers with or without a
 * TMessage. The static constructors chain so that Elrevia.Vcl.Units.Messages is initialised before
 * any wrapper exists.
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
    #region Elrevia.Vcl.TWMGetIcon
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
    public class TWMGetIcon : TWMNoParams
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
                FInstanceTypeHandle = typeof(TWMGetIcon).TypeHandle;
                FClassParent         = TWMNoParams.tr.cfs;
            }

            static MetaClass ()
            {
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TWMGetIcon).TypeHandle);
            }

            public virtual System.Object CreateInstance ()
            {
                System.Object Result  = (System.Object)( new TWMGetIcon() );
                return Result;
            }

            public virtual System.Object CreateInstance (Elrevia.Vcl.TMessage Message)
            {
                System.Object Result = (System.Object)( new TWMGetIcon( Message) );
                return Result;
            }
        }
        #endregion //MetaClass 

        #region BigIcon
        [Browsable(false)]
        public LongBool BigIcon
        {
            get
            {
                // BigIcon holds no state of its own, so GetWParamBool fetches the flag from WParam
                // on each read.
                LongBool Result = GetWParamBool();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            set { SetWParamBool( value ); }
        }
        #endregion //BigIcon

        #region Construction and Destruction

        static TWMGetIcon ()
        {
            // This forces the static constructor of Elrevia.Vcl.Units.Messages. Since that runs at
            // most once, repeated chains from other wrapper types do no further work.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
        }

        public TWMGetIcon () : base()
        {
        }

        public TWMGetIcon (TMessage Message) : base(Message)
        {
        }

        #endregion //Construction and Destruction
    }
    #endregion //Elrevia.Vcl.TWMGetIcon
}
