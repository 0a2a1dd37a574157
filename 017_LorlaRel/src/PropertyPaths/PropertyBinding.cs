/*
 * Records one property reached along a dotted path: the object that owns it, the root component,
 * the reflected member, and the path split into a leading name and the rest. SplitFirstSegment
 * moves the part before the first dot into RootName and keeps what follows in RemainingPath.
 * SetProperty then writes a value to Member on Target through TypInfo.SetObjectProp. The nested
 * PropertyBindingClass gives a shared class reference whose CreateInstance passes its five
 * arguments straight to the constructor. Loading the type first runs the static constructor of
 * Elrevia.Vcl.Units.Classes.
 */
using System;
using System.ComponentModel;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Drawing.Imaging;
using Elrevia.Delphi;
using System.Reflection;
using System.Runtime.CompilerServices;
using Elrevia.Vcl.Units;

namespace PropertyPaths
{
    using Exception = System.Exception;

    /// <summary>
    /// <para>Represents a single property in a design component.</para>
    /// </summary>
    internal class PropertyBinding
    {
        #region PropertyBinding

        public System.MarshalByRefObject Target;

        public System.ComponentModel.Component RootComponent;

        public System.Reflection.MemberInfo Member;

        public string RootName;

        public string RemainingPath;

        /// <summary>
        /// Only stores its arguments; nothing is checked, so null values are kept and surface
        /// later, for example when SetProperty uses Target and Member.
        /// </summary>
        public PropertyBinding(
          System.MarshalByRefObject Instance,
          System.ComponentModel.Component InstanceRoot,
          System.Reflection.MemberInfo PropInfo,
          [System.Runtime.InteropServices.In] string RootName,
          [System.Runtime.InteropServices.In] string Name)
          : base()
        {
            this.Target = Instance;
            this.RootComponent = InstanceRoot;
            this.Member = PropInfo;
            this.RootName = RootName;
            this.RemainingPath = Name;
        }

        static PropertyBinding()
        {
            // Forces the Classes unit's static constructor to run before any binding is built;
            // later calls do nothing.
            RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
        }

        /// <summary>
        /// Returns false and leaves both fields unchanged when RemainingPath is null, empty or has
        /// no dot; only a found dot changes RootName and RemainingPath.
        /// </summary>
        public bool SplitFirstSegment()
        {
            int position;
            bool result = default(bool);
            result = false;
            // position is 1-based, so the character tested is RemainingPath[position - 1]; a null
            // path counts as length 0 and the loop does not run.
            position = 1;
            while ((position <= (((string)this.RemainingPath) != null ? ((string)this.RemainingPath).Length : 0)) && (this.RemainingPath[position - 1 + 1 - 1] != '.'))
            {
                position++;
            }
            // After the loop, position points at the first dot or is one past the end; only the
            // first case leaves it within the length.
            if (position <= (((string)this.RemainingPath) != null ? ((string)this.RemainingPath).Length : 0))
            {
                // Start and count reduce to 1 and position - 1. For "Font.Size" the dot is at
                // position 5, so bdn receives (path, 1, 4) here and (path, 6, int.MaxValue) on the
                // next line. With a leading dot, as in ".Size", the count here is 0.
                this.RootName = ((string)((Elrevia.Delphi.Units.System.bdn(this.RemainingPath, 1 - 1 + 1, (position - 1 - 1) + 1))));
                this.RemainingPath = ((string)((Elrevia.Delphi.Units.System.bdn(this.RemainingPath, ((position + 1) - 1) + 1, int.MaxValue))));
                result = true;
            }
            return result;
        }

        public virtual void SetProperty(object value)
        {
            // Target, Member and the value go to SetObjectProp unchanged, with a final true
            // argument; it is virtual so a subclass can change how the value is written.
            Elrevia.Vcl.Units.TypInfo.SetObjectProp((System.Object)(Target), Member, value, true);
        }

        #endregion PropertyBinding

        #region Static Class

        /// <summary>
        /// Base virtual Class support for VCL emulation library
        /// This class supports classection and virtual constructors
        /// </summary>
        [System.Runtime.InteropServices.ComVisible(false)]
        [System.CLSCompliant(false)]
        public class PropertyBindingClass : Elrevia.Delphi.ClassRef
        {
            /// <summary>
            /// Assigned once by the static constructor; it is the class reference callers share.
            /// </summary>
            public static PropertyBinding.PropertyBindingClass Shared;

            public PropertyBindingClass()
            {
                FInstanceTypeHandle = typeof(PropertyBinding).TypeHandle;
            }

            static PropertyBindingClass()
            {
                Shared = new PropertyBinding.PropertyBindingClass();

                // Shared is created before PropertyBinding's static constructor is forced, so the
                // Classes unit has been initialized once that line returns.
                RuntimeHelpers.RunClassConstructor(typeof(PropertyBinding).TypeHandle);
            }

            /// <summary>
            /// Virtual so a derived class reference can build a derived binding; the five arguments
            /// reach the constructor in the same order and are not checked.
            /// </summary>
            public virtual object CreateInstance(
              MarshalByRefObject instance,
              Component root,
              MemberInfo member,
              [System.Runtime.InteropServices.In] string rootName,
              [System.Runtime.InteropServices.In] string name)
            {
                object Result;
                Result = new PropertyBinding(instance, root, member, rootName, name);
                return Result;
            }
        }
        #endregion Static Class

        #region Base Type sympathy

        public void Release()
        {
            Elrevia.Delphi.TObjectHelper.Free((System.Object)(this));
        }

        [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public Elrevia.Delphi.ClassRef GetClassType()
        {
            return (Elrevia.Delphi.ClassRef)(Elrevia.Delphi.TObjectHelper.ClassType(this));
        }

        [Elrevia.Delphi.TMethodAttribute(4)]
        public static string GetClassName(PropertyBinding.PropertyBindingClass classRef)
        {
            return Elrevia.Delphi.TObjectHelper.ClassName((Elrevia.Delphi.ClassRef)(classRef));
        }

        [Elrevia.Delphi.TMethodAttribute(4)]
        public static bool ClassNameIs(PropertyBinding.PropertyBindingClass classRef, [System.Runtime.InteropServices.In] string name)
        {
            return Elrevia.Delphi.TObjectHelper.ClassNameIs((Elrevia.Delphi.ClassRef)(classRef), name);
        }

        [Elrevia.Delphi.TMethodAttribute(4)]
        [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public static Elrevia.Delphi.ClassRef GetClassParent(PropertyBinding.PropertyBindingClass classRef)
        {
            return (Elrevia.Delphi.ClassRef)(Elrevia.Delphi.TObjectHelper.ClassParent((Elrevia.Delphi.ClassRef)(classRef)));
        }

        [Elrevia.Delphi.TMethodAttribute(4)]
        public static Type GetClassInfo(PropertyBinding.PropertyBindingClass classRef)
        {
            return Elrevia.Delphi.TObjectHelper.ClassInfo((Elrevia.Delphi.ClassRef)(classRef));
        }

        [Elrevia.Delphi.TMethodAttribute(4)]
        public static bool InheritsFrom(PropertyBinding.PropertyBindingClass classRef, Elrevia.Delphi.ClassRef ancestor)
        {
            return Elrevia.Delphi.TObjectHelper.InheritsFrom((Elrevia.Delphi.ClassRef)(classRef), (Elrevia.Delphi.ClassRef)(ancestor));
        }

        [Elrevia.Delphi.TMethodAttribute(4)]
        public static System.Reflection.MemberInfo GetMethodAddress(PropertyBinding.PropertyBindingClass classRef, [System.Runtime.InteropServices.In] string name)
        {
            return Elrevia.Delphi.TObjectHelper.MethodAddress((Elrevia.Delphi.ClassRef)(classRef), name);
        }

        [Elrevia.Delphi.TMethodAttribute(4)]
        public static string GetMethodName(PropertyBinding.PropertyBindingClass classRef, System.Reflection.MemberInfo method)
        {
            return Elrevia.Delphi.TObjectHelper.MethodName((Elrevia.Delphi.ClassRef)(classRef), method);
        }

        public object GetFieldAddress([System.Runtime.InteropServices.In] string name)
        {
            return Elrevia.Delphi.TObjectHelper.FieldAddress((System.Object)(this), name);
        }

        public void Dispatch(ref object message)
        {
            Elrevia.Delphi.TObjectHelper.Dispatch((System.Object)(this), ref message);
        }
        #endregion Base Type sympathy
    }
}
