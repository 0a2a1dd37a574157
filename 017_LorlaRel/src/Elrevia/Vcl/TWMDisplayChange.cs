/*
 * Wraps a TMessage to expose three values: BitsPerPixel as the raw WParam, and Width and HEight
 * taken from LParam by GetLParamLo and GetLParamHi. MetaClass provides one shared Instance and
 * factory methods that build blank or TMessage-backed wrappers. The chained static constructors
 * run the Elrevia.Vcl.Units.Messages initialiser before first use. None of the properties store a
 * value, so each read calls its helper again.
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
    #region Elrevia.Vcl.TWMDisplayChange
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
    public class TWMDisplayChange : TWMNoParams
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
                // This constructor runs for the Instance field initialiser before the static
                // constructor body, so these two fields are set before TWMDisplayChange's static
                // initialisation is forced.
                FInstanceTypeHandle = typeof(TWMDisplayChange).TypeHandle;
                FClassParent         = TWMNoParams.tr.cfs;
            }

            static MetaClass ()
            {
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TWMDisplayChange).TypeHandle);
            }

            public virtual System.Object CreateInstance ()
            {
                System.Object Result  = (System.Object)( new TWMDisplayChange() );
                return Result;
            }

            public virtual System.Object CreateInstance (Elrevia.Vcl.TMessage Message)
            {
                System.Object Result = (System.Object)( new TWMDisplayChange( Message) );
                return Result;
            }
        }
        #endregion //MetaClass 

        #region BitsPerPixel
        [Browsable(false)]
        [THandle]
        public IntPtr BitsPerPixel
        {
            [return: THandle]
            get
            {
                // BitsPerPixel comes back as an IntPtr rather than a number type, so callers
                // convert it, for example with ToInt32().
                IntPtr Result = GetWParam();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            [param: THandle]
            set { SetWParam( value ); }
        }
        #endregion //BitsPerPixel

        #region Width
        [Browsable(false)]
        public ushort Width
        {
            get
            {
                // Width and HEight both read LParam, through GetLParamLo and GetLParamHi
                // respectively. As ushort values each spans 0 to 65535, and a setter can store
                // only a value in that range.
                ushort Result = GetLParamLo();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            set { SetLParamLo( value ); }
        }
        #endregion //Width

        #region HEight
        [Browsable(false)]
        public ushort HEight
        {
            get
            {
                ushort Result = GetLParamHi();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            set { SetLParamHi( value ); }
        }
        #endregion //HEight

        #region Construction and Destruction

        static TWMDisplayChange ()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
        }

        public TWMDisplayChange () : base()
        {
        }

        public TWMDisplayChange (TMessage Message) : base(Message)
        {
        }

        #endregion //Construction and Destruction
    }
    #endregion //Elrevia.Vcl.TWMDisplayChange
}
