/*
 * Holds a Type together with a TIdentToInt and a TIntToIdent delegate so the three travel as one
 * object. The nested class reference keeps a single Instance whose Create builds an IdentMap from
 * those three values. Its static constructor forces IdentMap's static setup, which runs the
 * Classes unit's class constructor. The other members forward type inspection, freeing and message
 * dispatch to TObjectHelper.
 */
#pragma warning disable 1574,1584,1591

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using Elrevia.Vcl;

namespace IdentMaps
{
    internal class IdentMap
    {
        /// <summary>
        /// The type the two delegates are paired with; stored exactly as given, null included.
        /// </summary>
        public Type IntegerType;

        public TIdentToInt IdentToInt;

        public TIntToIdent IntToIdent;

        [CLSCompliant(false), ComVisible(false)]
        public class IdentMapClass : ClassRef
        {

            static IdentMapClass()
            {
               Instance = new IdentMapClass();
               // Runs IdentMap's static constructor so the Classes unit is initialized before the
               // first Create.
               RuntimeHelpers.RunClassConstructor(typeof(IdentMap).TypeHandle);
            }

            public IdentMapClass() : base()
            {
               FInstanceTypeHandle = typeof(IdentMap).TypeHandle;
            }

            public static IdentMapClass Instance;

            public virtual object Create(Type AIntegerType, TIdentToInt AIdentToInt, TIntToIdent AIntToIdent)
            {
              object Result = new IdentMap(AIntegerType, AIdentToInt, AIntToIdent);
              return Result;
            }
        }
        static IdentMap()
        {
           RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
        }

        /// <summary>
        /// Stores all three arguments without checking them; a null delegate is kept, and invoking
        /// it later throws.
        /// </summary>
        public IdentMap(Type AIntegerType, TIdentToInt AIdentToInt, TIntToIdent AIntToIdent) : base()
        {
            IntegerType = AIntegerType;
            IdentToInt = AIdentToInt;
            IntToIdent = AIntToIdent;
        }

        public void Destroy()
        {
            // Release goes through TObjectHelper.Free; the class defines no finalizer.
            TObjectHelper.Free(this);
        }

        [return: TAliasType(typeof(ClassRef))]
        public ClassRef GetClassType()
        {
          return TObjectHelper.ClassType(this);
        }

        /// <summary>
        /// Class-level helpers forward the class reference as Self to TObjectHelper and work
        /// without an IdentMap instance.
        /// </summary>
        [TMethodAttribute(4u)]
        public static string GetClassName(IdentMapClass Self)
        {

            return TObjectHelper.ClassName(Self);
        }

        [TMethodAttribute(4u)]
        public static bool IsClassName(IdentMapClass Self, [In] string ClassName)
        {

            return TObjectHelper.ClassNameIs(Self, ClassName);
        }

        [TMethodAttribute(4u)]
        [return: TAliasType(typeof(ClassRef))]
        public static ClassRef GetClassParent(IdentMapClass Self)
        {

            return TObjectHelper.ClassParent(Self);
        }

        [TMethodAttribute(4u)]
        public static Type GetClassInfo(IdentMapClass Self)
        {

            return TObjectHelper.ClassInfo(Self);
        }

        [TMethodAttribute(4u)]
        public static bool InheritsFrom(IdentMapClass Self, ClassRef AClass)
        {

            return TObjectHelper.InheritsFrom(Self, AClass);
        }

        [TMethodAttribute(4u)]
        public static System.Reflection.MemberInfo GetMethodAddress(IdentMapClass Self, [In] string Name)
        {

            return TObjectHelper.MethodAddress(Self, Name);
        }

        [TMethodAttribute(4u)]
        public static string GetMethodName(IdentMapClass Self, System.Reflection.MemberInfo Address)
        {

            return TObjectHelper.MethodName(Self, Address);
        }

        public object GetFieldAddress([In] string Name)
        {

            return TObjectHelper.FieldAddress(this, Name);
        }

        public void DispatchMessage(ref object Message)
        {
            // The message is passed by reference, so a handler may replace it.
            TObjectHelper.Dispatch(this, ref Message);
        }
    }
}
