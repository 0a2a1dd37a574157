/*
 * Keeps a settings object with a version, flags, a path and a string array of field names. A
 * nested class-reference type has a static Instance that can build fresh objects through
 * CreateInstance. The first use of either type runs the GisLayerGDF unit's class constructor
 * before anything else here. The remaining methods pass this object or a class reference to
 * TObjectHelper and return its result where there is one.
 */
using System;
using System.Windows.Forms;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.InteropServices;
using LorlaRel.NDK;
using Elrevia.Vcl;
using Elrevia.Delphi.Units;
using Elrevia.Vcl.Units;

namespace GdfSettings
{
internal class GdfLayerSettings {
		[System.Runtime.InteropServices.ComVisible(false)][System.CLSCompliant(false)]public class GdfLayerSettingsClassType : Elrevia.Delphi.ClassRef
		{
			public GdfLayerSettingsClassType()
			{
				// Every reference object, not only Instance, stores the handle of
				// GdfLayerSettings, which ties it to that type.
				FInstanceTypeHandle = typeof(GdfLayerSettings).TypeHandle;
			}
			static GdfLayerSettingsClassType()
			{
				// Instance is set before the outer class constructor is forced, so code reached
				// from there already sees it non-null.
				Instance = new GdfLayerSettings.GdfLayerSettingsClassType();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GdfLayerSettings).TypeHandle);
			}
			/// <summary>
			/// New objects start with Version and Flags at 0 and with FilePath and Fields at null.
			/// </summary>
			public virtual object CreateInstance() { return new GdfLayerSettings(); }
			public static GdfLayerSettings.GdfLayerSettingsClassType Instance;
		};

		static GdfLayerSettings()
		{
			// If the forced class constructor throws, the error escapes as a
			// TypeInitializationException on the first use of GdfLayerSettings, and that type
			// stays unusable afterwards.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerGDF).TypeHandle);
		}

	public System.Int32 Version;
	public System.Int32 Flags;
	public System.String FilePath;
	public System.String[] Fields;

		public  void Release() { Elrevia.Delphi.TObjectHelper.Free(this); }

		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public  Elrevia.Delphi.ClassRef GetClassType() { return Elrevia.Delphi.TObjectHelper.ClassType(this); }

		/// <summary>
		/// These class-level helpers take the class reference as an explicit argument instead of
		/// using this.
		/// </summary>
		[Elrevia.Delphi.TMethod( 4)] public static System.String GetClassName(GdfLayerSettingsClassType classType) { return Elrevia.Delphi.TObjectHelper.ClassName(classType);}

		[Elrevia.Delphi.TMethod( 4)] public static System.Boolean IsClassNamed(GdfLayerSettingsClassType classType, [System.Runtime.InteropServices.In] string name) { return Elrevia.Delphi.TObjectHelper.ClassNameIs(classType, name);}

		[Elrevia.Delphi.TMethod( 4)]
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef GetClassParent(GdfLayerSettingsClassType classType) { return Elrevia.Delphi.TObjectHelper.ClassParent(classType);}

		[Elrevia.Delphi.TMethod( 4)] public static System.Type GetClassInfo(GdfLayerSettingsClassType classType) { return Elrevia.Delphi.TObjectHelper.ClassInfo(classType);}

		[Elrevia.Delphi.TMethod( 4)] public static System.Boolean InheritsFromClass(GdfLayerSettingsClassType classType, Elrevia.Delphi.ClassRef parentClass) { return Elrevia.Delphi.TObjectHelper.InheritsFrom(classType, parentClass);}

		[Elrevia.Delphi.TMethod( 4)] public static System.Reflection.MemberInfo FindMethodAddress(GdfLayerSettingsClassType classType, [System.Runtime.InteropServices.In] string name) { return Elrevia.Delphi.TObjectHelper.MethodAddress(classType, name);}

		[Elrevia.Delphi.TMethod( 4)] public static System.String FindMethodName(GdfLayerSettingsClassType classType, System.Reflection.MemberInfo code) { return Elrevia.Delphi.TObjectHelper.MethodName(classType, code);}

		public  System.Object GetFieldAddress([System.Runtime.InteropServices.In] string name) { return Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);}

		public  void DispatchMessage(ref System.Object message) { Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message); }
	}
}
