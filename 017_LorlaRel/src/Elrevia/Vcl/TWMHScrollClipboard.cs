/*
 * Wraps a TMessage to expose three values: Viewer, a window handle read from WParam, and
 * ScrollCode and Pos, two ushort values drawn from LParam through GetLParamLo and GetLParamHi.
 * MetaClass holds the shared Instance and can create a blank wrapper or one around a TMessage. The
 * static constructors make sure Elrevia.Vcl.Units.Messages is initialised first. All three
 * properties call the base-class helpers each time they are read or written.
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
    #region Elrevia.Vcl.TWMHScrollClipboard
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
    public class TWMHScrollClipboard : TWMNoParams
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
                FInstanceTypeHandle = typeof(TWMHScrollClipboard).TypeHandle;
                FClassParent         = TWMNoParams.tr.cfs;
            }

            static MetaClass ()
            {
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TWMHScrollClipboard).TypeHandle);
            }

            public virtual System.Object CreateInstance ()
            {
                System.Object Result  = (System.Object)( new TWMHScrollClipboard() );
                return Result;
            }

            public virtual System.Object CreateInstance (Elrevia.Vcl.TMessage Message)
            {
                System.Object Result = (System.Object)( new TWMHScrollClipboard( Message) );
                return Result;
            }
        }
        #endregion //MetaClass 

        #region Viewer
        [Browsable(false)]
        [THandle]
        public IntPtr Viewer
        {
            [return: THandle]
            get
            {
                // Viewer uses the HWND-specific WParam helpers and carries the THandle attribute
                // on the property, its getter result and its setter value.
                IntPtr Result = GetWParamHWND();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            [param: THandle]
            set { SetWParamHWND( value ); }
        }
        #endregion //Viewer

        #region ScrollCode
        [Browsable(false)]
        public ushort ScrollCode
        {
            get
            {
                // ScrollCode and Pos both read LParam, through GetLParamLo and GetLParamHi. As
                // ushort values each ranges from 0 to 65535, so a position beyond 65535 cannot be
                // set through Pos.
                ushort Result = GetLParamLo();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            set { SetLParamLo( value ); }
        }
        #endregion //ScrollCode

        #region Pos
        [Browsable(false)]
        public ushort Pos
        {
            get
            {
                ushort Result = GetLParamHi();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            set { SetLParamHi( value ); }
        }
        #endregion //Pos

        #region Construction and Destruction

        static TWMHScrollClipboard ()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
        }

        public TWMHScrollClipboard () : base()
        {
        }

        /// <summary>
        /// No fields are added here, so the wrapper's state is whatever the base class keeps from
        /// Message.
        /// </summary>
        public TWMHScrollClipboard (TMessage Message) : base(Message)
        {
        }

        #endregion //Construction and Destruction
    }
    #endregion //Elrevia.Vcl.TWMHScrollClipboard
}
