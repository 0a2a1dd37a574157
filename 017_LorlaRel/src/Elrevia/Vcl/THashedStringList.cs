/*
 * THashedStringList is a TStringList subtype tagged with the IniFiles unit; its class constructor
 * runs that unit's static constructor, if it has not run yet, before the list is used. The nested
 * THashedStringListClass keeps a singleton Instance, records the list's type handle and parent,
 * and builds new lists through CreateInstance.
 */
namespace Elrevia.Vcl
{
    using System;
    using System.Windows.Forms;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using Elrevia.Delphi.Units;
    using Elrevia.Vcl.Units;
    using Elrevia.Delphi;


    [TUnitNameAttribute("Elrevia.Vcl.IniFiles")]
    public class THashedStringList : Elrevia.Vcl.TStringList
    {
        static THashedStringList()
        {
            RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.IniFiles).TypeHandle);
        }
        public THashedStringList ()
        {
        }     // THashedStringList.Create 
        
        #region Nested type: THashedStringListClass

        [CLSCompliant(false)]
        [ComVisibleAttribute(false)]
        public class THashedStringListClass : TStringList.qp
        {
            public static THashedStringList.THashedStringListClass Instance;
    
            // Methods
            static THashedStringListClass()
            {
                // Instance is created before the outer class constructor is forced, and that
                // constructor in turn runs the IniFiles unit's static constructor.
                Elrevia.Vcl.THashedStringList.THashedStringListClass.Instance = new Elrevia.Vcl.THashedStringList.THashedStringListClass();
                RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.THashedStringList).TypeHandle);
            }
    
            public THashedStringListClass ()
            {
                FInstanceTypeHandle = typeof(Elrevia.Vcl.THashedStringList).TypeHandle;
                FClassParent = TStringList.qp.ccm;
            }
            public virtual object CreateInstance ()
            {
                return (object) new Elrevia.Vcl.THashedStringList();
            }     // CreateInstance 
        }
        #endregion
        
        /// <summary>
        /// Changed only calls the base, so what happens on a change is exactly what TStringList
        /// does.
        /// </summary>
        protected internal override void Changed ()
        {
            base.Changed();
        }     // Changed 
    }
}
