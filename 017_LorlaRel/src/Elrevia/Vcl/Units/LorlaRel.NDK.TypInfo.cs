/*
 * Bridges .NET reflection to a TTypeKind-based property API: it finds publishable properties and
 * events by name, classifies any System.Type into a TTypeKind, and reads or writes property values
 * as ordinals, enum and set names, strings, floats, 64-bit integers, variants, objects and method
 * pointers. Each name-based public overload resolves a MemberInfo through FindPropInfo, which
 * throws when nothing is found, and forwards to the MemberInfo overload, which picks a typed
 * accessor from the property's TypeCode or kind. Those accessors end in GetObjectProp and
 * SetObjectProp, which invoke the reflected getter and setter. Static state is shared by every
 * caller: KindCache memoizes KindOf results, TypeNameMap overrides names in GetTypeName, and
 * ProxyTypInfoSupport, when set, gets the first chance at method properties. The static
 * constructor allocates the arrays and then calls InitializeCaches, which fills them and builds
 * the tables.
 */
using System;
using System.Runtime.InteropServices;
using System.Reflection;
using System.ComponentModel;
using Elrevia.Delphi;
using Elrevia.Vcl;
using Elrevia.Delphi.Units;
using Elrevia.Vcl.Units;

namespace Elrevia.Vcl.Units {
    /// <summary>
    /// Holds only static members and no instance state, so every caller shares the caches and the
    /// proxy hook declared below.
    /// </summary>
    public sealed class TypInfo {
        /// <summary>
        /// Union of every kind flag listed, including tkUnknown and tkMethod; tkProperties below is
        /// this same set without those two.
        /// </summary>
        public const TTypeKinds tkAny = TTypeKinds.tkUnknown | TTypeKinds.tkInteger | TTypeKinds.tkChar | TTypeKinds.tkEnumeration | TTypeKinds.tkFloat | TTypeKinds.tkString | TTypeKinds.tkSet | TTypeKinds.tkClass | TTypeKinds.tkMethod | TTypeKinds.tkWChar | TTypeKinds.tkLString | TTypeKinds.tkWString | TTypeKinds.tkVariant | TTypeKinds.tkArray | TTypeKinds.tkRecord | TTypeKinds.tkInterface | TTypeKinds.tkInt64 | TTypeKinds.tkDynArray;

        /// <summary>
        /// Passing this as the AKinds filter of GetPropInfo keeps only method-kind properties and
        /// still allows the event fallback there, since that fallback runs only when AKinds is
        /// empty or contains tkMethod.
        /// </summary>
        public const TTypeKinds tkMethods = TTypeKinds.tkMethod;

        /// <summary>
        /// Every kind of tkAny except tkUnknown and tkMethod. As a GetPropInfo filter it rejects
        /// delegate-typed properties and, lacking tkMethod, also stops the lookup from falling back
        /// to an event of the same name.
        /// </summary>
        public const TTypeKinds tkProperties = TTypeKinds.tkInteger | TTypeKinds.tkChar | TTypeKinds.tkEnumeration | TTypeKinds.tkFloat | TTypeKinds.tkString | TTypeKinds.tkSet | TTypeKinds.tkClass | TTypeKinds.tkWChar | TTypeKinds.tkLString | TTypeKinds.tkWString | TTypeKinds.tkVariant | TTypeKinds.tkArray | TTypeKinds.tkRecord | TTypeKinds.tkInterface | TTypeKinds.tkInt64 | TTypeKinds.tkDynArray;

        /// <summary>
        /// Assigned once by the static constructor from a decoded string and not changed anywhere
        /// else in this class.
        /// </summary>
        public static string DotSep;

        /// <summary>
        /// Two entries indexed by the boolean ordinal, 0 for false and 1 for true. The static
        /// constructor allocates it with placeholder strings and InitializeCaches then stores
        /// bool.FalseString and bool.TrueString, so the allocation must come first.
        /// </summary>
        public static string[] BooleanIdents;

        /// <summary>
        /// Optional hook tried first by GetMethodProp and SetMethodProp; when it is null or its
        /// method returns false, those methods fall back to their own reflection path. The static
        /// constructor sets it to null, so it takes effect only once assigned after initialization.
        /// </summary>
        public static Elrevia.Vcl.Units.IProxyTypInfoSupport ProxyTypInfoSupport;

        /// <summary>
        /// Replaced with a new empty Hashtable by ClearTypeInfoCache, and so by each
        /// InitializeCaches call.
        /// </summary>
        internal static System.Collections.Hashtable PropInfoCache;

        /// <summary>
        /// Maps a System.Type, keyed by the type passed to KindOf before any alias resolution, to
        /// its boxed TTypeKind. Entries are added on each miss and are discarded only when
        /// ClearTypeInfoCache swaps in a new table.
        /// </summary>
        internal static System.Collections.Hashtable KindCache;

        /// <summary>
        /// Maps a System.Type to a string that GetTypeName returns instead of the metaclass name;
        /// InitializeCaches rebuilds it with entries for string and several integer types.
        /// </summary>
        internal static System.Collections.Hashtable TypeNameMap;

        /// <summary>
        /// Ordinal for each boolean, indexed by 0 for false and 1 for true; GetOrdProp reads
        /// through it, so a boolean property reads as 0 or 1.
        /// </summary>
        internal static readonly int[] BooleanOrdinals;

        /// <summary>
        /// Produces a type's display name: empty for null, otherwise the TypeNameMap entry or,
        /// failing that, the ClassName of the type's metaclass, after which trailing characters are
        /// trimmed for by-ref and array forms.
        /// </summary>
        internal static string GetTypeName(System.Type b) {
            object c;
            string e;
            if (null == b) {
                e = "";
            }
            else {
                // By-ref and array types are replaced by their element type before lookup, so an
                // int[] and an int& both look up the entry for int; the checks further down then
                // test this element type.
                if (b.IsByRef || b.IsArray) {
                    b = b.GetElementType();
                }
                // A hit in TypeNameMap is used as is; a miss goes through the metaclass obtained
                // from the type handle.
                c = TypeNameMap[b];
                if (null != c) {
                    e = c as string;
                }
                else {
                    e = Elrevia.Delphi.TObjectHelper.ClassName(Elrevia.Delphi.Units.System.GetMetaFromHandle(b.TypeHandle));
                }
                if (b.IsByRef && Elrevia.Vcl.Units.StrUtils.EndsStr(TextHelpers.DecodeBase64Unicode("JgA="), e)) {
                    // Copy is called 1-based here, as elsewhere in this file, so Copy(e, 1,
                    // e.Length - 1) keeps all but the last character; a name of length 5 keeps its
                    // first 4.
                    e = Elrevia.Delphi.Units.System.Copy(e, 1, e.Length - 1);
                }
                if (b.IsArray || (b.IsByRef && b.HasElementType && b.GetElementType().IsArray)) {
                    // When the name ends with "&", two characters are removed rather than one, so
                    // a 6-character name keeps its first 4.
                    if (Elrevia.Vcl.Units.StrUtils.EndsStr("&", e)) {
                        e = Elrevia.Delphi.Units.System.Copy(e, 1, e.Length - 2);
                    }
                }
            }
            return e;
        }

        /// <summary>
        /// Swaps in fresh tables rather than clearing the old ones, so every later KindOf call
        /// recomputes its result and caches it again.
        /// </summary>
        public static void ClearTypeInfoCache() {
            PropInfoCache = new System.Collections.Hashtable();
            KindCache = new System.Collections.Hashtable();
        }

        /// <summary>
        /// Runs once before first use of the class. The order matters: BooleanIdents is allocated
        /// before InitializeCaches writes its two slots, and the dependent classes are initialized
        /// before that call as well.
        /// </summary>
        static TypInfo() {
            // RunClassConstructor runs a type's static constructor at most once, so asking for
            // this class while its own constructor is running does not start it again.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.TypInfo).TypeHandle);
            DotSep = TextHelpers.DecodeBase64Unicode("LgA=");
            string[] b = new string[2];
            b[0] = "";
            b[1] = "";

            BooleanIdents = b;
            ProxyTypInfoSupport = (Elrevia.Vcl.Units.IProxyTypInfoSupport) ( null );
            int[] c = new int[2];
            c[0] = 0;
            c[1] = 1;

            BooleanOrdinals = c;
            // Forces the static constructors of these classes to run now, each at most once, so
            // their state is in place before InitializeCaches and before any member of this class
            // uses them.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Types).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Variants).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysConst).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.RTLConsts).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.StrUtils).TypeHandle);
            // Must stay last: it writes into BooleanIdents, which would throw
            // NullReferenceException if this call came before the allocation above.
            InitializeCaches();
        }

        /// <summary>
        /// Always throws ERangeError with a message loaded from the SysConst resources; it never
        /// returns, which the bound checks in VariantToInt64InRange and VariantToOrdinalInRange
        /// rely on.
        /// </summary>
        internal static void ThrowRangeError() {
            throw new Elrevia.Delphi.ERangeError(Elrevia.Delphi.Units.System.LoadResString(typeof(Elrevia.Vcl.Units.SysConst), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUwB5AHMAQwBvAG4AcwB0ADoAUwBSAGEAbgBnAGUARQByAHIAbwByAA==")));
        }

        /// <summary>
        /// Always throws: CreateFmt formats the loaded RTLConsts message with the property name as
        /// its only argument, and the exception comes from the EPropertyError factory instance.
        /// </summary>
        internal static void ThrowUnknownProperty([System.Runtime.InteropServices.In()] string b) {
            Elrevia.Vcl.Units.EPropertyError.PropertyErrorFactory e = Elrevia.Vcl.Units.EPropertyError.PropertyErrorFactory.Instance;
            string f = Elrevia.Delphi.Units.System.LoadResString(typeof(RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAFUAbgBrAG4AbwB3AG4AUAByAG8AcABlAHIAdAB5AA=="));
            object[] c = new object[1];
            c[0] = b;
            throw EPropertyError.CreateFmt(e, f, c);
        }

        /// <summary>
        /// Always throws, using the EPropertyConvertError factory with the property name as the
        /// single format argument. The typed getters and setters call it for unsupported property
        /// types, so the break or returned default after such a call is not reached on that path.
        /// </summary>
        internal static void ThrowInvalidPropertyType([System.Runtime.InteropServices.In()] string b) {
            Elrevia.Vcl.Units.EPropertyConvertError.PropertyConvertErrorFactory e = Elrevia.Vcl.Units.EPropertyConvertError.PropertyConvertErrorFactory.Instance;
            string f = Elrevia.Delphi.Units.System.LoadResString(typeof(Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEkAbgB2AGEAbABpAGQAUAByAG8AcABlAHIAdAB5AFQAeQBwAGUA"));
            object[] c = new object[1];
            c[0] = b;
            throw EPropertyError.CreateFmt(e, f, c);
        }

        /// <summary>
        /// Always throws an enumeration error with the same RTLConsts message in both branches; a
        /// non-empty name is passed as the format argument, and a name equal to the empty string
        /// gets a fixed argument instead.
        /// </summary>
        internal static void ThrowUnknownEnumName([System.Runtime.InteropServices.In()] string b) {
            if (0 != Elrevia.Delphi.Units.System.CompareStrings(b, "")) {
                EEnumerationError.MetaClass f = EEnumerationError.MetaClass.Instance;
                string i = Elrevia.Delphi.Units.System.LoadResString(typeof(Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAFUAbgBrAG4AbwB3AG4ARQBuAHUAbQBOAGEAbQBlAA=="));
                object[] c = new object[1];
                c[0] = b;
                throw EPropertyError.CreateFmt(f, i, c);
            }
            else {
                EEnumerationError.MetaClass n = EEnumerationError.MetaClass.Instance;
                string p = Elrevia.Delphi.Units.System.LoadResString(typeof(Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAFUAbgBrAG4AbwB3AG4ARQBuAHUAbQBOAGEAbQBlAA=="));
                object[] e = new object[1];
                e[0] = TextHelpers.DecodeBase64Unicode("");
                throw EPropertyError.CreateFmt(n, p, e);
            }
        }

        /// <summary>
        /// Always throws an enumeration error whose message is formatted with the rejected integer;
        /// GetEnumObject calls it when no enum object could be built.
        /// </summary>
        internal static void ThrowInvalidEnumValue([System.Runtime.InteropServices.In()] int b) {
            Elrevia.Vcl.EEnumerationError.MetaClass e = Elrevia.Vcl.EEnumerationError.MetaClass.Instance;
            string f = Elrevia.Delphi.Units.System.LoadResString(typeof(Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAFUAbgBrAG4AbwB3AG4ARQBuAHUAbQBWAGEAbAB1AGUA"));
            object[] c = new object[1];
            c[0] = b;
            throw EPropertyError.CreateFmt(e, f, c);
        }

        /// <summary>
        /// Looks the name up with an empty kind filter, which GetPropInfo treats as no filter and
        /// which also allows the event fallback; a null result throws through ThrowUnknownProperty,
        /// so this method never returns null.
        /// </summary>
        public static System.Reflection.MemberInfo FindPropInfo(object AInstance, [System.Runtime.InteropServices.In()] string APropName) {
            System.Reflection.MemberInfo b = Elrevia.Vcl.Units.TypInfo.GetPropInfo(AInstance, APropName, default(Elrevia.Vcl.TTypeKinds));
            if (null == b) {
                ThrowUnknownProperty(APropName);
            }
            return b;
        }

        /// <summary>
        /// Same lookup as the instance overload, but starting from the class reference, which
        /// GetPropInfo turns into a System.Type through ClassInfo.
        /// </summary>
        public static System.Reflection.MemberInfo FindPropInfo([Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))] Elrevia.Delphi.ClassRef AClass, [System.Runtime.InteropServices.In()] string APropName) {
            System.Reflection.MemberInfo b = Elrevia.Vcl.Units.TypInfo.GetPropInfo(AClass, APropName, default(Elrevia.Vcl.TTypeKinds));
            if (null == b) {
                ThrowUnknownProperty(APropName);
            }
            return b;
        }

        /// <summary>
        /// Throws for an unknown or unpublishable name through FindPropInfo; otherwise returns the
        /// kind of the member's type through KindOf.
        /// </summary>
        public static Elrevia.Vcl.TTypeKind PropType(object AInstance, [System.Runtime.InteropServices.In()] string APropName) {
            Elrevia.Vcl.TTypeKind b = Elrevia.Vcl.Units.TypInfo.KindOf(Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName));
            return b;
        }

        public static Elrevia.Vcl.TTypeKind PropType([Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))] Elrevia.Delphi.ClassRef AClass, [System.Runtime.InteropServices.In()] string APropName) {
            Elrevia.Vcl.TTypeKind b = Elrevia.Vcl.Units.TypInfo.KindOf(Elrevia.Vcl.Units.TypInfo.FindPropInfo(AClass, APropName));
            return b;
        }

        /// <summary>
        /// Compares only for equality, so a name that is not found throws rather than returning
        /// false.
        /// </summary>
        public static bool PropIsType(object AInstance, [System.Runtime.InteropServices.In()] string APropName, Elrevia.Vcl.TTypeKind TypeKind) {
            bool b = ( Elrevia.Vcl.Units.TypInfo.PropType(AInstance, APropName) == TypeKind );
            return b;
        }

        public static bool PropIsType([Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))] Elrevia.Delphi.ClassRef AClass, [System.Runtime.InteropServices.In()] string APropName, Elrevia.Vcl.TTypeKind TypeKind) {
            bool b = ( Elrevia.Vcl.Units.TypInfo.PropType(AClass, APropName) == TypeKind );
            return b;
        }

        /// <summary>
        /// Resolves the member first, so an unknown name throws; the stored test itself is in the
        /// MemberInfo overload further down.
        /// </summary>
        public static bool IsStoredProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName) {
            bool b = Elrevia.Vcl.Units.TypInfo.IsStoredProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName));
            return b;
        }

        /// <summary>
        /// Unlike FindPropInfo this does not throw for a missing name: it is true exactly when
        /// GetPropInfo, with no kind filter, finds a member that passes IsPublishable.
        /// </summary>
        public static bool IsPublishedProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName) {
            bool b = ( null != Elrevia.Vcl.Units.TypInfo.GetPropInfo(AInstance, APropName, default(Elrevia.Vcl.TTypeKinds)) );
            return b;
        }

        public static bool IsPublishedProp([Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))] Elrevia.Delphi.ClassRef AClass, [System.Runtime.InteropServices.In()] string APropName) {
            bool b = ( null != Elrevia.Vcl.Units.TypInfo.GetPropInfo(AClass, APropName, default(Elrevia.Vcl.TTypeKinds)) );
            return b;
        }

        /// <summary>
        /// Forwards to the MemberInfo overload, which reads the value as a 32-bit ordinal according
        /// to the property's TypeCode.
        /// </summary>
        public static int GetOrdProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName) {
            int b = Elrevia.Vcl.Units.TypInfo.GetOrdProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName));
            return b;
        }

        /// <summary>
        /// Resolves by name, then writes through the MemberInfo overload, which converts the
        /// integer to the property's own type.
        /// </summary>
        public static void SetOrdProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName, int Value) {
            Elrevia.Vcl.Units.TypInfo.SetOrdProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName), Value);
        }

        /// <summary>
        /// Returns the Value of a DefaultValueAttribute on the member, or null when none is
        /// present. The FindAttribute overload used here matches the exact attribute type, so an
        /// attribute class derived from DefaultValueAttribute is not found.
        /// </summary>
        public static object GetPropDefault(System.Reflection.MemberInfo APropInfo) {
            object b;
            System.Attribute c;
            if (Elrevia.Vcl.Units.TypInfo.FindAttribute(APropInfo, typeof(System.ComponentModel.DefaultValueAttribute), out c)) {
                b = ((System.ComponentModel.DefaultValueAttribute) ( c ) ).Value;
            }
            else {
                b = null;
            }
            return b;
        }

        /// <summary>
        /// Returns int.MinValue as the no-default marker, so a real default of int.MinValue reads
        /// the same. Otherwise Convert.ToInt32 is applied: DefaultValue(true) gives 1, an enum
        /// default gives its underlying number, and a non-numeric string default throws
        /// FormatException.
        /// </summary>
        public static int GetOrdPropDefault(System.Reflection.MemberInfo APropInfo) {
            object b = Elrevia.Vcl.Units.TypInfo.GetPropDefault(APropInfo);
            int b1;
            if (null != b) {
                b1 = System.Convert.ToInt32(b);
            }
            else {
                b1 = int.MinValue;
            }
            return b1;
        }

        /// <summary>
        /// Reads the ordinal of the named property and returns the matching name from the
        /// property's type.
        /// </summary>
        public static string GetEnumProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName) {
            string b = Elrevia.Vcl.Units.TypInfo.GetEnumProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName));
            return b;
        }

        /// <summary>
        /// Parses Value as a name of the property's enum type and stores the result without a class
        /// check.
        /// </summary>
        public static void SetEnumProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName, [System.Runtime.InteropServices.In()] string Value) {
            Elrevia.Vcl.Units.TypInfo.SetEnumProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName), Value);
        }

        /// <summary>
        /// Brackets defaults to false; when true, GetSetNames wraps the joined names.
        /// </summary>
        public static string GetSetProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName, [System.Runtime.InteropServices.DefaultParameterValue(false)] [System.Runtime.InteropServices.Optional()] bool Brackets) {
            string b = Elrevia.Vcl.Units.TypInfo.GetSetProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName), Brackets);
            return b;
        }

        /// <summary>
        /// Value is a delimited list of names that ParseSetValue combines into a single flags
        /// value.
        /// </summary>
        public static void SetSetProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName, [System.Runtime.InteropServices.In()] string Value) {
            Elrevia.Vcl.Units.TypInfo.SetSetProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName), Value);
        }

        /// <summary>
        /// MinClass defaults to null, which disables the instance filter in the MemberInfo
        /// overload.
        /// </summary>
        public static object GetObjectProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName, [System.Runtime.InteropServices.DefaultParameterValue(null)] [System.Runtime.InteropServices.Optional()] [Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))] Elrevia.Delphi.ClassRef MinClass) {
            object b = Elrevia.Vcl.Units.TypInfo.GetObjectProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName), MinClass);
            return b;
        }

        /// <summary>
        /// Passes true for ValidateClass, so a non-null value that is not an instance of the
        /// property's declared type is refused and false is returned without calling the setter.
        /// </summary>
        public static bool SetObjectProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName, object Value) {
            bool b = Elrevia.Vcl.Units.TypInfo.SetObjectProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName), Value, true);
            return b;
        }

        /// <summary>
        /// Resolves the member by name and returns the metaclass of its declared type; the
        /// instance's current value is not consulted.
        /// </summary>
        [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public static Elrevia.Delphi.ClassRef GetObjectPropClass(object AInstance, [System.Runtime.InteropServices.In()] string APropName) {
            Elrevia.Delphi.ClassRef b = Elrevia.Vcl.Units.TypInfo.GetObjectPropClass(Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName));
            return b;
        }

        /// <summary>
        /// The MemberInfo overload chooses ShortString, AnsiString or plain string handling from
        /// the property's kind.
        /// </summary>
        public static string GetStrProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName) {
            string b = Elrevia.Vcl.Units.TypInfo.GetStrProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName));
            return b;
        }

        public static void SetStrProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName, [System.Runtime.InteropServices.In()] string Value) {
            Elrevia.Vcl.Units.TypInfo.SetStrProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName), Value);
        }

        public static string GetWideStrProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName) {
            string b = Elrevia.Vcl.Units.TypInfo.GetWideStrProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName));
            return b;
        }

        public static void SetWideStrProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName, [System.Runtime.InteropServices.In()] string Value) {
            Elrevia.Vcl.Units.TypInfo.SetWideStrProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName), Value);
        }

        public static Elrevia.Delphi.AnsiString GetAnsiStrProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName) {
            Elrevia.Delphi.AnsiString b = Elrevia.Vcl.Units.TypInfo.GetAnsiStrProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName));
            return b;
        }

        public static void SetAnsiStrProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName, [System.Runtime.InteropServices.In()] Elrevia.Delphi.AnsiString Value) {
            Elrevia.Vcl.Units.TypInfo.SetAnsiStrProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName), Value);
        }

        [return: Elrevia.Delphi.Extended()]
        public static double GetFloatProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName) {
            double b = Elrevia.Vcl.Units.TypInfo.GetFloatProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName));
            return b;
        }

        public static void SetFloatProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName, [System.Runtime.InteropServices.In()] [Elrevia.Delphi.Extended()] double Value) {
            Elrevia.Vcl.Units.TypInfo.SetFloatProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName), Value);
        }

        /// <summary>
        /// Returns the raw boxed property value; no variant conversion is applied on read.
        /// </summary>
        [return: Variant]
        public static object GetVariantProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName) {
            object b = Elrevia.Vcl.Units.TypInfo.GetVariantProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName));
            return b;
        }

        public static void SetVariantProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName, [System.Runtime.InteropServices.In()] [Variant()] object Value) {
            Elrevia.Vcl.Units.TypInfo.SetVariantProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName), Value);
        }

        public static Elrevia.Delphi.TMethod GetMethodProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName) {
            Elrevia.Delphi.TMethod b = Elrevia.Vcl.Units.TypInfo.GetMethodProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName));
            return b;
        }

        public static void SetMethodProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName, [System.Runtime.InteropServices.In()] Elrevia.Delphi.TMethod Value) {
            Elrevia.Vcl.Units.TypInfo.SetMethodProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName), Value);
        }

        /// <summary>
        /// Finds a method by name on the instance's metaclass through MethodAddress. A miss throws
        /// a method-not-found error formatted with the name; a hit pairs the instance with the
        /// found MemberInfo into a TMethod without invoking it.
        /// </summary>
        public static Elrevia.Delphi.TMethod GetMethodReference(object AInstance, [System.Runtime.InteropServices.In()] string AMethodName) {
            System.Reflection.MemberInfo b = Elrevia.Delphi.TObjectHelper.MethodAddress(Elrevia.Delphi.Units.System.GetMetaFromObject(AInstance), AMethodName);
            Elrevia.Delphi.TMethod c;
            if (null == b) {
                Elrevia.Vcl.Units.EMethodNotFoundError.MethodNotFoundErrorFactory f = Elrevia.Vcl.Units.EMethodNotFoundError.MethodNotFoundErrorFactory.Instance;
                string i = Elrevia.Delphi.Units.System.LoadResString(typeof(Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAE0AZQB0AGgAbwBkAE4AbwB0AEYAbwB1AG4AZABFAHIAcgBvAHIA"));
                object[] e = new object[1];
                e[0] = AMethodName;
                throw EPropertyError.CreateFmt(f, i, e);
            }
            else {
                c = new Elrevia.Delphi.TMethod(AInstance, b);
            }
            return c;
        }

        /// <summary>
        /// Reads as 64-bit: Int64 and UInt64 properties directly, other ordinal types through
        /// GetOrdProp.
        /// </summary>
        public static long GetInt64Prop(object AInstance, [System.Runtime.InteropServices.In()] string APropName) {
            long b = Elrevia.Vcl.Units.TypInfo.GetInt64Prop(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName));
            return b;
        }

        public static void SetInt64Prop(object AInstance, [System.Runtime.InteropServices.In()] string APropName, [System.Runtime.InteropServices.In()] long Value) {
            Elrevia.Vcl.Units.TypInfo.SetInt64Prop(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName), Value);
        }

        [return: Elrevia.Delphi.IInterface()]
        public static object GetInterfaceProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName) {
            object b = Elrevia.Vcl.Units.TypInfo.GetInterfaceProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName));
            return b;
        }

        public static void SetInterfaceProp(object AInstance, [System.Runtime.InteropServices.In()] string APropName, [System.Runtime.InteropServices.In()] [Elrevia.Delphi.IInterface()] object Value) {
            Elrevia.Vcl.Units.TypInfo.SetInterfaceProp(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName), Value);
        }

        /// <summary>
        /// Returns the boxed property value; for an event name FindPropInfo succeeds but the
        /// MemberInfo overload throws an invalid-type error.
        /// </summary>
        [return: Variant]
        public static object GetPropValue(object AInstance, [System.Runtime.InteropServices.In()] string APropName) {
            object b = Elrevia.Vcl.Units.TypInfo.GetPropValue(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName));
            return b;
        }

        /// <summary>
        /// Converts Value according to the property's kind before writing; the MemberInfo overload
        /// holds each kind's rules.
        /// </summary>
        public static void SetPropValue(object AInstance, [System.Runtime.InteropServices.In()] string APropName, [System.Runtime.InteropServices.In()] [Variant()] object Value) {
            Elrevia.Vcl.Units.TypInfo.SetPropValue(AInstance, Elrevia.Vcl.Units.TypInfo.FindPropInfo(AInstance, APropName), Value);
        }

        /// <summary>
        /// Builds a boxed value of the given type from an ordinal. The four boolean types yield a
        /// plain bool, true for any nonzero value, so 5 gives true. Other types go through
        /// Enum.ToObject, which does not check that the value names a member, so an undefined value
        /// such as 99 is boxed as is. Any exception, including the NullReferenceException from a
        /// null type, is caught and ends in ThrowInvalidEnumValue.
        /// </summary>
        public static object GetEnumObject(System.Type ATypeInfo, int Value) {
            object b;
            try {
                if (ATypeInfo.Equals(typeof(bool)) || ATypeInfo.Equals(typeof(Elrevia.Delphi.ByteBool)) || ATypeInfo.Equals(typeof(Elrevia.Delphi.WordBool)) || ATypeInfo.Equals(typeof(Elrevia.Delphi.LongBool))) {
                    b = Value != 0;
                }
                else {
                    object c = System.Enum.ToObject(ATypeInfo, Value);
                    b = c;
                }
            }
            catch (System.Exception e) {
                // RuntimeWrappedException wraps a thrown object that is not an Exception;
                // unwrapping it means CurrentException holds the object actually thrown while the
                // handler runs, and it is reset to null afterwards.
                object z = e is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)e).WrappedException : e;
                Elrevia.Delphi.Units.System.CurrentException = z;
                b = null;
                Elrevia.Delphi.Units.System.CurrentException = null;
            }
            // The result is null only when the try block failed, so the caught failure becomes an
            // invalid-enum-value error carrying the integer.
            if (null == b) {
                ThrowInvalidEnumValue(Value);
            }
            return b;
        }

        /// <summary>
        /// Builds a boxed value of the given type from a name. bool uses StrToBool directly;
        /// ByteBool, WordBool and LongBool map a true result to -1 and false to 0 before the cast.
        /// Everything else goes through Enum.Parse, which is case-sensitive, accepts a numeric
        /// string or a comma-separated list of names, and throws ArgumentException for a name it
        /// cannot match.
        /// </summary>
        public static object GetEnumObject(System.Type ATypeInfo, [System.Runtime.InteropServices.In()] string AName) {
            object b;
            if (ATypeInfo.Equals(typeof(bool))) {
                b = Elrevia.Vcl.Units.SysUtils.StrToBool(AName, false);
            }
            else if (ATypeInfo.Equals(typeof(Elrevia.Delphi.ByteBool))) {
                // 0 - 1 gives -1, so true is stored with all bits set in the narrow type, while
                // false stays 0.
                b = (Elrevia.Delphi.ByteBool) (sbyte) ( 0 - ( Elrevia.Vcl.Units.SysUtils.StrToBool(AName, false) ? 1 : 0 ) );
            }
            else if (ATypeInfo.Equals(typeof(Elrevia.Delphi.WordBool))) {
                b = (Elrevia.Delphi.WordBool) (short) ( 0 - ( Elrevia.Vcl.Units.SysUtils.StrToBool(AName, false) ? 1 : 0 ) );
            }
            else if (ATypeInfo.Equals(typeof(Elrevia.Delphi.LongBool))) {
                b = (Elrevia.Delphi.LongBool) ( 0 - ( Elrevia.Vcl.Units.SysUtils.StrToBool(AName, false) ? 1 : 0 ) );
            }
            else {
                object c = System.Enum.Parse(ATypeInfo, AName);
                b = c;
            }
            if (null == b) {
                ThrowUnknownEnumName(AName);
            }
            return b;
        }

        /// <summary>
        /// Thin wrapper over TTypeInfoHelper.TypeData; GetSetElementValue reads its MinValue.
        /// </summary>
        public static Elrevia.Vcl.Units.TTypeData GetTypeData(System.Type ATypeInfo) {
            Elrevia.Vcl.Units.TTypeData b = TTypeInfoHelper.TypeData(ATypeInfo);
            return b;
        }

        /// <summary>
        /// Takes ToString of the boxed object: the boolean types give True or False, and an enum
        /// value that matches no member or member combination prints as its number.
        /// </summary>
        public static string GetEnumName(System.Type ATypeInfo, int Value) {
            string b = Elrevia.Vcl.Units.TypInfo.GetEnumObject(ATypeInfo, Value).ToString();
            return b;
        }

        /// <summary>
        /// Convert.ToInt32 of the parsed object: a true bool gives 1, while a true ByteBool,
        /// WordBool or LongBool gives -1 because of the negation in GetEnumObject.
        /// </summary>
        public static int GetEnumValue(System.Type ATypeInfo, [System.Runtime.InteropServices.In()] string AName) {
            int b = System.Convert.ToInt32(Elrevia.Vcl.Units.TypInfo.GetEnumObject(ATypeInfo, AName));
            return b;
        }

        /// <summary>
        /// Lists the names of the set bits from lowest to highest. For each set bit n it names the
        /// flag value 1 &lt;&lt; n, not n, so Value 5 (binary 101) yields the names of 1 and 4
        /// joined by the separator string. Value 0 yields an empty list, and with Brackets the
        /// result is then only the opening and closing strings.
        /// </summary>
        public static string GetSetNames(System.Type ATypeInfo, int Value, bool Brackets) {
            int b = 0;
            string c = "";
            if (0 != Value) {
                do {
                    if (0 != ( Value & 1 )) {
                        if (0 != Elrevia.Delphi.Units.System.CompareStrings(c, "")) {
                            c += TextHelpers.DecodeBase64Unicode("LAA=");
                        }
                        c += Elrevia.Vcl.Units.TypInfo.GetEnumName(ATypeInfo, 1 << b);
                    }
                    // The shift goes through uint so it is logical: for a negative value such as
                    // -1 the sign bit moves down and the loop ends after 32 passes, where an
                    // arithmetic shift would keep the value nonzero forever.
                    Value = (int) ( (uint) Value >> 1 );
                    b++;
                }
                while (0 != Value);
            }
            if (Brackets) {
                c = string.Concat(TextHelpers.DecodeBase64Unicode("WwA="), c, TextHelpers.DecodeBase64Unicode("XQA="));
            }
            return c;
        }

        /// <summary>
        /// Tab, space, comma and both square brackets all separate tokens, so "[A, B]", "A B" and
        /// "A,B" parse the same way.
        /// </summary>
        private static bool IsSetDelimiter(char AChar) {
            return '\t' == AChar || ' ' == AChar || ',' == AChar || '[' == AChar || ']' == AChar;
        }

        /// <summary>
        /// Turns a delimited list of enum names into one flags value by ORing each parsed name. The
        /// scan index e is 1-based, hence c[e - 1]; a null or empty string gives length 0, skips
        /// the loop and yields Enum.ToObject of 0. Trace with A = 1 and B = 4: "[A, B]" skips the
        /// bracket, reads A giving 1, skips comma and space, reads B giving 5, skips the closing
        /// bracket and returns the boxed 5. A repeated name ORs the same bit again and changes
        /// nothing.
        /// </summary>
        internal static object ParseSetValue(System.Type b, [System.Runtime.InteropServices.In()] string c) {
            int e = 1;
            int f;
            int i = null == c ? 0 : c.Length;
            object n;
            object p;
            string r;
            int s = 0;
            while (e <= i) {
                if (IsSetDelimiter(c[e - 1])) {
                    e++;
                    continue;
                }
                f = 0;
                // Measures the token length f up to the next delimiter or the end of the string;
                // it is at least 1 because the character at e was just found not to be a
                // delimiter.
                while (e + f <= i && !IsSetDelimiter(c[e + f - 1])) {
                    f++;
                }
                if (0 != f) {
                    r = Elrevia.Delphi.Units.System.Copy(c, e, f);
                    // Enum.Parse resolves one token at a time; a token that is neither a member
                    // name nor a number makes it throw ArgumentException.
                    n = System.Enum.Parse(b, r);
                    if (null != n) {
                        s |= System.Convert.ToInt32(n);
                    }
                    else {
                        ThrowUnknownEnumName(r);
                    }
                }
                // Advances past the token; the delimiter that ended it is skipped by the next
                // iteration.
                e += f;
            }
            p = System.Enum.ToObject(b, s);
            if (null == p) {
                ThrowUnknownEnumName(c);
            }
            return p;
        }

        /// <summary>
        /// Returns the combined flags as an int through Convert.ToInt32 of the boxed enum.
        /// </summary>
        public static int GetSetValue(System.Type ATypeInfo, [System.Runtime.InteropServices.In()] string Names) {
            int b = System.Convert.ToInt32(Elrevia.Vcl.Units.TypInfo.ParseSetValue(ATypeInfo, Names));
            return b;
        }

        /// <summary>
        /// Classifies the member's type: TPropInfoHelper supplies the type and TTypeInfoHelper maps
        /// it to a kind.
        /// </summary>
        public static Elrevia.Vcl.TTypeKind KindOf(System.Reflection.MemberInfo APropInfo) {
            Elrevia.Vcl.TTypeKind b = TTypeInfoHelper.TypeKind(TPropInfoHelper.TypeInfo(APropInfo));
            return b;
        }

        /// <summary>
        /// True when the type carries FlagsAttribute, found through the exact-type FindAttribute
        /// overload, which also looks at inherited attributes.
        /// </summary>
        internal static bool IsFlagsType(System.Type b) {
            bool c;
            System.Attribute e;
            c = Elrevia.Vcl.Units.TypInfo.FindAttribute(b, typeof(System.FlagsAttribute), out e);
            return c;
        }

        /// <summary>
        /// A type counts as a subrange only if it carries TSubrangeAttribute and passes a second
        /// test on its public static fields: when the named field lookup finds nothing, the type
        /// must have no public static fields at all; when it finds one, that field must be of the
        /// type itself.
        /// </summary>
        internal static bool IsSubrangeType(System.Type b) {
            bool c;
            System.Reflection.FieldInfo e;
            System.Attribute f;
            c = Elrevia.Vcl.Units.TypInfo.FindAttribute(b, typeof(Elrevia.Delphi.TSubrangeAttribute), out f);
            if (c) {
                e = b.GetField("", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public);
                if (null == e) {
                    System.Reflection.FieldInfo[] i = b.GetFields(System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public);
                    c = ( null == i ? 0 : i.Length ) == 0;
                }
                else {
                    c = b.Equals(e.FieldType);
                }
            }
            return c;
        }

        /// <summary>
        /// Resolves wrapper types: when the type's metaclass inherits from TUniqueTypeModifier or
        /// TAliasTypeBase, a public static method of the type is invoked and its result, cast to
        /// System.Type, is the target. Any failure, a failed cast included, leaves the original
        /// type, and types of neither family are returned unchanged.
        /// </summary>
        internal static System.Type ResolveAliasType(System.Type b) {
            System.Type c;
            if (Elrevia.Delphi.TObjectHelper.InheritsFrom(Elrevia.Delphi.Units.System.GetMetaFromHandle(b.TypeHandle), Elrevia.Delphi.TUniqueTypeModifier.UniqueTypeModifierFactory.Instance)) {
                try {
                    c = (System.Type) ( b.InvokeMember("", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, null, null) );
                }
                catch (System.Exception i) {
                    object z = i is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)i).WrappedException : i;
                    Elrevia.Delphi.Units.System.CurrentException = z;
                    c = b;
                    Elrevia.Delphi.Units.System.CurrentException = null;
                }
            }
            else if (Elrevia.Delphi.TObjectHelper.InheritsFrom(Elrevia.Delphi.Units.System.GetMetaFromHandle(b.TypeHandle), Elrevia.Delphi.TAliasTypeBase.AliasTypeBaseFactory.Instance)) {
                try {
                    c = (System.Type) ( b.InvokeMember("", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod, null, null, null) );
                }
                catch (System.Exception n) {
                    object z = n is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)n).WrappedException : n;
                    Elrevia.Delphi.Units.System.CurrentException = z;
                    c = b;
                    Elrevia.Delphi.Units.System.CurrentException = null;
                }
            }
            else {
                c = b;
            }
            return c;
        }

        /// <summary>
        /// Chooses the type an attribute provider stands for: a TUniqueTypeModifier attribute wins
        /// and its own runtime type is returned, then the AliasType of a TAliasTypeAttribute, else
        /// the given type. Only attributes declared directly on the provider count, since inherit
        /// is false, and only the first of each kind is read.
        /// </summary>
        internal static System.Type GetAliasTarget(System.Type b, System.Reflection.ICustomAttributeProvider c) {
            System.Type e;
            object[] f = c.GetCustomAttributes(typeof(Elrevia.Delphi.TUniqueTypeModifier), false);
            if ((( null == f ) ? 0 : f.Length) > 0) {
                e = f[0].GetType();
            }
            else {
                f = c.GetCustomAttributes(typeof(Elrevia.Delphi.TAliasTypeAttribute), false);
                if ((( null == f ) ? 0 : f.Length) > 0) {
                    e = ((Elrevia.Delphi.TAliasTypeAttribute) f[0]).AliasType;
                }
                else {
                    e = b;
                }
            }
            return e;
        }

        /// <summary>
        /// Classifies a type into a TTypeKind, memoized in KindCache under the type as given. On a
        /// miss the alias is resolved first and the branches run from most to least specific:
        /// enums, primitives, interfaces, arrays, other value types, then classes; the first match
        /// wins and is stored.
        /// </summary>
        public static Elrevia.Vcl.TTypeKind KindOf(System.Type ATypeInfo) {
            System.Type b;
            Elrevia.Vcl.TTypeKind c;
            object e = Elrevia.Vcl.Units.TypInfo.KindCache[ATypeInfo];
            if (null != e) {
                c = ( (Elrevia.Vcl.TTypeKind) e );
            }
            else {
                b = Elrevia.Vcl.Units.TypInfo.ResolveAliasType(ATypeInfo);
                // For an enum, GetTypeCode reports the underlying integral type, which the
                // subrange branch uses to pick between tkInteger and tkInt64.
                System.TypeCode f = System.Type.GetTypeCode(b);
                if (b.IsEnum) {
                    // AnsiChar is tested before the flags check, and the flags check before the
                    // boolean types and the subrange test; reordering these changes the kind of
                    // any enum that would match more than one test.
                    if (b.Equals(typeof(Elrevia.Delphi.AnsiChar))) {
                        c = TTypeKind.tkChar;
                    }
                    else if (Elrevia.Vcl.Units.TypInfo.IsFlagsType(b)) {
                        c = TTypeKind.tkSet;
                    }
                    else if (b.Equals(typeof(Elrevia.Delphi.ByteBool))) {
                        c = TTypeKind.tkEnumeration;
                    }
                    else if (b.Equals(typeof(Elrevia.Delphi.WordBool))) {
                        c = TTypeKind.tkEnumeration;
                    }
                    else if (b.Equals(typeof(Elrevia.Delphi.LongBool))) {
                        c = TTypeKind.tkEnumeration;
                    }
                    else if (Elrevia.Vcl.Units.TypInfo.IsSubrangeType(b)) {
                        // A subrange over a long or ulong enum becomes tkInt64; every narrower
                        // subrange becomes tkInteger.
                        if (System.TypeCode.Int64 == f || System.TypeCode.UInt64 == f) {
                            c = TTypeKind.tkInt64;
                        }
                        else {
                            c = TTypeKind.tkInteger;
                        }
                    }
                    else {
                        c = TTypeKind.tkEnumeration;
                    }
                }
                else if (b.IsPrimitive) {
                    // Maps the primitive TypeCode: bool to tkEnumeration, char to tkWChar, float
                    // and double to tkFloat, the two 64-bit integers to tkInt64 and the smaller
                    // integers to tkInteger. IntPtr and UIntPtr are primitive with
                    // TypeCode.Object, so they land in default as tkUnknown.
                    switch (f) {
                        case System.TypeCode.Boolean : {
                            c = TTypeKind.tkEnumeration;
                            break;
                        }
                        case System.TypeCode.Byte : {
                            c = TTypeKind.tkInteger;
                            break;
                        }
                        case System.TypeCode.Char : {
                            c = TTypeKind.tkWChar;
                            break;
                        }
                        case System.TypeCode.DateTime : {
                            c = TTypeKind.tkRecord;
                            break;
                        }
                        case System.TypeCode.DBNull : {
                            c = TTypeKind.tkUnknown;
                            break;
                        }
                        case System.TypeCode.Decimal : {
                            c = TTypeKind.tkRecord;
                            break;
                        }
                        case System.TypeCode.Double : {
                            c = TTypeKind.tkFloat;
                            break;
                        }
                        case System.TypeCode.Empty : {
                            c = TTypeKind.tkUnknown;
                            break;
                        }
                        case System.TypeCode.Int16 : {
                            c = TTypeKind.tkInteger;
                            break;
                        }
                        case System.TypeCode.Int32 : {
                            c = TTypeKind.tkInteger;
                            break;
                        }
                        case System.TypeCode.Int64 : {
                            c = TTypeKind.tkInt64;
                            break;
                        }
                        case System.TypeCode.SByte : {
                            c = TTypeKind.tkInteger;
                            break;
                        }
                        case System.TypeCode.Single : {
                            c = TTypeKind.tkFloat;
                            break;
                        }
                        case System.TypeCode.String : {
                            c = TTypeKind.tkWString;
                            break;
                        }
                        case System.TypeCode.UInt16 : {
                            c = TTypeKind.tkInteger;
                            break;
                        }
                        case System.TypeCode.UInt32 : {
                            c = TTypeKind.tkInteger;
                            break;
                        }
                        case System.TypeCode.UInt64 : {
                            c = TTypeKind.tkInt64;
                            break;
                        }
                        default : {
                            c = TTypeKind.tkUnknown;
                            break;
                        }
                    }
                }
                else if (b.IsInterface) {
                    c = TTypeKind.tkInterface;
                }
                else if (b.IsArray) {
                    f = System.Type.GetTypeCode(b.GetElementType());
                    if (System.TypeCode.Byte == f) {
                        c = TTypeKind.tkString;
                    }
                    else {
                        c = TTypeKind.tkArray;
                    }
                }
                else if (b.IsValueType) {
                    if (b.Equals(typeof(Elrevia.Delphi.TDateTime))) {
                        c = TTypeKind.tkFloat;
                    }
                    else if (b.Equals(typeof(Elrevia.Delphi.Currency))) {
                        c = TTypeKind.tkFloat;
                    }
                    else if (b.Equals(typeof(Elrevia.Delphi.AnsiString))) {
                        c = TTypeKind.tkLString;
                    }
                    else if (b.Equals(typeof(Elrevia.Delphi.ShortString))) {
                        c = TTypeKind.tkString;
                    }
                    else {
                        object[] i = b.GetCustomAttributes(typeof(Elrevia.Delphi.TShortStringAttribute), false);
                        if ((( null == i ) ? 0 : i.Length) > 0) {
                            c = TTypeKind.tkString;
                        }
                        else {
                            c = TTypeKind.tkRecord;
                        }
                    }
                }
                else if (b.IsClass) {
                    if (System.TypeCode.String == f) {
                        c = TTypeKind.tkWString;
                    }
                    else if (b.IsSubclassOf(typeof(System.Delegate))) {
                        c = TTypeKind.tkMethod;
                    }
                    else if (ATypeInfo.Equals(typeof(Elrevia.Vcl.VariantAttribute)) || ATypeInfo.Equals(typeof(Elrevia.Vcl.OleVariantAttribute))) {
                        c = TTypeKind.tkVariant;
                    }
                    else {
                        c = TTypeKind.tkClass;
                    }
                }
                else {
                    c = TTypeKind.tkUnknown;
                }
                // Stored under the original key, so the alias resolution and attribute scans above
                // run once per type until ClearTypeInfoCache.
                Elrevia.Vcl.Units.TypInfo.KindCache[ATypeInfo] = c;
            }
            return c;
        }

        /// <summary>
        /// Uses the runtime type of the instance, so a property declared only on a subclass is
        /// found; a null instance throws NullReferenceException at GetType.
        /// </summary>
        public static System.Reflection.MemberInfo GetPropInfo(object AInstance, [System.Runtime.InteropServices.In()] string APropName, [System.Runtime.InteropServices.DefaultParameterValue(default(Elrevia.Vcl.TTypeKinds))] [System.Runtime.InteropServices.Optional()] Elrevia.Vcl.TTypeKinds AKinds) {
            System.Reflection.MemberInfo b = Elrevia.Vcl.Units.TypInfo.GetPropInfo(AInstance.GetType(), APropName, AKinds);
            return b;
        }

        /// <summary>
        /// ClassInfo turns the class reference into the System.Type searched by the Type overload.
        /// </summary>
        public static System.Reflection.MemberInfo GetPropInfo([Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))] Elrevia.Delphi.ClassRef AClass, [System.Runtime.InteropServices.In()] string APropName, [System.Runtime.InteropServices.DefaultParameterValue(default(Elrevia.Vcl.TTypeKinds))] [System.Runtime.InteropServices.Optional()] Elrevia.Vcl.TTypeKinds AKinds) {
            System.Reflection.MemberInfo b = Elrevia.Vcl.Units.TypInfo.GetPropInfo(Elrevia.Delphi.TObjectHelper.ClassInfo(AClass), APropName, AKinds);
            return b;
        }

        /// <summary>
        /// Scans all attributes of the member, inherited ones included, and returns the first that
        /// is an instance of the class reference's instance type, so attribute subclasses match
        /// too. A null member gives false with a null attribute.
        /// </summary>
        public static bool FindAttribute([System.Runtime.InteropServices.In()] System.Reflection.MemberInfo APropInfo, [Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))] Elrevia.Delphi.ClassRef AAttributeClass, out System.Attribute AAttribute) {
            AAttribute = null;
            int b;
            int c;
            bool e;
            if (null != APropInfo) {
                System.Attribute[] f = System.Attribute.GetCustomAttributes(APropInfo, true);
                {
                    int i0 = 0;
                    // c starts as the last index and the do-while runs only when c is at least 0,
                    // after which c becomes the exclusive bound; the effect is a loop over indices
                    // 0 to length - 1 that skips empty arrays.
                    c = ( (( null == f ) ? 0 : f.Length) )-1;
                    b = i0;
                    if (c >= b) {
                        c++;
                        do {
                            if (( AAttributeClass.InstanceType() ).IsInstanceOfType(f[b])) {
                                AAttribute = f[b];
                                break;
                            }
                            b++;
                        }
                        while (b != c);
                    }
                }
            }
            e = null != AAttribute;
            return e;
        }

        /// <summary>
        /// Same first-match scan as the MemberInfo overload, over a type's attributes including
        /// those inherited from base types.
        /// </summary>
        public static bool FindAttribute([System.Runtime.InteropServices.In()] System.Type ATypeInfo, [Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))] Elrevia.Delphi.ClassRef AAttributeClass, out System.Attribute AAttribute) {
            AAttribute = null;
            int b;
            int c;
            bool e;
            if (null != ATypeInfo) {
                System.Attribute[] f = System.Attribute.GetCustomAttributes(ATypeInfo, true);
                {
                    int i0 = 0;
                    c = ( (( null == f ) ? 0 : f.Length) )-1;
                    b = i0;
                    if (c >= b) {
                        c++;
                        do {
                            if (( AAttributeClass.InstanceType() ).IsInstanceOfType(f[b])) {
                                AAttribute = f[b];
                                break;
                            }
                            b++;
                        }
                        while (b != c);
                    }
                }
            }
            e = null != AAttribute;
            return e;
        }

        /// <summary>
        /// GetCustomAttributes with a type filter also returns subclasses of that type, and the
        /// Equals test then keeps only an exact match, so a derived attribute class is ignored. A
        /// null member gives false.
        /// </summary>
        public static bool FindAttribute([System.Runtime.InteropServices.In()] System.Reflection.MemberInfo APropInfo, System.Type AAttributeType, out System.Attribute AAttribute) {
            AAttribute = null;
            int b;
            int c;
            bool e;
            if (null != APropInfo) {
                System.Attribute[] f = System.Attribute.GetCustomAttributes(APropInfo, AAttributeType, true);
                {
                    int i0 = 0;
                    c = ( (( null == f ) ? 0 : f.Length) )-1;
                    b = i0;
                    if (c >= b) {
                        c++;
                        do {
                            if (f[b].GetType().Equals(AAttributeType)) {
                                AAttribute = f[b];
                                break;
                            }
                            b++;
                        }
                        while (b != c);
                    }
                }
            }
            e = null != AAttribute;
            return e;
        }

        /// <summary>
        /// Exact-type match over a type's attributes, inherited ones included; IsFlagsType and
        /// GetSetEnumType depend on this overload.
        /// </summary>
        public static bool FindAttribute([System.Runtime.InteropServices.In()] System.Type ATypeInfo, System.Type AAttributeType, out System.Attribute AAttribute) {
            AAttribute = null;
            int b;
            int c;
            bool e;
            if (null != ATypeInfo) {
                System.Attribute[] f = System.Attribute.GetCustomAttributes(ATypeInfo, AAttributeType, true);
                {
                    int i0 = 0;
                    c = ( (( null == f ) ? 0 : f.Length) )-1;
                    b = i0;
                    if (c >= b) {
                        c++;
                        do {
                            if (f[b].GetType().Equals(AAttributeType)) {
                                AAttribute = f[b];
                                break;
                            }
                            b++;
                        }
                        while (b != c);
                    }
                }
            }
            e = null != AAttribute;
            return e;
        }

        /// <summary>
        /// A member is publishable when three gates pass: it is not marked Browsable(false), its
        /// DesignerSerializationVisibility is not Hidden, and, for a set kind, its type data has a
        /// non-null CompType. A null member, which GetPropInfo passes after a failed lookup, is
        /// never publishable.
        /// </summary>
        internal static bool IsPublishable([System.Runtime.InteropServices.In()] System.Reflection.MemberInfo b) {
            int c;
            int e;
            int f;
            System.Attribute i = null;
            bool n = false;
            if (null != b) {
                System.Attribute[] p = System.Attribute.GetCustomAttributes(b, true);
                int s0 = 0;
                e = ( (( null == p ) ? 0 : p.Length) )-1;
                c = s0;
                if (e >= c) {
                    e++;
                    do {
                        // Only the first BrowsableAttribute found is considered.
                        if (p[c] is System.ComponentModel.BrowsableAttribute) {
                            i = p[c];
                            break;
                        }
                        c++;
                    }
                    while (c != e);
                }
                // A missing BrowsableAttribute counts as browsable, so ordinary properties pass,
                // while Browsable(false) ends the check with false.
                if (null == i || ( ( i as System.ComponentModel.BrowsableAttribute ).Browsable )) {
                    i = null;
                    int w0 = 0;
                    f = ( (( null == p ) ? 0 : p.Length) )-1;
                    c = w0;
                    if (f >= c) {
                        f++;
                        do {
                            if (p[c] is System.ComponentModel.DesignerSerializationVisibilityAttribute) {
                                i = p[c];
                                break;
                            }
                            c++;
                        }
                        while (c != f);
                    }
                    // A missing attribute, Visible or Content all pass; only Hidden blocks
                    // publication.
                    if (null == i || System.ComponentModel.DesignerSerializationVisibility.Hidden != ( i as System.ComponentModel.DesignerSerializationVisibilityAttribute ).Visibility) {
                        // Non-set kinds pass at once; a set kind also needs an element type from
                        // CompType.
                        if (Elrevia.Vcl.TTypeKind.tkSet != TTypeInfoHelper.TypeKind(TPropInfoHelper.TypeInfo(b)) || null != TTypeInfoHelper.TypeData(TPropInfoHelper.TypeInfo(b)).CompType()) {
                            n = true;
                        }
                    }
                }
            }
            return n;
        }

        /// <summary>
        /// Tries a property of that name first, then an event, then drops whatever IsPublishable
        /// rejects. Unlike the overload with a kind filter, this one lets the
        /// AmbiguousMatchException of GetProperty escape when several public properties share the
        /// name, for example when one hides another with new.
        /// </summary>
        public static System.Reflection.MemberInfo GetPropInfo(System.Type ATypeInfo, [System.Runtime.InteropServices.In()] string APropName) {
            System.Reflection.MemberInfo b = ATypeInfo.GetProperty(APropName);
            if (null == b) {
                b = ATypeInfo.GetEvent(APropName);
            }
            if (!Elrevia.Vcl.Units.TypInfo.IsPublishable(b)) {
                b = null;
            }
            return b;
        }

        /// <summary>
        /// Treats TTypeKinds as a bit mask with bit n for kind ordinal n, so kind 7 tests mask
        /// 0x80. Ordinals of 32 or more are rejected first because C# takes a uint shift count
        /// modulo 32, which would make 1U &lt;&lt; 32 test bit 0.
        /// </summary>
        private static bool IsKindInSet(Elrevia.Vcl.TTypeKind AKind, Elrevia.Vcl.TTypeKinds AKinds) {
            return (byte) AKind < 32 && 0 != ( (uint) AKinds & ( 1U << (byte) AKind ) );
        }

        /// <summary>
        /// Looks up a publishable property or event by name with an optional kind filter. An empty
        /// AKinds means no filter and allows the event fallback; a non-empty AKinds drops a
        /// property whose kind is outside it and then, through rejected, also skips the event
        /// fallback, so a wrong-kind property never lets an event of the same name through.
        /// </summary>
        public static System.Reflection.MemberInfo GetPropInfo(System.Type ATypeInfo, [System.Runtime.InteropServices.In()] string APropName, Elrevia.Vcl.TTypeKinds AKinds) {
            System.Reflection.MemberInfo b = null;
            bool rejected = false;
            try {
                b = ATypeInfo.GetProperty(APropName);
            }
            catch (System.Reflection.AmbiguousMatchException e) {
                Elrevia.Delphi.Units.System.CurrentException = e;
                while (null == b && null != ATypeInfo) {
                    try {
                        b = ATypeInfo.GetProperty(APropName, System.Reflection.BindingFlags.DeclaredOnly | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public);
                        // The type advances even after a hit, so when the loop ends with no
                        // property ATypeInfo is null, which is why the event lookup further down
                        // checks it for null.
                        ATypeInfo = ATypeInfo.BaseType;
                    }
                    catch (System.Reflection.AmbiguousMatchException f) {
                        Elrevia.Delphi.Units.System.CurrentException = f;
                        ATypeInfo = ATypeInfo.BaseType;
                        Elrevia.Delphi.Units.System.CurrentException = null;
                    }
                    catch (System.Exception r) {
                        object i = r is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)r).WrappedException : r;
                        Elrevia.Delphi.Units.System.CurrentException = i;
                        // throw; rethrows the original exception with its stack trace after
                        // recording it in CurrentException.
                        throw;
                    }
                }
                Elrevia.Delphi.Units.System.CurrentException = null;
            }
            catch (System.Exception s) {
                object n = s is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)s).WrappedException : s;
                Elrevia.Delphi.Units.System.CurrentException = n;
                throw;
            }
            // With a filter, a found property is kept only when KindOf places its kind in AKinds;
            // tkProperties, for example, keeps a tkClass property and rejects a delegate-typed
            // one.
            if (null != b && default(Elrevia.Vcl.TTypeKinds) != AKinds) {
                Elrevia.Vcl.TTypeKind c = Elrevia.Vcl.Units.TypInfo.KindOf(b);
                if (!Elrevia.Vcl.Units.TypInfo.IsKindInSet(c, AKinds)) {
                    b = null;
                    rejected = true;
                }
            }
            if (null == b && !rejected) {
                if (default(Elrevia.Vcl.TTypeKinds) == AKinds || 0 != ( AKinds & Elrevia.Vcl.TTypeKinds.tkMethod )) {
                    if (null != ATypeInfo) {
                        b = ATypeInfo.GetEvent(APropName);
                    }
                }
            }
            // Applied to events as well, and to null, which stays null.
            if (!Elrevia.Vcl.Units.TypInfo.IsPublishable(b)) {
                b = null;
            }
            return b;
        }

        /// <summary>
        /// Gathers the public instance properties and then the public instance events that pass
        /// IsPublishable, properties first. Within each group the order is whatever reflection
        /// returns, which .NET does not promise to be declaration or alphabetical order.
        /// </summary>
        internal static System.Collections.ArrayList CollectPublishedMembers(System.Type b) {
            int c;
            int e;
            int f;
            System.Collections.ArrayList i;
            System.Reflection.BindingFlags n = ( System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public );
            System.Reflection.PropertyInfo[] p = b.GetProperties(n);
            System.Reflection.EventInfo[] r = b.GetEvents(n);
            i = new System.Collections.ArrayList();
            int s0 = 0;
            e = ( (( null == p ) ? 0 : p.Length) )-1;
            c = s0;
            if (e >= c) {
                e++;
                do {
                    if (Elrevia.Vcl.Units.TypInfo.IsPublishable(p[c])) {
                        i.Add(p[c]);
                    }
                    c++;
                }
                while (c != e);
            }
            int w0 = 0;
            f = ( (( null == r ) ? 0 : r.Length) )-1;
            c = w0;
            if (f >= c) {
                f++;
                do {
                    if (Elrevia.Vcl.Units.TypInfo.IsPublishable(r[c])) {
                        i.Add(r[c]);
                    }
                    c++;
                }
                while (c != f);
            }
            return i;
        }

        /// <summary>
        /// Copies the list into a new MemberInfo array of exactly Count elements filled by
        /// ArrayList.CopyTo, so an empty list yields an empty array, not null.
        /// </summary>
        internal static System.Reflection.MemberInfo[] ToMemberInfoArray(System.Collections.ArrayList b) {
            System.Reflection.MemberInfo[] c = null;
            System.Reflection.MemberInfo[] p = c;
            int e = b.Count;
            System.Reflection.MemberInfo[] f = p;
            int r = e;
            if (( r ) < 0) {
                r = 0;
            }
            System.Reflection.MemberInfo[] s = new System.Reflection.MemberInfo[r];
            System.Reflection.MemberInfo[] i = s;
            if (e > 0 && null != f) {
                int n;
                if ((n = f.Length) > ( e )) {
                    n = e;
                }
                if (n > 0) {
                    System.Array.Copy(f, i, n);
                }
            }
            c = s;
            b.CopyTo(c);
            return c;
        }

        /// <summary>
        /// All publishable members, with no kind filter and no sorting.
        /// </summary>
        public static System.Reflection.MemberInfo[] GetPropInfos(System.Type ATypeInfo) {
            System.Reflection.MemberInfo[] b = Elrevia.Vcl.Units.TypInfo.ToMemberInfoArray(Elrevia.Vcl.Units.TypInfo.CollectPublishedMembers(ATypeInfo));
            return b;
        }

        /// <summary>
        /// Keeps only members whose kind is in TypeKinds and optionally sorts them with
        /// MemberNameComparer. Here an empty TypeKinds removes every member, because IsKindInSet
        /// finds no bit set; this differs from GetPropInfo, where an empty set means no filter.
        /// </summary>
        public static System.Reflection.MemberInfo[] GetPropList(System.Type ATypeInfo, Elrevia.Vcl.TTypeKinds TypeKinds, [System.Runtime.InteropServices.DefaultParameterValue(true)] [System.Runtime.InteropServices.Optional()] bool SortList) {
            int b;
            System.Collections.ArrayList c = Elrevia.Vcl.Units.TypInfo.CollectPublishedMembers(ATypeInfo);
            // Walks from the end so RemoveAt never shifts an element that is still to be visited.
            for (b = c.Count - 1; b >= 0; b--) {
                bool keep = false;
                if (c[b] is System.Reflection.MemberInfo) {
                    Elrevia.Vcl.TTypeKind f = Elrevia.Vcl.Units.TypInfo.KindOf(c[b] as System.Reflection.MemberInfo);
                    keep = Elrevia.Vcl.Units.TypInfo.IsKindInSet(f, TypeKinds);
                }
                if (!keep) {
                    c.RemoveAt(b);
                }
            }
            if (SortList) {
                c.Sort(new MemberNameComparers.MemberNameComparer());
            }
            System.Reflection.MemberInfo[] i = Elrevia.Vcl.Units.TypInfo.ToMemberInfoArray(c);
            return i;
        }

        /// <summary>
        /// Same as GetPropInfos: no kind filter and no sorting, unlike the overload with TypeKinds,
        /// whose SortList defaults to true.
        /// </summary>
        public static System.Reflection.MemberInfo[] GetPropList(System.Type ATypeInfo) {
            System.Reflection.MemberInfo[] b = Elrevia.Vcl.Units.TypInfo.GetPropInfos(ATypeInfo);
            return b;
        }

        /// <summary>
        /// Uses the object's runtime type; a null object throws NullReferenceException.
        /// </summary>
        public static System.Reflection.MemberInfo[] GetPropList(object AObject) {
            System.Reflection.MemberInfo[] b = Elrevia.Vcl.Units.TypInfo.GetPropInfos(AObject.GetType());
            return b;
        }

        /// <summary>
        /// Sorts the whole array by passing its length as the count.
        /// </summary>
        public static void SortPropList(System.Reflection.MemberInfo[] PropList) {
            Elrevia.Vcl.Units.TypInfo.SortPropList(PropList, PropList != null ? PropList.Length : 0);
        }

        /// <summary>
        /// Sorts only the first PropCount entries in place with MemberNameComparer; Array.Sort
        /// throws ArgumentException when PropCount exceeds the array length.
        /// </summary>
        public static void SortPropList(System.Reflection.MemberInfo[] PropList, int PropCount) {
            System.Array.Sort(PropList, 0, PropCount, new MemberNameComparers.MemberNameComparer());
        }

        /// <summary>
        /// Decides whether a member's value is stored, in order of precedence: a
        /// NonSerializedAttribute makes it false; otherwise a
        /// DesignerSerializationVisibilityAttribute decides, true only for Visible, so Content and
        /// Hidden give false; otherwise, for a property, the first public accessor that returns
        /// bool and whose name starts with get_ is invoked on the instance and its result is the
        /// answer. Any other case, events included, gives true.
        /// </summary>
        public static bool IsStoredProp(object AInstance, System.Reflection.MemberInfo APropInfo) {
            int b;
            System.Attribute c = null;
            int e;
            int f;
            bool i = true;
            System.Reflection.MethodInfo[] n;
            System.Attribute[] p = System.Attribute.GetCustomAttributes(APropInfo, true);
            {
                int c0 = 0;
                f = ( (( null == p ) ? 0 : p.Length) )-1;
                b = c0;
                if (f >= b) {
                    f++;
                    do {
                        // One NonSerializedAttribute is enough to mark the member as not stored,
                        // so the scan stops at the first.
                        if (p[b] is System.NonSerializedAttribute) {
                            c = p[b];
                            break;
                        }
                        b++;
                    }
                    while (b != f);
                }
            }
            {
                if (null != c) {
                    i = false;
                }
                else {
                    c = null;
                    int i0 = 0;
                    e = ( (( null == p ) ? 0 : p.Length) )-1;
                    b = i0;
                    if (e >= b) {
                        e++;
                        do {
                            if (p[b] is System.ComponentModel.DesignerSerializationVisibilityAttribute) {
                                c = p[b];
                                break;
                            }
                            b++;
                        }
                        while (b != e);
                    }
                    if (null != c) {
                        i = System.ComponentModel.DesignerSerializationVisibility.Visible == ( ( c as System.ComponentModel.DesignerSerializationVisibilityAttribute ).Visibility );
                    }
                    else if (APropInfo is System.Reflection.PropertyInfo) {
                        // GetAccessors returns the public accessors of this same property, so the
                        // bool getter found is the property's own: a bool property reports its
                        // current value, and a property of any other type keeps the default true.
                        n = (( APropInfo as System.Reflection.PropertyInfo )).GetAccessors();
                        {
                            int j0 = 0;
                            int i1 = ( (( null == n ) ? 0 : n.Length) )-1;
                            b = j0;
                            if (i1 >= b) {
                                i1++;
                                do {
                                    if (n[b].ReturnType.Equals(typeof(bool)) && Elrevia.Vcl.Units.StrUtils.StartsStr("get_", n[b].Name)) {
                                        i = System.Convert.ToBoolean(n[b].Invoke(AInstance, null));
                                        break;
                                    }
                                    b++;
                                }
                                while (b != i1);
                            }
                        }
                    }
                }
            }
            return i;
        }

        /// <summary>
        /// These internal getters unbox GetObjectProp's result with an exact cast; unboxing must
        /// match the boxed type or, for an enum, its underlying type, so GetInt32Prop on a short
        /// property throws InvalidCastException. A null result throws NullReferenceException.
        /// </summary>
        internal static bool GetBoolProp(object b, System.Reflection.MemberInfo c) {
            bool e = (bool)Elrevia.Vcl.Units.TypInfo.GetObjectProp(b, c);
            return e;
        }

        /// <summary>
        /// The internal setters pass ValidateClass as false, so no class check is made; the value
        /// is boxed as exactly the parameter type, which is what the reflected setter of that
        /// TypeCode expects.
        /// </summary>
        internal static void SetBoolProp(object b, System.Reflection.MemberInfo c, bool e) {
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(b, c, e, false);
        }

        internal static short GetInt16Prop(object b, System.Reflection.MemberInfo c) {
            short e = (short)Elrevia.Vcl.Units.TypInfo.GetObjectProp(b, c);
            return e;
        }

        internal static void SetInt16Prop(object b, System.Reflection.MemberInfo c, short e) {
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(b, c, e, false);
        }

        internal static sbyte GetInt8Prop(object b, System.Reflection.MemberInfo c) {
            sbyte e = (sbyte)Elrevia.Vcl.Units.TypInfo.GetObjectProp(b, c);
            return e;
        }

        internal static void SetInt8Prop(object b, System.Reflection.MemberInfo c, sbyte e) {
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(b, c, e, false);
        }

        internal static int GetInt32Prop(object b, System.Reflection.MemberInfo c) {
            int e = (int)Elrevia.Vcl.Units.TypInfo.GetObjectProp(b, c);
            return e;
        }

        internal static void SetInt32Prop(object b, System.Reflection.MemberInfo c, int e) {
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(b, c, e, false);
        }

        internal static byte GetByteProp(object b, System.Reflection.MemberInfo c) {
            byte e = (byte)Elrevia.Vcl.Units.TypInfo.GetObjectProp(b, c);
            return e;
        }

        internal static void SetByteProp(object b, System.Reflection.MemberInfo c, byte e) {
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(b, c, e, false);
        }

        internal static ushort GetUInt16Prop(object b, System.Reflection.MemberInfo c) {
            ushort e = (ushort)Elrevia.Vcl.Units.TypInfo.GetObjectProp(b, c);
            return e;
        }

        internal static void SetUInt16Prop(object b, System.Reflection.MemberInfo c, ushort e) {
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(b, c, e, false);
        }

        internal static uint GetUInt32Prop(object b, System.Reflection.MemberInfo c) {
            uint e = (uint)Elrevia.Vcl.Units.TypInfo.GetObjectProp(b, c);
            return e;
        }

        internal static void SetUInt32Prop(object b, System.Reflection.MemberInfo c, uint e) {
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(b, c, e, false);
        }

        internal static Elrevia.Delphi.AnsiChar GetAnsiCharProp(object b, System.Reflection.MemberInfo c) {
            Elrevia.Delphi.AnsiChar e = (Elrevia.Delphi.AnsiChar)Elrevia.Vcl.Units.TypInfo.GetObjectProp(b, c);
            return e;
        }

        internal static void SetAnsiCharProp(object b, System.Reflection.MemberInfo c, Elrevia.Delphi.AnsiChar e) {
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(b, c, e, false);
        }

        internal static char GetCharProp(object b, System.Reflection.MemberInfo c) {
            char e = (char)Elrevia.Vcl.Units.TypInfo.GetObjectProp(b, c);
            return e;
        }

        internal static void SetCharProp(object b, System.Reflection.MemberInfo c, char e) {
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(b, c, e, false);
        }

        /// <summary>
        /// Reads a property as a 32-bit ordinal by its TypeCode; for an enum GetTypeCode gives the
        /// underlying type, so an int-based enum reads through GetInt32Prop. Booleans become 0 or
        /// 1, UInt32 is reinterpreted so 4294967295 reads as -1, and Int64, floating, string and
        /// other types, as well as events, throw an invalid-type error.
        /// </summary>
        public static int GetOrdProp(object AInstance, System.Reflection.MemberInfo APropInfo) {
            int b = 0;
            if (APropInfo is System.Reflection.PropertyInfo) {
                System.Type c = (APropInfo as System.Reflection.PropertyInfo).PropertyType;
                switch (System.Type.GetTypeCode(c)) {
                    case System.TypeCode.Boolean : {
                        b = Elrevia.Vcl.Units.TypInfo.BooleanOrdinals[Elrevia.Vcl.Units.TypInfo.GetBoolProp(AInstance, APropInfo) ? 1 : 0];
                        break;
                    }
                    case System.TypeCode.SByte : {
                        b = Elrevia.Vcl.Units.TypInfo.GetInt8Prop(AInstance, APropInfo);
                        break;
                    }
                    case System.TypeCode.Int16 : {
                        b = Elrevia.Vcl.Units.TypInfo.GetInt16Prop(AInstance, APropInfo);
                        break;
                    }
                    case System.TypeCode.Int32 : {
                        b = Elrevia.Vcl.Units.TypInfo.GetInt32Prop(AInstance, APropInfo);
                        break;
                    }
                    case System.TypeCode.Byte : {
                        // A byte-sized type equal to AnsiChar is read through its own unboxing
                        // helper and widened to its byte value.
                        if (TPropInfoHelper.TypeInfo(APropInfo).Equals(typeof(Elrevia.Delphi.AnsiChar))) {
                            b = (byte) Elrevia.Vcl.Units.TypInfo.GetAnsiCharProp(AInstance, APropInfo);
                        }
                        else {
                            b = Elrevia.Vcl.Units.TypInfo.GetByteProp(AInstance, APropInfo);
                        }
                        break;
                    }
                    case System.TypeCode.UInt16 : {
                        b = Elrevia.Vcl.Units.TypInfo.GetUInt16Prop(AInstance, APropInfo);
                        break;
                    }
                    case System.TypeCode.UInt32 : {
                        b = unchecked ((int) Elrevia.Vcl.Units.TypInfo.GetUInt32Prop(AInstance, APropInfo));
                        break;
                    }
                    case System.TypeCode.Char : {
                        b = Elrevia.Vcl.Units.TypInfo.GetCharProp(AInstance, APropInfo);
                        break;
                    }
                    default : {
                        ThrowInvalidPropertyType(APropInfo.Name);
                        break;
                    }
                }
            }
            else {
                ThrowInvalidPropertyType(APropInfo.Name);
            }
            return b;
        }

        /// <summary>
        /// Writes an ordinal into a property after converting it to the property's own type. Enums
        /// go first: ByteBool, WordBool and LongBool store -1 for any nonzero Value and 0 for zero,
        /// so 5 becomes -1; other enums go through GetEnumObject, which does not check that the
        /// value names a member. Non-enum types are narrowed by TypeCode, booleans become Value !=
        /// 0, and unsupported types and events throw.
        /// </summary>
        public static void SetOrdProp(object AInstance, System.Reflection.MemberInfo APropInfo, [System.Runtime.InteropServices.In()] int Value) {
            if (APropInfo is System.Reflection.PropertyInfo) {
                if (TPropInfoHelper.TypeInfo(APropInfo).IsEnum) {
                    if (TPropInfoHelper.TypeInfo(APropInfo).Equals(typeof(Elrevia.Delphi.ByteBool))) {
                        Elrevia.Vcl.Units.TypInfo.SetObjectProp(AInstance, APropInfo, (Elrevia.Delphi.ByteBool) (sbyte) ( 0 - ( Value != 0 ? 1 : 0 ) ), false);
                    }
                    else if (TPropInfoHelper.TypeInfo(APropInfo).Equals(typeof(Elrevia.Delphi.WordBool))) {
                        Elrevia.Vcl.Units.TypInfo.SetObjectProp(AInstance, APropInfo, (Elrevia.Delphi.WordBool) (short) ( 0 - ( Value != 0 ? 1 : 0 ) ), false);
                    }
                    else if (TPropInfoHelper.TypeInfo(APropInfo).Equals(typeof(Elrevia.Delphi.LongBool))) {
                        Elrevia.Vcl.Units.TypInfo.SetObjectProp(AInstance, APropInfo, (Elrevia.Delphi.LongBool) ( 0 - ( Value != 0 ? 1 : 0 ) ), false);
                    }
                    else {
                        object c = Elrevia.Vcl.Units.TypInfo.GetEnumObject(((System.Reflection.PropertyInfo) APropInfo).PropertyType, Value);
                        Elrevia.Vcl.Units.TypInfo.SetObjectProp(AInstance, APropInfo, c, false);
                    }
                }
                else {
                    System.Type b = (APropInfo as System.Reflection.PropertyInfo).PropertyType;
                    switch (System.Type.GetTypeCode(b)) {
                        case System.TypeCode.Boolean : {
                            Elrevia.Vcl.Units.TypInfo.SetBoolProp(AInstance, APropInfo, Value != 0);
                            break;
                        }
                        case System.TypeCode.SByte : {
                            Elrevia.Vcl.Units.TypInfo.SetInt8Prop(AInstance, APropInfo, (sbyte)Value);
                            break;
                        }
                        case System.TypeCode.Int16 : {
                            Elrevia.Vcl.Units.TypInfo.SetInt16Prop(AInstance, APropInfo, (short)Value);
                            break;
                        }
                        case System.TypeCode.Int32 : {
                            Elrevia.Vcl.Units.TypInfo.SetInt32Prop(AInstance, APropInfo, Value);
                            break;
                        }
                        case System.TypeCode.Byte : {
                            if (TPropInfoHelper.TypeInfo(APropInfo).Equals(typeof(Elrevia.Delphi.AnsiChar))) {
                                Elrevia.Vcl.Units.TypInfo.SetAnsiCharProp(AInstance, APropInfo, (Elrevia.Delphi.AnsiChar) (byte) Value);
                            }
                            else {
                                Elrevia.Vcl.Units.TypInfo.SetByteProp(AInstance, APropInfo, (byte)Value);
                            }
                            break;
                        }
                        case System.TypeCode.UInt16 : {
                            Elrevia.Vcl.Units.TypInfo.SetUInt16Prop(AInstance, APropInfo, (ushort)Value);
                            break;
                        }
                        case System.TypeCode.UInt32 : {
                            // unchecked keeps the bit pattern, so -1 stores 4294967295.
                            Elrevia.Vcl.Units.TypInfo.SetUInt32Prop(AInstance, APropInfo, unchecked ((uint)Value));
                            break;
                        }
                        case System.TypeCode.Char : {
                            Elrevia.Vcl.Units.TypInfo.SetCharProp(AInstance, APropInfo, (char)Value);
                            break;
                        }
                        default : {
                            ThrowInvalidPropertyType(APropInfo.Name);
                            break;
                        }
                    }
                }
            }
            else {
                ThrowInvalidPropertyType(APropInfo.Name);
            }
        }

        /// <summary>
        /// Reads the ordinal through GetOrdProp and names it with GetEnumName, so a bool property
        /// gives True or False. The cast to PropertyInfo throws InvalidCastException for an event.
        /// </summary>
        public static string GetEnumProp(object AInstance, System.Reflection.MemberInfo APropInfo) {
            string b = Elrevia.Vcl.Units.TypInfo.GetEnumName(((System.Reflection.PropertyInfo) APropInfo).PropertyType, Elrevia.Vcl.Units.TypInfo.GetOrdProp(AInstance, APropInfo));
            return b;
        }

        /// <summary>
        /// The name is converted before anything is written, so an exception from the conversion
        /// leaves the property untouched.
        /// </summary>
        public static void SetEnumProp(object AInstance, System.Reflection.MemberInfo APropInfo, [System.Runtime.InteropServices.In()] string Value) {
            object b = Elrevia.Vcl.Units.TypInfo.GetEnumObject(((System.Reflection.PropertyInfo) APropInfo).PropertyType, Value);
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(AInstance, APropInfo, b, false);
        }

        /// <summary>
        /// The property's ordinal is treated as a flags value, so an int-based flags enum holding
        /// members 1 and 4 reads as those two names.
        /// </summary>
        public static string GetSetProp(object AInstance, System.Reflection.MemberInfo APropInfo, [System.Runtime.InteropServices.DefaultParameterValue(false)] [System.Runtime.InteropServices.Optional()] bool Brackets) {
            string b = Elrevia.Vcl.Units.TypInfo.GetSetNames(((System.Reflection.PropertyInfo) APropInfo).PropertyType, Elrevia.Vcl.Units.TypInfo.GetOrdProp(AInstance, APropInfo), Brackets);
            return b;
        }

        /// <summary>
        /// ParseSetValue builds the whole value first, so the property is replaced, not merged with
        /// its old bits.
        /// </summary>
        public static void SetSetProp(object AInstance, System.Reflection.MemberInfo APropInfo, [System.Runtime.InteropServices.In()] string Value) {
            object b = Elrevia.Vcl.Units.TypInfo.ParseSetValue(((System.Reflection.PropertyInfo) APropInfo).PropertyType, Value);
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(AInstance, APropInfo, b, false);
        }

        /// <summary>
        /// Returns the ElementType of a TSetElementTypeAttribute on the type, matched by exact
        /// type, or null when the attribute is absent.
        /// </summary>
        public static System.Type GetSetEnumType(System.Type ATypeInfo) {
            System.Type b;
            System.Attribute c;
            if (Elrevia.Vcl.Units.TypInfo.FindAttribute(ATypeInfo, typeof(Elrevia.Delphi.TSetElementTypeAttribute), out c)) {
                b = ((Elrevia.Delphi.TSetElementTypeAttribute) ( c ) ).ElementType;
            }
            else {
                b = null;
            }
            return b;
        }

        /// <summary>
        /// Invokes the public getter of a property. GetGetMethod returns null when there is no
        /// public getter and the call then throws NullReferenceException, as it does for an event,
        /// whose cast gives null; exceptions from the getter arrive wrapped in
        /// TargetInvocationException. A null MinClass makes the filter expression null rather than
        /// false, so the value is kept; with a MinClass, a value that is not an instance of its
        /// type becomes null.
        /// </summary>
        public static object GetObjectProp(object AInstance, System.Reflection.MemberInfo APropInfo, [System.Runtime.InteropServices.DefaultParameterValue(null)] [System.Runtime.InteropServices.Optional()] [Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))] Elrevia.Delphi.ClassRef MinClass) {
            object b = ( APropInfo as System.Reflection.PropertyInfo ).GetGetMethod().Invoke(AInstance, null);
            if (null != b && false == ( MinClass?.InstanceType() )?.IsInstanceOfType(b)) {
                b = null;
            }
            return b;
        }

        /// <summary>
        /// Writes through the public setter and reports whether it did. With ValidateClass set, a
        /// non-null Value that is not an instance of the property's declared type returns false and
        /// the setter is never called; a null Value always passes. The value must already have the
        /// property's exact type, since reflection does not narrow a boxed int into a short.
        /// </summary>
        public static bool SetObjectProp(object AInstance, System.Reflection.MemberInfo APropInfo, object Value, [System.Runtime.InteropServices.DefaultParameterValue(true)] [System.Runtime.InteropServices.Optional()] bool ValidateClass) {
            bool b;
            System.Reflection.TargetInvocationException c;
            object[] e = new object[1];
            {
                b = !( null != Value && false != ValidateClass && false == Elrevia.Vcl.Units.TypInfo.GetObjectPropClass(APropInfo).InstanceType().IsInstanceOfType(Value) );
                if (b) {
                    e[0] = Value;
                    try {
                        ( APropInfo as System.Reflection.PropertyInfo ).GetSetMethod().Invoke(AInstance, e);
                    }
                    catch (System.Reflection.TargetInvocationException z) {
                        // The wrapper is replaced by its inner exception, so callers see the
                        // exception the setter itself threw.
                        Elrevia.Delphi.Units.System.CurrentException = z;
                        c = z;
                        throw c.InnerException;
                    }
                }
            }
            return b;
        }

        [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public static Elrevia.Delphi.ClassRef GetObjectPropClass(object AInstance, System.Reflection.MemberInfo APropInfo) {
            Elrevia.Delphi.ClassRef b = Elrevia.Vcl.Units.TypInfo.GetObjectPropClass(APropInfo);
            return b;
        }

        /// <summary>
        /// Returns the metaclass for the member's type handle, or null when TPropInfoHelper reports
        /// no type.
        /// </summary>
        [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public static Elrevia.Delphi.ClassRef GetObjectPropClass(System.Reflection.MemberInfo APropInfo) {
            Elrevia.Delphi.ClassRef b = null;
            {
                if (null != TPropInfoHelper.TypeInfo(APropInfo)) {
                    b = Elrevia.Delphi.Units.System.GetMetaFromHandle(TPropInfoHelper.TypeInfo(APropInfo).TypeHandle);
                }
            }
            return b;
        }

        /// <summary>
        /// Reads any string-like property as a .NET string by kind: tkString through the
        /// ShortString bytes, tkLString through the AnsiString bytes, and every other kind through
        /// GetWideStrProp, which gives an empty string for null and null for a value that is not a
        /// string.
        /// </summary>
        public static string GetStrProp(object AInstance, System.Reflection.MemberInfo APropInfo) {
            string b;
            switch (TTypeInfoHelper.TypeKind(TPropInfoHelper.TypeInfo(APropInfo))) {
                case TTypeKind.tkString : {
                    b = Elrevia.Delphi.Units.System.ShortStringToString(( Elrevia.Vcl.Units.TypInfo.GetShortStrProp(AInstance, APropInfo) ).Data);
                    break;
                }
                case TTypeKind.tkLString : {
                    b = Elrevia.Delphi.Units.System.AnsiBytesToString(( Elrevia.Vcl.Units.TypInfo.GetAnsiStrProp(AInstance, APropInfo) ).Data);
                    break;
                }
                default : {
                    b = Elrevia.Vcl.Units.TypInfo.GetWideStrProp(AInstance, APropInfo);
                    break;
                }
            }
            return b;
        }

        /// <summary>
        /// Writes text in the form the property's kind needs: a ShortString is encoded into a fresh
        /// 256-byte buffer with a limit of 255, an AnsiString is built from the converted bytes,
        /// and every other kind is set as a plain string.
        /// </summary>
        public static void SetStrProp(object AInstance, System.Reflection.MemberInfo APropInfo, [System.Runtime.InteropServices.In()] string Value) {
            Elrevia.Vcl.TTypeKind b = TTypeInfoHelper.TypeKind(TPropInfoHelper.TypeInfo(APropInfo));
            switch (b) {
                case TTypeKind.tkString : {
                    object i = AInstance;
                    System.Reflection.MemberInfo n = APropInfo;
                    Elrevia.Delphi.ShortString c = new Elrevia.Delphi.ShortString();
                    byte[] e = new byte[256];
                    Elrevia.Delphi.Units.System.StringToShortString(ref e, 255, Value);
                    c.Data = e;
                    Elrevia.Vcl.Units.TypInfo.SetShortStrProp(i, n, c);
                    break;
                }
                case TTypeKind.tkLString : {
                    object p = AInstance;
                    System.Reflection.MemberInfo r = APropInfo;
                    Elrevia.Delphi.AnsiString f = new Elrevia.Delphi.AnsiString();
                    f.Data = Elrevia.Delphi.Units.System.StringToAnsiBytes(Value);
                    Elrevia.Vcl.Units.TypInfo.SetAnsiStrProp(p, r, f);
                    break;
                }
                default : {
                    Elrevia.Vcl.Units.TypInfo.SetWideStrProp(AInstance, APropInfo, Value);
                    break;
                }
            }
        }

        /// <summary>
        /// A null property value reads as an empty string, and a boxed value of another type gives
        /// null through the as cast.
        /// </summary>
        public static string GetWideStrProp(object AInstance, System.Reflection.MemberInfo APropInfo) {
            object b = Elrevia.Vcl.Units.TypInfo.GetObjectProp(AInstance, APropInfo);
            string b1;
            if (null != b) {
                b1 = b as string;
            }
            else {
                b1 = "";
            }
            return b1;
        }

        /// <summary>
        /// No class check is made, so the setter's own parameter type decides whether a string is
        /// accepted.
        /// </summary>
        public static void SetWideStrProp(object AInstance, System.Reflection.MemberInfo APropInfo, [System.Runtime.InteropServices.In()] string Value) {
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(AInstance, APropInfo, Value, false);
        }

        /// <summary>
        /// Unboxes the stored AnsiString and puts its Data into a new struct; a null property value
        /// gives a struct whose Data is null.
        /// </summary>
        public static Elrevia.Delphi.AnsiString GetAnsiStrProp(object AInstance, System.Reflection.MemberInfo APropInfo) {
            object b = Elrevia.Vcl.Units.TypInfo.GetObjectProp(AInstance, APropInfo);
            Elrevia.Delphi.AnsiString b1 = new Elrevia.Delphi.AnsiString();
            if (null != b) {
                b1.Data = (( (Elrevia.Delphi.AnsiString) ( b ) ).Data);
            }
            else {
                b1.Data = null;
            }
            return b1;
        }

        /// <summary>
        /// Turns the bytes into a string and back through the explicit AnsiString conversion before
        /// setting, with no class check.
        /// </summary>
        public static void SetAnsiStrProp(object AInstance, System.Reflection.MemberInfo APropInfo, [System.Runtime.InteropServices.In()] Elrevia.Delphi.AnsiString Value) {
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(AInstance, APropInfo, (Elrevia.Delphi.AnsiString) ( Elrevia.Delphi.Units.System.AnsiBytesToString(Value.Data) ), false);
        }

        /// <summary>
        /// Returns a struct with a new 256-byte buffer. A ShortString-typed property has its bytes
        /// assigned into it, any other type has its ToString encoded with a limit of 255, and a
        /// null value leaves byte 0 set to 0.
        /// </summary>
        public static Elrevia.Delphi.ShortString GetShortStrProp(object AInstance, System.Reflection.MemberInfo APropInfo) {
            object b;
            Elrevia.Delphi.ShortString c = new Elrevia.Delphi.ShortString();
            c.Data = new byte[256];
            b = Elrevia.Vcl.Units.TypInfo.GetObjectProp(AInstance, APropInfo);
            if (null != b) {
                if (TPropInfoHelper.TypeInfo(APropInfo).Equals(typeof(Elrevia.Delphi.ShortString))) {
                    Elrevia.Delphi.Units.System.AssignShortString(ref c.Data, (( (Elrevia.Delphi.ShortString) ( b ) ).Data));
                }
                else {
                    byte[] e = new byte[256];
                    Elrevia.Delphi.Units.System.StringToShortString(ref e, 255, b.ToString());
                    Elrevia.Delphi.Units.System.AssignShortString(ref c.Data, e);
                }
            }
            else {
                c.Data[0] = 0;
            }
            return c;
        }

        /// <summary>
        /// For a property whose type is not ShortString, a public static method of that type, named
        /// by the decoded string, is invoked with the raw bytes and its result is stored; a
        /// ShortString-typed property stores the value as given. Storing skips the class check.
        /// </summary>
        public static void SetShortStrProp(object AInstance, System.Reflection.MemberInfo APropInfo, [System.Runtime.InteropServices.In()] Elrevia.Delphi.ShortString Value) {
            object b;
            if (null != APropInfo && !( TPropInfoHelper.TypeInfo(APropInfo).Equals(typeof(Elrevia.Delphi.ShortString)) )) {
                byte[] c = Value.Data;
                System.Type f = TPropInfoHelper.TypeInfo(APropInfo);
                string i = TextHelpers.DecodeBase64Unicode("bwBwAF8ASQBtAHAAbABpAGMAaQB0AA==");
                System.Reflection.BindingFlags n = System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod;
                object p = AInstance;
                object[] e = new object[1];
                e[0] = c;
                b = f.InvokeMember(i, n, null, p, e);
            }
            else {
                b = Value;
            }
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(AInstance, APropInfo, b, false);
        }

        /// <summary>
        /// Exact-cast unboxing helpers for the floating and date types, used by GetFloatProp and
        /// SetFloatProp; the same unboxing rules as the integer helpers apply.
        /// </summary>
        internal static float GetSingleProp(object b, System.Reflection.MemberInfo c) {
            float e = (float)Elrevia.Vcl.Units.TypInfo.GetObjectProp(b, c);
            return e;
        }

        internal static void SetSingleProp(object b, System.Reflection.MemberInfo c, float e) {
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(b, c, e, false);
        }

        internal static double GetDoubleProp(object b, System.Reflection.MemberInfo c) {
            double e = (double)Elrevia.Vcl.Units.TypInfo.GetObjectProp(b, c);
            return e;
        }

        internal static void SetDoubleProp(object b, System.Reflection.MemberInfo c, double e) {
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(b, c, e, false);
        }

        internal static Elrevia.Delphi.TDateTime GetDateTimeProp(object b, System.Reflection.MemberInfo c) {
            Elrevia.Delphi.TDateTime e = (Elrevia.Delphi.TDateTime)Elrevia.Vcl.Units.TypInfo.GetObjectProp(b, c);
            return e;
        }

        internal static void SetDateTimeProp(object b, System.Reflection.MemberInfo c, Elrevia.Delphi.TDateTime e) {
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(b, c, e, false);
        }

        internal static Elrevia.Delphi.Currency GetCurrencyProp(object b, System.Reflection.MemberInfo c) {
            Elrevia.Delphi.Currency e = (Elrevia.Delphi.Currency)Elrevia.Vcl.Units.TypInfo.GetObjectProp(b, c);
            return e;
        }

        internal static void SetCurrencyProp(object b, System.Reflection.MemberInfo c, Elrevia.Delphi.Currency e) {
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(b, c, e, false);
        }

        /// <summary>
        /// Reads a floating property as double: Single widens exactly, Double is returned as is,
        /// TDateTime and Currency go through their explicit double conversions, and any other type
        /// or an event throws an invalid-type error.
        /// </summary>
        public static double GetFloatProp(object AInstance, System.Reflection.MemberInfo APropInfo) {
            double b = 0d;
            if (APropInfo is System.Reflection.PropertyInfo) {
                System.Type c = (APropInfo as System.Reflection.PropertyInfo).PropertyType;
                switch (System.Type.GetTypeCode(c)) {
                    case System.TypeCode.Single : {
                        b = Elrevia.Vcl.Units.TypInfo.GetSingleProp(AInstance, APropInfo);
                        break;
                    }
                    case System.TypeCode.Double : {
                        b = Elrevia.Vcl.Units.TypInfo.GetDoubleProp(AInstance, APropInfo);
                        break;
                    }
                    default : {
                        if (c.Equals(typeof(Elrevia.Delphi.TDateTime))) {
                            b = (double)Elrevia.Vcl.Units.TypInfo.GetDateTimeProp(AInstance, APropInfo);
                        }
                        else if (c.Equals(typeof(Elrevia.Delphi.Currency))) {
                            b = (double)Elrevia.Vcl.Units.TypInfo.GetCurrencyProp(AInstance, APropInfo);
                        }
                        else {
                            ThrowInvalidPropertyType(APropInfo.Name);
                        }
                        break;
                    }
                }
            }
            else {
                ThrowInvalidPropertyType(APropInfo.Name);
            }
            return b;
        }

        /// <summary>
        /// Writes a double into a floating property. Double stores without checks, TDateTime and
        /// Currency use their explicit conversions, and other types and events throw an
        /// invalid-type error.
        /// </summary>
        public static void SetFloatProp(object AInstance, System.Reflection.MemberInfo APropInfo, [System.Runtime.InteropServices.In()] double Value) {
            float e = default(float);
            if (APropInfo is System.Reflection.PropertyInfo) {
                System.Type b = (APropInfo as System.Reflection.PropertyInfo).PropertyType;
                System.TypeCode c = System.Type.GetTypeCode(b);
                switch (c) {
                    case System.TypeCode.Single : {
                        e = (float)Value;
                        // A value that overflows float after the cast, such as 1e39, becomes
                        // infinity and throws OverflowException, while 1e38 fits; NaN and a double
                        // that is already infinite also throw here, though the Double case would
                        // store them.
                        if (float.IsInfinity(e) || float.IsNaN(e)) {
                            throw new System.OverflowException();
                        }
                        Elrevia.Vcl.Units.TypInfo.SetSingleProp(AInstance, APropInfo, e);
                        break;
                    }
                    case System.TypeCode.Double : {
                        Elrevia.Vcl.Units.TypInfo.SetDoubleProp(AInstance, APropInfo, Value);
                        break;
                    }
                    default : {
                        if (b.Equals(typeof(Elrevia.Delphi.TDateTime))) {
                            Elrevia.Vcl.Units.TypInfo.SetDateTimeProp(AInstance, APropInfo, (Elrevia.Delphi.TDateTime)Value);
                        }
                        else if (b.Equals(typeof(Elrevia.Delphi.Currency))) {
                            Elrevia.Vcl.Units.TypInfo.SetCurrencyProp(AInstance, APropInfo, (Elrevia.Delphi.Currency)Value);
                        }
                        else {
                            ThrowInvalidPropertyType(APropInfo.Name);
                        }
                        break;
                    }
                }
            }
            else {
                ThrowInvalidPropertyType(APropInfo.Name);
            }
        }

        /// <summary>
        /// Returns the boxed value unchanged.
        /// </summary>
        [return: Variant]
        public static object GetVariantProp(object AInstance, System.Reflection.MemberInfo APropInfo) {
            object b = Elrevia.Vcl.Units.TypInfo.GetObjectProp(AInstance, APropInfo);
            return b;
        }

        public static void SetVariantProp(object AInstance, System.Reflection.MemberInfo APropInfo, [System.Runtime.InteropServices.In()] [Variant()] object Value) {
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(AInstance, APropInfo, Value, false);
        }

        /// <summary>
        /// Exact-cast helpers for Int64 and UInt64 properties; a ulong is unboxed as ulong and only
        /// reinterpreted by the caller.
        /// </summary>
        internal static long GetSignedInt64Prop(object b, System.Reflection.MemberInfo c) {
            long e = (long)Elrevia.Vcl.Units.TypInfo.GetObjectProp(b, c);
            return e;
        }

        internal static void SetSignedInt64Prop(object b, System.Reflection.MemberInfo c, [System.Runtime.InteropServices.In()] long e) {
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(b, c, e, false);
        }

        internal static ulong GetUInt64Prop(object b, System.Reflection.MemberInfo c) {
            ulong e = (ulong)Elrevia.Vcl.Units.TypInfo.GetObjectProp(b, c);
            return e;
        }

        internal static void SetUInt64Prop(object b, System.Reflection.MemberInfo c, [System.Runtime.InteropServices.In()] ulong e) {
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(b, c, e, false);
        }

        /// <summary>
        /// Reads 64-bit integers directly, reinterpreting UInt64 so 18446744073709551615 reads as
        /// -1. Other types fall back to GetOrdProp, so a UInt32 of 4294967295 first becomes -1 as
        /// an int and then -1 as a long.
        /// </summary>
        public static long GetInt64Prop(object AInstance, System.Reflection.MemberInfo APropInfo) {
            long b = 0L;
            if (APropInfo is System.Reflection.PropertyInfo) {
                System.Type c = (APropInfo as System.Reflection.PropertyInfo).PropertyType;
                switch (System.Type.GetTypeCode(c)) {
                    case System.TypeCode.Int64 : {
                        b = Elrevia.Vcl.Units.TypInfo.GetSignedInt64Prop(AInstance, APropInfo);
                        break;
                    }
                    case System.TypeCode.UInt64 : {
                        b = unchecked ((long) Elrevia.Vcl.Units.TypInfo.GetUInt64Prop(AInstance, APropInfo));
                        break;
                    }
                    default : {
                        b = Elrevia.Vcl.Units.TypInfo.GetOrdProp(AInstance, APropInfo);
                        break;
                    }
                }
            }
            else {
                ThrowInvalidPropertyType(APropInfo.Name);
            }
            return b;
        }

        /// <summary>
        /// Writes Int64 directly and UInt64 by bit pattern, so -1 stores 18446744073709551615;
        /// other types are narrowed to int and handed to SetOrdProp, which applies its own per-type
        /// conversion.
        /// </summary>
        public static void SetInt64Prop(object AInstance, System.Reflection.MemberInfo APropInfo, [System.Runtime.InteropServices.In()] long Value) {
            if (APropInfo is System.Reflection.PropertyInfo) {
                System.Type b = (APropInfo as System.Reflection.PropertyInfo).PropertyType;
                switch (System.Type.GetTypeCode(b)) {
                    case System.TypeCode.Int64 : {
                        Elrevia.Vcl.Units.TypInfo.SetSignedInt64Prop(AInstance, APropInfo, Value);
                        break;
                    }
                    case System.TypeCode.UInt64 : {
                        Elrevia.Vcl.Units.TypInfo.SetUInt64Prop(AInstance, APropInfo, unchecked ((ulong)Value));
                        break;
                    }
                    default : {
                        Elrevia.Vcl.Units.TypInfo.SetOrdProp(AInstance, APropInfo, (int)Value);
                        break;
                    }
                }
            }
            else {
                ThrowInvalidPropertyType(APropInfo.Name);
            }
        }

        /// <summary>
        /// Events count as always readable; for a property, CanRead reports whether it has a get
        /// accessor.
        /// </summary>
        public static bool CanRead(System.Reflection.MemberInfo APropInfo) {
            bool b;
            if (APropInfo is System.Reflection.PropertyInfo) {
                b = ( APropInfo as System.Reflection.PropertyInfo ).CanRead;
            }
            else {
                b = true;
            }
            return b;
        }

        /// <summary>
        /// Events count as always writable; for a property, CanWrite reports whether it has a set
        /// accessor.
        /// </summary>
        public static bool CanWrite(System.Reflection.MemberInfo APropInfo) {
            bool b;
            if (APropInfo is System.Reflection.PropertyInfo) {
                b = ( APropInfo as System.Reflection.PropertyInfo ).CanWrite;
            }
            else {
                b = true;
            }
            return b;
        }

        /// <summary>
        /// Returns an event's handler as a TMethod. ProxyTypInfoSupport is asked first and its out
        /// value is used when it returns true. Otherwise a non-event member throws, and for an
        /// event a public instance method named get_ plus the event name is looked up on the
        /// instance's class: if present its delegate result is converted, if absent but the event
        /// exists a TMethod made from a null delegate is returned, and if neither exists an access
        /// error is thrown.
        /// </summary>
        public static Elrevia.Delphi.TMethod GetMethodProp(object AInstance, System.Reflection.MemberInfo APropInfo) {
            System.Reflection.MethodInfo b;
            System.Reflection.EventInfo c;
            Elrevia.Delphi.TMethod e;
            if (( null == Elrevia.Vcl.Units.TypInfo.ProxyTypInfoSupport ) || false == ( Elrevia.Vcl.Units.TypInfo.ProxyTypInfoSupport ).GetMethodProp(AInstance, APropInfo, out e)) {
                if (!( APropInfo is System.Reflection.EventInfo )) {
                    Elrevia.Vcl.Units.EMethodPropertyError.MethodPropertyErrorFactory p = Elrevia.Vcl.Units.EMethodPropertyError.MethodPropertyErrorFactory.Instance;
                    string r = Elrevia.Delphi.Units.System.LoadResString(typeof(Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEkAbgB2AGEAbABpAGQAUAByAG8AcABlAHIAdAB5AFQAeQBwAGUA"));
                    object[] f = new object[1];
                    f[0] = APropInfo.Name;
                    throw EPropertyError.CreateFmt(p, r, f);
                }
                else {
                    // C# events expose add_ and remove_ accessors, so this method is found only
                    // when the class itself declares a public method with this get_ name.
                    b = Elrevia.Delphi.TObjectHelper.ClassInfo(Elrevia.Delphi.Units.System.GetMetaFromObject(AInstance)).GetMethod("get_" + APropInfo.Name, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod);
                    if (null == b) {
                        c = Elrevia.Delphi.TObjectHelper.ClassInfo(Elrevia.Delphi.Units.System.GetMetaFromObject(AInstance)).GetEvent(APropInfo.Name, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod);
                        if (null != c) {
                            e = (Elrevia.Delphi.TMethod)(System.Delegate)( null );
                        }
                        else {
                            Elrevia.Vcl.Units.EMethodPropertyAccessError.MethodPropertyAccessErrorFactory s = Elrevia.Vcl.Units.EMethodPropertyAccessError.MethodPropertyAccessErrorFactory.Instance;
                            string t = Elrevia.Delphi.Units.System.LoadResString(typeof(Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEkAbgB2AGEAbABpAGQATQBlAHQAaABvAGQAUAByAG8AcABlAHIAdAB5AEEAYwBjAGUAcwBzAG8AcgA="));
                            object[] i = new object[1];
                            i[0] = APropInfo.Name;
                            throw EPropertyError.CreateFmt(s, t, i);
                        }
                    }
                    else {
                        System.Reflection.MethodInfo w = b;
                        object x = AInstance;
                        object[] n = new object[0];
                        e = (Elrevia.Delphi.TMethod)(System.Delegate)( w.Invoke(x, n) as System.Delegate );
                    }
                }
            }
            return e;
        }

        /// <summary>
        /// Attaches a TMethod to an event once ProxyTypInfoSupport declines. A non-event member
        /// throws, an empty TMethod becomes a null delegate, and otherwise a delegate of the
        /// event's handler type is bound to Value.Data by the name of Value.Code. The event is then
        /// looked up on the instance's runtime class and the delegate goes to AddEventHandler,
        /// which calls the add accessor, so handlers already attached are not removed by this call.
        /// </summary>
        public static void SetMethodProp(object AInstance, System.Reflection.MemberInfo APropInfo, [System.Runtime.InteropServices.In()] Elrevia.Delphi.TMethod Value) {
            if (( null == Elrevia.Vcl.Units.TypInfo.ProxyTypInfoSupport ) || false == ( Elrevia.Vcl.Units.TypInfo.ProxyTypInfoSupport ).SetMethodProp(AInstance, APropInfo, Value)) {
                System.Reflection.EventInfo b;
                System.Delegate c;
                if (!( APropInfo is System.Reflection.EventInfo )) {
                    Elrevia.Vcl.Units.EMethodPropertyError.MethodPropertyErrorFactory n = Elrevia.Vcl.Units.EMethodPropertyError.MethodPropertyErrorFactory.Instance;
                    string p = Elrevia.Delphi.Units.System.LoadResString(typeof(Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEkAbgB2AGEAbABpAGQAUAByAG8AcABlAHIAdAB5AFQAeQBwAGUA"));
                    object[] e = new object[1];
                    e[0] = APropInfo.Name;
                    throw EPropertyError.CreateFmt(n, p, e);
                }
                if (Value.IsEmpty()) {
                    c = null;
                }
                else {
                    // This CreateDelegate overload binds an instance method of Value.Data, chosen
                    // by name, to the event's handler type.
                    c = System.Delegate.CreateDelegate((APropInfo as System.Reflection.EventInfo).EventHandlerType, Value.Data, Value.Code.Name);
                    if (null == c) {
                        Elrevia.Vcl.Units.EMethodPropertyDelegateError.MethodPropertyDelegateErrorFactory r = Elrevia.Vcl.Units.EMethodPropertyDelegateError.MethodPropertyDelegateErrorFactory.Instance;
                        string s = Elrevia.Delphi.Units.System.LoadResString(typeof(Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEkAbgB2AGEAbABpAGQATQBlAHQAaABvAGQAUAByAG8AcABlAHIAdAB5AEQAZQBsAGUAZwBhAHQAZQA="));
                        object[] f = new object[1];
                        f[0] = APropInfo.Name;
                        throw EPropertyError.CreateFmt(r, s, f);
                    }
                }
                b = Elrevia.Delphi.TObjectHelper.ClassInfo(Elrevia.Delphi.Units.System.GetMetaFromObject(AInstance)).GetEvent(APropInfo.Name, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.InvokeMethod);
                if (null != b) {
                    b.AddEventHandler(AInstance, c);
                }
                else {
                    Elrevia.Vcl.Units.EMethodPropertyAccessError.MethodPropertyAccessErrorFactory t = Elrevia.Vcl.Units.EMethodPropertyAccessError.MethodPropertyAccessErrorFactory.Instance;
                    string w = Elrevia.Delphi.Units.System.LoadResString(typeof(Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEkAbgB2AGEAbABpAGQATQBlAHQAaABvAGQAUAByAG8AcABlAHIAdAB5AEEAYwBjAGUAcwBzAG8AcgA="));
                    object[] i = new object[1];
                    i[0] = APropInfo.Name;
                    throw EPropertyError.CreateFmt(t, w, i);
                }
            }
        }

        /// <summary>
        /// Returns the boxed property value; no interface cast is applied.
        /// </summary>
        [return: Elrevia.Delphi.IInterface()]
        public static object GetInterfaceProp(object AInstance, System.Reflection.MemberInfo APropInfo) {
            object b = Elrevia.Vcl.Units.TypInfo.GetObjectProp(AInstance, APropInfo) as object;
            return b;
        }

        /// <summary>
        /// Validates the class, so a non-null value that is not an instance of the declared type is
        /// refused and nothing is written.
        /// </summary>
        public static void SetInterfaceProp(object AInstance, System.Reflection.MemberInfo APropInfo, [System.Runtime.InteropServices.In()] [Elrevia.Delphi.IInterface()] object Value) {
            Elrevia.Vcl.Units.TypInfo.SetObjectProp(AInstance, APropInfo, Value, true);
        }

        /// <summary>
        /// For a property returns the raw boxed value; for an event it throws an invalid-type
        /// error, so the Unassigned start value is never returned.
        /// </summary>
        [return: Variant]
        public static object GetPropValue(object AInstance, System.Reflection.MemberInfo APropInfo) {
            object b = Elrevia.Vcl.Units.Variants.Unassigned();
            if (APropInfo is System.Reflection.PropertyInfo) {
                b = Elrevia.Vcl.Units.TypInfo.GetObjectProp(AInstance, APropInfo);
            }
            else {
                ThrowInvalidPropertyType(APropInfo.Name);
            }
            return b;
        }

        /// <summary>
        /// Converts through decimal and truncates toward zero: 3.9 gives 3, -3.9 gives -3, true
        /// gives 1, and a string is parsed by Convert.ToDecimal with the current culture. A value
        /// outside the decimal or long range throws OverflowException.
        /// </summary>
        private static long TruncVariant(object AValue) {
            return System.Convert.ToInt64(System.Math.Truncate(System.Convert.ToDecimal(AValue)));
        }

        /// <summary>
        /// Truncates and checks inclusive bounds: with c = 0 and e = 255, 255 passes and 256 raises
        /// the range error.
        /// </summary>
        internal static long VariantToInt64InRange([System.Runtime.InteropServices.In()] [Variant()] object b, [System.Runtime.InteropServices.In()] long c, [System.Runtime.InteropServices.In()] long e) {
            long f = Elrevia.Vcl.Units.TypInfo.TruncVariant(b);
            if (f < c || f > e) {
                ThrowRangeError();
            }
            return f;
        }

        /// <summary>
        /// Like VariantToInt64InRange but for character targets. When VarType is 8 the value is
        /// taken as text: a one-character string gives that character's code, so "A" gives 65, and
        /// text of any other length gives c - 1, which for any c above long.MinValue is below the
        /// bound and raises the range error. VarType 22 goes through Convert.ToChar, and any other
        /// type is truncated.
        /// </summary>
        internal static long VariantToOrdinalInRange([System.Runtime.InteropServices.In()] [Variant()] object b, [System.Runtime.InteropServices.In()] long c, [System.Runtime.InteropServices.In()] long e) {
            long f;
            string i;
            int n = Elrevia.Vcl.Units.Variants.VarType(b);
            switch (n) {
                case 8 : {
                    i = Elrevia.Vcl.Units.Variants.VarToStr(b);
                    int p;
                    if (i == null) {
                        p = 0;
                    }
                    else {
                        p = i.Length;
                    }
                    if (1 == p) {
                        f = (long)( (uint)( i[0] ) );
                    }
                    else {
                        f = c - 1L;
                    }
                    break;
                }
                case 22 : {
                    f = (long)( (uint)( System.Convert.ToChar(b) ) );
                    break;
                }
                default : {
                    f = Elrevia.Vcl.Units.TypInfo.TruncVariant(b);
                    break;
                }
            }
            if (f < c || f > e) {
                ThrowRangeError();
            }
            return f;
        }

        /// <summary>
        /// Writes a loosely typed value by the property's kind. The integer, char, enumeration,
        /// float, string, set, wide string, variant and Int64 kinds convert and return; the
        /// remaining kinds, and any kind not listed, fall through to the invalid-type error at the
        /// end.
        /// </summary>
        public static void SetPropValue(object AInstance, System.Reflection.MemberInfo APropInfo, [System.Runtime.InteropServices.In()] [Variant()] object Value) {
            Elrevia.Vcl.Units.TTypeData b = TPropInfoHelper.TypeData(APropInfo);
            Elrevia.Vcl.TTypeKind c = TPropInfoHelper.TypeKind(APropInfo);
            switch (c) {
                case TTypeKind.tkUnknown : {
                    break;
                }
                case TTypeKind.tkInteger : {
                    // When the type data's bounds are ordered they are used as signed; otherwise
                    // both are reinterpreted as unsigned 32-bit, so MinValue 0 and MaxValue -1
                    // become the range 0 to 4294967295.
                    if (b.MinValue() < b.MaxValue()) {
                        Elrevia.Vcl.Units.TypInfo.SetOrdProp(AInstance, APropInfo, (int)Elrevia.Vcl.Units.TypInfo.VariantToInt64InRange(Value, (long)( b.MinValue() ), (long)( b.MaxValue() )));
                    }
                    else {
                        Elrevia.Vcl.Units.TypInfo.SetOrdProp(AInstance, APropInfo, (int)Elrevia.Vcl.Units.TypInfo.VariantToInt64InRange(Value, (long)( unchecked ((uint)(int)b.MinValue()) ), (long)( unchecked ((uint)(int)b.MaxValue()) )));
                    }
                    return;
                }
                case TTypeKind.tkChar :
                case TTypeKind.tkWChar : {
                    Elrevia.Vcl.Units.TypInfo.SetOrdProp(AInstance, APropInfo, (int)Elrevia.Vcl.Units.TypInfo.VariantToOrdinalInRange(Value, (long)( b.MinValue() ), (long)( b.MaxValue() )));
                    return;
                }
                case TTypeKind.tkEnumeration : {
                    int e = Elrevia.Vcl.Units.Variants.VarType(Value);
                    switch (e) {
                        // VarType 8 is treated as text and resolved as a name; VarType 11 uses the
                        // absolute truncated value, so -1 becomes 1; any other type is truncated
                        // and checked against the type data's bounds.
                        case 8 : {
                            Elrevia.Vcl.Units.TypInfo.SetEnumProp(AInstance, APropInfo, Elrevia.Vcl.Units.Variants.VarToStr(Value));
                            break;
                        }
                        case 11 : {
                            Elrevia.Vcl.Units.TypInfo.SetOrdProp(AInstance, APropInfo, System.Math.Abs((int)Elrevia.Vcl.Units.TypInfo.TruncVariant(Value)));
                            break;
                        }
                        default : {
                            Elrevia.Vcl.Units.TypInfo.SetOrdProp(AInstance, APropInfo, (int)Elrevia.Vcl.Units.TypInfo.VariantToInt64InRange(Value, (long)( b.MinValue() ), (long)( b.MaxValue() )));
                            break;
                        }
                    }
                    return;
                }
                case TTypeKind.tkFloat : {
                    Elrevia.Vcl.Units.TypInfo.SetFloatProp(AInstance, APropInfo, System.Convert.ToDouble(Value));
                    return;
                }
                case TTypeKind.tkString :
                case TTypeKind.tkLString : {
                    Elrevia.Vcl.Units.TypInfo.SetStrProp(AInstance, APropInfo, Elrevia.Vcl.Units.Variants.VarToStr(Value));
                    return;
                }
                case TTypeKind.tkSet : {
                    // VarType 3 is taken as the bit mask itself; anything else is turned into text
                    // and parsed as a list of names.
                    if (Elrevia.Vcl.Units.Variants.VarType(Value) == 3) {
                        Elrevia.Vcl.Units.TypInfo.SetOrdProp(AInstance, APropInfo, System.Convert.ToInt32(Value));
                    }
                    else {
                        Elrevia.Vcl.Units.TypInfo.SetSetProp(AInstance, APropInfo, Elrevia.Vcl.Units.Variants.VarToStr(Value));
                    }
                    return;
                }
                case TTypeKind.tkClass : {
                    break;
                }
                case TTypeKind.tkMethod : {
                    break;
                }
                case TTypeKind.tkWString : {
                    Elrevia.Vcl.Units.TypInfo.SetWideStrProp(AInstance, APropInfo, Elrevia.Vcl.Units.Variants.VarToWideStr(Value));
                    return;
                }
                case TTypeKind.tkVariant : {
                    Elrevia.Vcl.Units.TypInfo.SetVariantProp(AInstance, APropInfo, Value);
                    return;
                }
                case TTypeKind.tkArray : {
                    break;
                }
                case TTypeKind.tkRecord : {
                    break;
                }
                case TTypeKind.tkInterface : {
                    break;
                }
                case TTypeKind.tkInt64 : {
                    Elrevia.Vcl.Units.TypInfo.SetInt64Prop(AInstance, APropInfo, Elrevia.Vcl.Units.TypInfo.VariantToInt64InRange(Value, ( b.MinInt64Value() ), ( b.MaxInt64Value() )));
                    return;
                }
            }
            // Reached only through a break, for kinds that have no conversion here.
            ThrowInvalidPropertyType(APropInfo.Name);
        }

        /// <summary>
        /// Names one set element by its value: integer kinds give the decimal number, char kinds
        /// the number after a fixed prefix string, and other kinds the name from GetEnumName.
        /// </summary>
        public static string GetSetElementName(System.Type ATypeInfo, int Value) {
            string b;
            switch (Elrevia.Vcl.Units.TypInfo.KindOf(ATypeInfo)) {
                case TTypeKind.tkInteger : {
                    b = System.Convert.ToString(Value);
                    break;
                }
                case TTypeKind.tkChar :
                case TTypeKind.tkWChar : {
                    b = TextHelpers.DecodeBase64Unicode("IwA=") + System.Convert.ToString(Value);
                    break;
                }
                default : {
                    b = Elrevia.Vcl.Units.TypInfo.GetEnumName(ATypeInfo, Value);
                    break;
                }
            }
            return b;
        }

        /// <summary>
        /// Parses one set element name back to a value. For integer and char kinds the type data's
        /// MinValue is subtracted, so with a minimum of 10 the name "13" gives 3; char-kind names
        /// lose their first character before parsing, so a one-character prefix followed by 65
        /// gives 65 minus the minimum. Other kinds use GetEnumValue with no offset.
        /// </summary>
        public static int GetSetElementValue(System.Type ATypeInfo, [System.Runtime.InteropServices.In()] string Name) {
            int b;
            int c = (int)Elrevia.Vcl.Units.TypInfo.GetTypeData(ATypeInfo).MinValue();
            switch (Elrevia.Vcl.Units.TypInfo.KindOf(ATypeInfo)) {
                case TTypeKind.tkInteger : {
                    b = Elrevia.Vcl.Units.SysUtils.StrToInt(Name);
                    b -= c;
                    break;
                }
                case TTypeKind.tkChar :
                case TTypeKind.tkWChar : {
                    b = Elrevia.Vcl.Units.SysUtils.StrToInt(Elrevia.Delphi.Units.System.Copy(Name, 2, ( null == Name ? 0 : Name.Length ) - 1));
                    b -= c;
                    break;
                }
                default : {
                    b = Elrevia.Vcl.Units.TypInfo.GetEnumValue(ATypeInfo, Name);
                    break;
                }
            }
            return b;
        }

        /// <summary>
        /// Resets the shared tables: it fills both BooleanIdents slots, replaces the kind and
        /// property caches through ClearTypeInfoCache, and builds a new TypeNameMap with entries
        /// for string and five integer types. Because the map is rebuilt from scratch, each call
        /// drops any entries added to it elsewhere.
        /// </summary>
        public static void InitializeCaches() {
            Elrevia.Vcl.Units.TypInfo.BooleanIdents[0] = bool.FalseString;
            Elrevia.Vcl.Units.TypInfo.BooleanIdents[1] = bool.TrueString;
            Elrevia.Vcl.Units.TypInfo.ClearTypeInfoCache();
            Elrevia.Vcl.Units.TypInfo.TypeNameMap = new System.Collections.Hashtable();
            Elrevia.Vcl.Units.TypInfo.TypeNameMap[typeof(string)] = TextHelpers.DecodeBase64Unicode("");
            Elrevia.Vcl.Units.TypInfo.TypeNameMap[typeof(sbyte)] = TextHelpers.DecodeBase64Unicode("UwBoAG8AcgB0AEkAbgB0AA==");
            Elrevia.Vcl.Units.TypInfo.TypeNameMap[typeof(short)] = TextHelpers.DecodeBase64Unicode("");
            Elrevia.Vcl.Units.TypInfo.TypeNameMap[typeof(int)] = TextHelpers.DecodeBase64Unicode("SQBuAHQAZQBnAGUAcgA=");
            Elrevia.Vcl.Units.TypInfo.TypeNameMap[typeof(ushort)] = TextHelpers.DecodeBase64Unicode("VwBvAHIAZAA=");
            Elrevia.Vcl.Units.TypInfo.TypeNameMap[typeof(uint)] = TextHelpers.DecodeBase64Unicode("");
        }
    }
}
