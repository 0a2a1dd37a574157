// Stand-in for the Delphi runtime (the attributes its compiler puts on members), written from its callers in 017_LorlaRel.
using System;

namespace Elrevia.Delphi
{
    /// <summary>Kinds of method, as TMethodAttribute records them (4 is a class method).</summary>
    public enum TMethodKinds : uint
    {
        mkProcedure = 0, mkFunction = 1, mkConstructor = 2, mkDestructor = 3, mkClassProcedure = 4,
        mkClassFunction = 5, mkClassConstructor = 6, mkOperatorOverload = 7, mkSafeProcedure = 8, mkSafeFunction = 9
    }

    public enum TMemberKind : uint { FullSignature = 0 }

    [Flags]
    public enum TMemberAttributes : uint { Public = 0, Static = 4 }

    [Flags]
    public enum TMethodImplementationFlags : ushort { Standalone = 0, Class = 4 }

    /// <summary>Records how the Delphi compiler declared a method (its kind and flags).</summary>
    [AttributeUsage(AttributeTargets.Method | AttributeTargets.Constructor | AttributeTargets.Property, AllowMultiple = true)]
    public class TMethodAttribute : Attribute
    {
        public readonly uint Kind;
        public TMethodAttribute(uint kind) { Kind = kind; }
        public TMethodAttribute(ushort kind) { Kind = kind; }
        public TMethodAttribute(TMethodKinds kind) { Kind = (uint)kind; }
        public TMethodAttribute(TMethodKind kind) { Kind = (uint)kind; }
        public TMethodAttribute(TMemberKind kind) { Kind = (uint)kind; }
        public TMethodAttribute(TMemberAttributes kind) { Kind = (uint)kind; }
        public TMethodAttribute(TMethodImplementationFlags kind) { Kind = (uint)kind; }
        public bool IsClassMethod { get { return (Kind & 4) != 0; } }
    }

    /// <summary>Marks a value whose declared Delphi type is an alias of the given type.</summary>
    [AttributeUsage(AttributeTargets.All, AllowMultiple = true)]
    public class TAliasTypeAttribute : Attribute
    {
        public readonly Type AliasType;
        public TAliasTypeAttribute(Type aliasType) { AliasType = aliasType; }
    }

    /// <summary>Marks a type that the Delphi compiler maps onto another (implementation) type.</summary>
    [AttributeUsage(AttributeTargets.All, AllowMultiple = true)]
    public class TAliasAttribute : Attribute
    {
        public readonly Type ImplType;
        public TAliasAttribute(Type implType) { ImplType = implType; }
    }

    /// <summary>The Delphi name of a constructor or member.</summary>
    [AttributeUsage(AttributeTargets.All, AllowMultiple = true)]
    public class TIdentifierAttribute : Attribute
    {
        public readonly string Name;
        public TIdentifierAttribute(string name) { Name = name; }
    }

    /// <summary>An integer subrange type: its bounds and storage type.</summary>
    [AttributeUsage(AttributeTargets.All, AllowMultiple = true)]
    public class TInt32SubrangeAttribute : Attribute
    {
        public readonly int MinValue, MaxValue;
        public readonly Type BaseType;
        public TInt32SubrangeAttribute(int minValue, int maxValue, Type baseType) { MinValue = minValue; MaxValue = maxValue; BaseType = baseType; }
    }

    /// <summary>Marks a message handler: TObjectHelper.Dispatch calls it for messages with this ID.</summary>
    [AttributeUsage(AttributeTargets.Method)]
    public class MessageMethodAttribute : Attribute
    {
        public readonly int ID;
        public MessageMethodAttribute(int id) { ID = id; }
    }
}
