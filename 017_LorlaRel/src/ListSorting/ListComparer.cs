/*
 * Adapts a TListSortCompare delegate to IComparer, so sorting code that takes an IComparer can use
 * it. Compare forwards both arguments unchanged and returns the delegate's result. Ordering, null
 * handling and consistency therefore all come from the delegate. The nested class reference keeps
 * a single Instance whose Create wraps a given delegate. The remaining members forward type
 * inspection, freeing and dispatch to TObjectHelper.
 */
#pragma warning disable 1574,1584,1591

using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using Elrevia.Vcl;

namespace ListSorting
{
    internal class ListComparer : IComparer
    {
        /// <summary>
        /// Set once by the constructor and called on every comparison.
        /// </summary>
        internal TListSortCompare CompareFunc;

        [CLSCompliant(false), ComVisible(false)]
        public class ListComparerClass : ClassRef
        {

            static ListComparerClass()
            {
               Instance = new ListComparerClass();
               // Forces ListComparer's static constructor, which initializes the Classes unit,
               // before the first Create.
               RuntimeHelpers.RunClassConstructor(typeof(ListComparer).TypeHandle);
            }

            public ListComparerClass() : base()
            {
               FInstanceTypeHandle = typeof(ListComparer).TypeHandle;
            }

            public static ListComparerClass Instance;

            public virtual object Create(TListSortCompare Compare)
            {
              object Result = new ListComparer(Compare);
              return Result;
            }
        }
        static ListComparer()
        {
           RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
        }

        public ListComparer(TListSortCompare Compare) : base()
        {
            // No null check: a null delegate is stored and Compare then throws on first use.
            CompareFunc = Compare;
        }

        public int Compare(object Left, object Right)
        {
            // The sign of the result decides order under IComparer: negative puts Left first, zero
            // means equal, positive puts Right first. For example, a delegate returning 3 for (a,
            // b) sorts b before a.
            int Result = CompareFunc(Left, Right);
            return Result;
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
        /// Class-level helpers forward the class reference to TObjectHelper and need no instance.
        /// </summary>
        [TMethodAttribute(4u)]
        public static string GetClassName(ListComparerClass Self)
        {

            return TObjectHelper.ClassName(Self);
        }

        [TMethodAttribute(4u)]
        public static bool IsClassName(ListComparerClass Self, [In] string ClassName)
        {

            return TObjectHelper.ClassNameIs(Self, ClassName);
        }

        [TMethodAttribute(4u)]
        [return: TAliasType(typeof(ClassRef))]
        public static ClassRef GetClassParent(ListComparerClass Self)
        {

            return TObjectHelper.ClassParent(Self);
        }

        [TMethodAttribute(4u)]
        public static Type GetClassInfo(ListComparerClass Self)
        {

            return TObjectHelper.ClassInfo(Self);
        }

        [TMethodAttribute(4u)]
        public static bool InheritsFrom(ListComparerClass Self, ClassRef AClass)
        {

            return TObjectHelper.InheritsFrom(Self, AClass);
        }

        [TMethodAttribute(4u)]
        public static System.Reflection.MemberInfo GetMethodAddress(ListComparerClass Self, [In] string Name)
        {

            return TObjectHelper.MethodAddress(Self, Name);
        }

        [TMethodAttribute(4u)]
        public static string GetMethodName(ListComparerClass Self, System.Reflection.MemberInfo Address)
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
