/*
 * Wraps a TMessage so its LParam can be used as a string named Device, converted both ways by the
 * inherited GetLParamLPSTR and SetLParamLPSTR helpers. MetaClass keeps a single shared Instance,
 * stores this type's handle and a parent entry from TWMNoParams, and creates instances either
 * blank or around a given TMessage. The static constructors make sure Elrevia.Vcl.Units.Messages
 * has been initialised before this type is used.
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
    #region Elrevia.Vcl.TWMDevModeChange
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
    public class TWMDevModeChange : TWMNoParams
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
                FInstanceTypeHandle = typeof(TWMDevModeChange).TypeHandle;
                FClassParent         = TWMNoParams.tr.cfs;
            }

            static MetaClass ()
            {
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TWMDevModeChange).TypeHandle);
            }

            public virtual System.Object CreateInstance ()
            {
                System.Object Result  = (System.Object)( new TWMDevModeChange() );
                return Result;
            }

            public virtual System.Object CreateInstance (Elrevia.Vcl.TMessage Message)
            {
                // CreateInstance returns object, so the caller casts the result back to
                // TWMDevModeChange. The TMessage is handed unchanged to the base constructor.
                System.Object Result = (System.Object)( new TWMDevModeChange( Message) );
                return Result;
            }
        }
        #endregion //MetaClass 

        #region Device
        [Browsable(false)]
        public string Device
        {
            get
            {
                // No string is cached, so each read converts LParam again through GetLParamLPSTR.
                string Result = GetLParamLPSTR();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            set { SetLParamLPSTR( value ); }
        }
        #endregion //Device

        #region Construction and Destruction

        static TWMDevModeChange ()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
        }

        public TWMDevModeChange () : base()
        {
        }

        public TWMDevModeChange (TMessage Message) : base(Message)
        {
        }

        #endregion //Construction and Destruction
    }
    #endregion //Elrevia.Vcl.TWMDevModeChange
}
