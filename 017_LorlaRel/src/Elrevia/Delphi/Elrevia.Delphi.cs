/*
 * Declares a parameterless attribute and a TDate type that is marked as an alias of TDateTime. The
 * attribute's static constructor first runs the class constructor of Elrevia.Delphi.Units.System.
 * A nested factory keeps one shared Instance and builds new attributes on request.
 */
namespace Elrevia.Delphi {
    [TUnitName("Elrevia.Delphi.System")]
public class TConstantParamAttribute : global::System.Attribute {
static TConstantParamAttribute() { global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle); }
public TConstantParamAttribute() {
}
[global::System.CLSCompliant(false)]
[global::System.Runtime.InteropServices.ComVisible(false)]
public class ConstantParamAttributeFactory : ClassRef {
    public static TConstantParamAttribute.ConstantParamAttributeFactory Instance;
    public ConstantParamAttributeFactory() { FInstanceTypeHandle = typeof(TConstantParamAttribute).TypeHandle; }
    /// <summary>
    /// Sets the shared Instance first, then runs the attribute's static constructor, which in turn
    /// runs the System unit's class constructor.
    /// </summary>
    static ConstantParamAttributeFactory() { Instance = new TConstantParamAttribute.ConstantParamAttributeFactory(); global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TConstantParamAttribute).TypeHandle); }
    public virtual object CreateInstance() {
        // Each call builds a new attribute, returned as a plain object.
        object b = new TConstantParamAttribute();
        return b;
    }
}
}
[TAlias(typeof(TDateTime))]
public class TDate : TUniqueTypeModifier {
public TDate() {
}
static TDate() {
}
public static global::System.Type GetImplType() {
// Returns the same type that the TAlias attribute on TDate names.
global::System.Type b = typeof(TDateTime);
return b;
}
}
}
