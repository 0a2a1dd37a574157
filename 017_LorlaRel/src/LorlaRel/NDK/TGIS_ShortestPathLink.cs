/*
 * Holds the data of one shortest-path link as plain public fields and exposes Delphi-style object
 * methods that all forward to TObjectHelper. Instance methods pass this, while the static class
 * methods take the class reference as an explicit Self parameter. The nested ShortestPathLinkClass
 * is that class reference: its shared Prototype records this type's handle and can build new links
 * through CreateInstance. Both static constructors make sure related initialisers run before
 * either type is used.
 */
using System;
using System.Drawing.Drawing2D;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Elrevia.Delphi;
using Elrevia.Delphi.System;

namespace LorlaRel.NDK
{
    using LorlaRel.NDK.Units;
    
    
    [global::Elrevia.Delphi.TUnitName(@"LorlaRel.NDK.GisShortestPath")]
    public class TGIS_ShortestPathLink
    {
        
        /// <summary>
        /// Every field is public and set directly by callers with no validation, so until assigned,
        /// Layer and Name stay null and the numeric fields stay zero.
        /// </summary>
        public LorlaRel.NDK.TGIS_LayerVector Layer;
        
        public int Uid;
        
        public string Name;
        
        public double Course;
        
        public int Compass;
        
        public double Cost;
        
        public double CostModified;
        
        public double Length;
        
        static TGIS_ShortestPathLink()
        {
            // Runs the GisShortestPath unit's class constructor first, so its initialisation is
            // done before any link is created or a class method is called.
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisShortestPath).TypeHandle);
        }
        
        /// <summary>
        /// Does nothing, so a new link starts with all fields at their defaults.
        /// </summary>
        public TGIS_ShortestPathLink()
        {
        }
        
        public void Free()
        {
            // Release is left entirely to TObjectHelper; this class has no cleanup of its own.
            TObjectHelper.Free(this);
        }
        
        [return: global::Elrevia.Delphi.TAliasType(typeof(global::Elrevia.Delphi.ClassRef))]
        public global::Elrevia.Delphi.ClassRef ClassType()
        {
            return TObjectHelper.ClassType(this);
        }
        
        /// <summary>
        /// Class methods are static and receive the class reference, such as
        /// ShortestPathLinkClass.Prototype, as Self instead of an instance.
        /// </summary>
        [global::Elrevia.Delphi.TMethod(global::Elrevia.Delphi.TMethodKind.Class)]
        public static string ClassName(
                    TGIS_ShortestPathLink.ShortestPathLinkClass Self)
        {
            return TObjectHelper.ClassName(Self);
        }
        
        [global::Elrevia.Delphi.TMethod(global::Elrevia.Delphi.TMethodKind.Class)]
        public static bool ClassNameIs(
                    TGIS_ShortestPathLink.ShortestPathLinkClass Self, 
                    [In()] string Name)
        {
            return TObjectHelper.ClassNameIs(Self, Name);
        }
        
        [global::Elrevia.Delphi.TMethod(global::Elrevia.Delphi.TMethodKind.Class)]
        [return: global::Elrevia.Delphi.TAliasType(typeof(global::Elrevia.Delphi.ClassRef))]
        public static global::Elrevia.Delphi.ClassRef ClassParent(
                    TGIS_ShortestPathLink.ShortestPathLinkClass Self)
        {
            return TObjectHelper.ClassParent(Self);
        }
        
        [global::Elrevia.Delphi.TMethod(global::Elrevia.Delphi.TMethodKind.Class)]
        public static Type ClassInfo(
                    TGIS_ShortestPathLink.ShortestPathLinkClass Self)
        {
            return TObjectHelper.ClassInfo(Self);
        }
        
        [global::Elrevia.Delphi.TMethod(global::Elrevia.Delphi.TMethodKind.Class)]
        public static bool InheritsFrom(
                    TGIS_ShortestPathLink.ShortestPathLinkClass Self, 
                    global::Elrevia.Delphi.ClassRef AClass)
        {
            return TObjectHelper.InheritsFrom(Self, AClass);
        }
        
        [global::Elrevia.Delphi.TMethod(global::Elrevia.Delphi.TMethodKind.Class)]
        public static global::System.Reflection.MemberInfo MethodAddress(
                    TGIS_ShortestPathLink.ShortestPathLinkClass Self, 
                    [In()] string AName)
        {
            return TObjectHelper.MethodAddress(Self, AName);
        }
        
        [global::Elrevia.Delphi.TMethod(global::Elrevia.Delphi.TMethodKind.Class)]
        public static string MethodName(
                    TGIS_ShortestPathLink.ShortestPathLinkClass Self, 
                    global::System.Reflection.MemberInfo ACode)
        {
            return TObjectHelper.MethodName(Self, ACode);
        }
        
        public object FieldAddress([In()] string AName)
        {
            return TObjectHelper.FieldAddress(this, AName);
        }
        
        public void Dispatch(ref object Message)
        {
            // The message is passed by reference, so the helper can replace it and the caller sees
            // the new value.
            TObjectHelper.Dispatch(this, ref Message);
        }
        
        [ComVisible(false)]
        [CLSCompliant(false)]
        public class ShortestPathLinkClass : global::Elrevia.Delphi.ClassRef
        {
            
            /// <summary>
            /// A single shared instance, created once by the static constructor below.
            /// </summary>
            public static ShortestPathLinkClass Prototype;
            
            public ShortestPathLinkClass()
            {
                // Storing this type's handle is what ties every class reference instance to
                // TGIS_ShortestPathLink.
                FInstanceTypeHandle = typeof(TGIS_ShortestPathLink).TypeHandle;
            }
            
            static ShortestPathLinkClass()
            {
                // Prototype is assigned before the outer class's constructor runs, so it already
                // exists once that initialisation, and the unit's after it, have run.
                Prototype = new ShortestPathLinkClass();
                RuntimeHelpers.RunClassConstructor(typeof(TGIS_ShortestPathLink).TypeHandle);
            }
            
            public virtual object CreateInstance()
            {
                // Returned as object, so callers must cast the result to TGIS_ShortestPathLink.
                object result_ = new TGIS_ShortestPathLink();
                return result_;
            }
        }
    }
}
