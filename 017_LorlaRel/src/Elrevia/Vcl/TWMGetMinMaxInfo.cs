/*
 * Treats a TMessage's LParam as a pointer to a tagMINMAXINFO, which MinMaxInfo copies into a
 * managed value on read and back to native memory on write via Marshal. MetaClass keeps a shared
 * Instance and builds wrappers blank or around a TMessage. The static constructors chain so that
 * Elrevia.Vcl.Units.Messages is initialised first. Nothing is cached, so each get performs a fresh
 * marshal.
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
    #region Elrevia.Vcl.TWMGetMinMaxInfo
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
    public class TWMGetMinMaxInfo : TWMNoParams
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
                FInstanceTypeHandle = typeof(TWMGetMinMaxInfo).TypeHandle;
                FClassParent         = TWMNoParams.tr.cfs;
            }

            static MetaClass ()
            {
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TWMGetMinMaxInfo).TypeHandle);
            }

            public virtual System.Object CreateInstance ()
            {
                System.Object Result  = (System.Object)( new TWMGetMinMaxInfo() );
                return Result;
            }

            public virtual System.Object CreateInstance (Elrevia.Vcl.TMessage Message)
            {
                System.Object Result = (System.Object)( new TWMGetMinMaxInfo( Message) );
                return Result;
            }
        }
        #endregion //MetaClass 

        #region Construction and Destruction

        static TWMGetMinMaxInfo ()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
        }

        public TWMGetMinMaxInfo () : base()
        {
        }

        public TWMGetMinMaxInfo (TMessage Message) : base(Message)
        {
        }

        #endregion //Construction and Destruction

        #region MinMaxInfo
        protected internal tagMINMAXINFO GetMinMaxInfo ()
        {
            // The result is a copy. To change a limit, read MinMaxInfo, edit the copy and assign
            // it back, otherwise the native structure stays as it was.
            tagMINMAXINFO Result = (tagMINMAXINFO)System.Runtime.InteropServices.Marshal.PtrToStructure( this.LParam, typeof(tagMINMAXINFO));
            return Result;
        }

        protected internal void SetMinMaxInfo (tagMINMAXINFO Value)
        {
            // With fDeleteOld set to false, StructureToPtr overwrites the memory at
            // OriginalMessage.LParam without releasing anything it held.
            Marshal.StructureToPtr( Value, OriginalMessage.LParam, false);
        }

        [Browsable(false)]
        public tagMINMAXINFO MinMaxInfo
        {
            get
                {
                    // Get and set go through the protected internal helpers, so derived or
                    // same-assembly code can also marshal without using the property.
                    tagMINMAXINFO Result = GetMinMaxInfo();
                    return Result;
                }

            set { SetMinMaxInfo( value ); }
        }
        #endregion //MinMaxInfo
    }
    #endregion //Elrevia.Vcl.TWMGetMinMaxInfo
}
