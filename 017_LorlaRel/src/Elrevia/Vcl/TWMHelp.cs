/*
 * Treats a TMessage's LParam as a pointer to a tagHELPINFO and exposes it as HelpInfo, marshalled
 * in with PtrToStructure and out with StructureToPtr. MetaClass keeps the shared Instance and
 * builds wrappers blank or from a TMessage. The static constructors chain so that
 * Elrevia.Vcl.Units.Messages is initialised before first use.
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
    #region Elrevia.Vcl.TWMHelp
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
    public class TWMHelp : TWMNoParams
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
                FInstanceTypeHandle = typeof(TWMHelp).TypeHandle;
                FClassParent         = TWMNoParams.tr.cfs;
            }

            static MetaClass ()
            {
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TWMHelp).TypeHandle);
            }

            public virtual System.Object CreateInstance ()
            {
                System.Object Result  = (System.Object)( new TWMHelp() );
                return Result;
            }

            public virtual System.Object CreateInstance (Elrevia.Vcl.TMessage Message)
            {
                System.Object Result = (System.Object)( new TWMHelp( Message) );
                return Result;
            }
        }
        #endregion //MetaClass 

        #region HelpInfo
        protected internal tagHELPINFO GetHelpInfo ()
        {
            // Reads a fresh copy of the structure at LParam, so LParam must point at a valid
            // tagHELPINFO for the duration of the call.
            tagHELPINFO Result = (tagHELPINFO)System.Runtime.InteropServices.Marshal.PtrToStructure( this.LParam, typeof(tagHELPINFO));
            return Result;
        }

        protected internal void SetHelpInfo (tagHELPINFO Value)
        {
            // Writes Value to the memory at OriginalMessage.LParam. With fDeleteOld set to false,
            // nothing previously there is freed before it is overwritten.
            Marshal.StructureToPtr( Value, OriginalMessage.LParam, false);
        }

        [Browsable(false)]
        public tagHELPINFO HelpInfo
        {
            get
                {
                    // Two reads in a row yield two separate copies, so edits to one copy are lost
                    // unless that copy is assigned back through the setter.
                    tagHELPINFO Result = GetHelpInfo();
                    return Result;
                }

            set { SetHelpInfo( value ); }
        }
        #endregion //HelpInfo

        #region Construction and Destruction

        static TWMHelp ()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
        }

        public TWMHelp () : base()
        {
        }

        public TWMHelp (TMessage Message) : base(Message)
        {
        }

        #endregion //Construction and Destruction
    }
    #endregion //Elrevia.Vcl.TWMHelp
}
