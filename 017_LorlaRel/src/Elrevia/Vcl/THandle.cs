/*
 * THandle is a marker type aliased through TAliasAttribute to IntPtr; GetImplType reports IntPtr
 * as its underlying type, and THandleHelper attaches the conversions and operators.
 */
namespace Elrevia.Vcl
{
    using System;
    using System.Windows.Forms;
    using Elrevia.Delphi;
    using Elrevia.Delphi.Units;
    

    [TAliasAttribute(typeof(global::System.IntPtr))]
    public class THandle : Elrevia.Delphi.TUniqueTypeModifier
    {
        public THandle ()
        {
        }     // THandle.Create 
        
        static THandle()
        {
        }
        
        public static Type GetImplType ()
        {
            return typeof(global::System.IntPtr);
        }     // THandle.GetImplType 
    }
}
