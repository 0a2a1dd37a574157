/*
 * Wraps a TMessage so its WParam can be read and written as a menu handle named Menu, through
 * GetWParamHMENU and SetWParamHMENU. MetaClass keeps a shared Instance and creates wrappers with
 * or without a TMessage. The static constructors make Elrevia.Vcl.Units.Messages initialise before
 * this type is used.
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
    #region Elrevia.Vcl.TWMInitMenu
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
    public class TWMInitMenu : TWMNoParams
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
                FInstanceTypeHandle = typeof(TWMInitMenu).TypeHandle;
                FClassParent         = TWMNoParams.tr.cfs;
            }

            static MetaClass ()
            {
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TWMInitMenu).TypeHandle);
            }

            public virtual System.Object CreateInstance ()
            {
                // CreateInstance() returns object, so the caller casts it to TWMInitMenu to reach
                // Menu.
                System.Object Result  = (System.Object)( new TWMInitMenu() );
                return Result;
            }

            public virtual System.Object CreateInstance (Elrevia.Vcl.TMessage Message)
            {
                System.Object Result = (System.Object)( new TWMInitMenu( Message) );
                return Result;
            }
        }
        #endregion //MetaClass 

        #region Menu
        [Browsable(false)]
        [THandle]
        public IntPtr Menu
        {
            [return: THandle]
            get
            {
                // The handle is returned as an IntPtr, and this class neither checks that it
                // refers to a menu nor takes ownership of it.
                IntPtr Result = GetWParamHMENU();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            [param: THandle]
            set { SetWParamHMENU( value ); }
        }
        #endregion //Menu

        #region Construction and Destruction

        static TWMInitMenu ()
        {
            // Any first access to TWMInitMenu triggers this, so the Messages unit's static setup
            // is complete before a menu wrapper is built.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
        }

        public TWMInitMenu () : base()
        {
        }

        public TWMInitMenu (TMessage Message) : base(Message)
        {
        }

        #endregion //Construction and Destruction
    }
    #endregion //Elrevia.Vcl.TWMInitMenu
}
