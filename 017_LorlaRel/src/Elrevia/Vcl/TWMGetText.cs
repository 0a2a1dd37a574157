/*
 * Wraps a TMessage to expose TextMax as the raw WParam and Text as a string taken from LParam
 * through GetLParamLPSTR and SetLParamLPSTR. MetaClass keeps one shared Instance and creates
 * wrappers with or without a TMessage. The static constructors run the Elrevia.Vcl.Units.Messages
 * initialiser first. Neither property is cached, so each access calls its helper.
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
    #region Elrevia.Vcl.TWMGetText
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
    public class TWMGetText : TWMNoParams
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
                FInstanceTypeHandle = typeof(TWMGetText).TypeHandle;
                FClassParent         = TWMNoParams.tr.cfs;
            }

            static MetaClass ()
            {
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TWMGetText).TypeHandle);
            }

            public virtual System.Object CreateInstance ()
            {
                System.Object Result  = (System.Object)( new TWMGetText() );
                return Result;
            }

            public virtual System.Object CreateInstance (Elrevia.Vcl.TMessage Message)
            {
                System.Object Result = (System.Object)( new TWMGetText( Message) );
                return Result;
            }
        }
        #endregion //MetaClass 

        #region TextMax
        [Browsable(false)]
        [THandle]
        public IntPtr TextMax
        {
            [return: THandle]
            get
            {
                // TextMax is an IntPtr, so the caller must convert the count it carries, for
                // example with TextMax.ToInt32(), before it can bound a loop or a length.
                IntPtr Result = GetWParam();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            [param: THandle]
            set { SetWParam( value ); }
        }
        #endregion //TextMax

        #region Text
        [Browsable(false)]
        public string Text
        {
            get
            {
                // Text and TextMax are independent here, and nothing in this class limits Text to
                // TextMax characters.
                string Result = GetLParamLPSTR();
                return Result;
            }

            [param: System.Runtime.InteropServices.In]
            set { SetLParamLPSTR( value ); }
        }
        #endregion //Text

        #region Construction and Destruction

        static TWMGetText ()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
        }

        public TWMGetText () : base()
        {
        }

        /// <summary>
        /// The base constructor builds the wrapper from the TMessage, and
        /// MetaClass.CreateInstance(Message) calls this overload.
        /// </summary>
        public TWMGetText (TMessage Message) : base(Message)
        {
        }

        #endregion //Construction and Destruction
    }
    #endregion //Elrevia.Vcl.TWMGetText
}
