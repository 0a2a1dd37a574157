// Stand-in for the Delphi runtime (metaclasses and class helpers), written from its callers in 017_LorlaRel.
using System;
using System.Reflection;

namespace Elrevia.Delphi
{
    /// <summary>The class reference (metaclass) of a Delphi class: its type and its parent's class reference.</summary>
    public class ClassRef
    {
        protected internal RuntimeTypeHandle FInstanceTypeHandle;
        protected internal ClassRef FClassParent;

        public ClassRef() { }
        public ClassRef(RuntimeTypeHandle handle) { FInstanceTypeHandle = handle; }

        public RuntimeTypeHandle InstanceTypeHandle { get { return FInstanceTypeHandle; } }

        public Type InstanceType() { return Type.GetTypeFromHandle(FInstanceTypeHandle); }

        /// <summary>The parent set by the metaclass, else the class reference of the base type.</summary>
        public ClassRef ClassParent()
        {
            if (FClassParent == null)
            {
                Type baseType = InstanceType()?.BaseType;
                if (baseType != null) FClassParent = Units.System.TypeHandleToClass(baseType.TypeHandle);
            }
            return FClassParent;
        }

        /// <summary>Creates an instance of the class through its parameterless constructor.</summary>
        public virtual object CreateInstance() { return Activator.CreateInstance(InstanceType(), true); }

        public override string ToString() { return InstanceType()?.Name; }
    }

    /// <summary>Base of the alias types (TClass and the like): each names its original type.</summary>
    public class TAliasTypeBase
    {
        public class AliasTypeBaseFactory : ClassRef
        {
            public static AliasTypeBaseFactory Instance = new AliasTypeBaseFactory();
            public AliasTypeBaseFactory() { FInstanceTypeHandle = typeof(TAliasTypeBase).TypeHandle; }
        }
    }

    /// <summary>Base of a class helper: the helped object is FInstance.</summary>
    public class TClassHelperBase
    {
        protected internal object FInstance;
        public TClassHelperBase() { }
        public TClassHelperBase(object instance) { FInstance = instance; }
    }

    [AttributeUsage(AttributeTargets.Class)]
    public class TClassHelperAttribute : Attribute
    {
        public readonly Type HelpedType;
        public TClassHelperAttribute(Type helpedType) { HelpedType = helpedType; }
    }

    /// <summary>Called by TObjectHelper.Free before the object is disposed.</summary>
    public interface IFreeNotify
    {
        void BeforeFree();
    }

    /// <summary>The root Delphi object: Free disposes it through TObjectHelper.</summary>
    public class TObject : IDisposable
    {
        public void Free() { TObjectHelper.Free(this); }
        public virtual void Dispose() { }
    }

    /// <summary>A unit's finalization section, run at process exit.</summary>
    public delegate void _FinalizeHandler();
}

namespace Elrevia.Delphi.System
{
    /// <summary>Global routines of the System unit that the kernel calls by this name.</summary>
    public static class _Global
    {
        public static uint GetCurrentThreadId() { return (uint)global::System.Threading.Thread.CurrentThread.ManagedThreadId; }
    }
}
