/*
 * Gives an object an owned memory stream and exposes class-reference queries by forwarding to
 * TObjectHelper. The constructor creates Stream, and Dispose frees it once, guarded by Disposed.
 * MetaClass's static constructor sets Instance and then forces DelphiObjectBase's static
 * constructor to run, which in turn runs GisPixelStore's static setup. Its Create builds a new
 * DelphiObjectBase.
 */
using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Reflection;
using System.Security.Permissions;
using System.Security;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
using Elrevia.Vcl.Design;
using LorlaRel.NDK.Units;

namespace DelphiObjects {
   internal class DelphiObjectBase : System.IDisposable
   {
      /// <summary>
      /// Class reference for DelphiObjectBase. The constructor sets FInstanceTypeHandle to
      /// DelphiObjectBase so that class queries resolve to this type.
      /// </summary>
      [CLSCompliant(false), ComVisible(false)]
      public class MetaClass : ClassRef
      {
         public MetaClass() {
            FInstanceTypeHandle = typeof(DelphiObjectBase).TypeHandle;
         }
         static MetaClass() {
            // Instance is assigned before DelphiObjectBase's static setup is forced to run, so it
            // is already set while that setup runs.
            DelphiObjects.DelphiObjectBase.MetaClass.Instance = new DelphiObjectBase.MetaClass();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(DelphiObjectBase).TypeHandle);
         }
         public virtual object Create() {
            object instance = (object)new DelphiObjectBase();
            return instance;
         }
         public static DelphiObjects.DelphiObjectBase.MetaClass Instance;
      }
		public DelphiObjectBase() {
			// Each instance creates its own stream here. Dispose is what frees it.
			this.Stream = new TMemoryStream();
		}

      static DelphiObjectBase() {
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisPixelStore).TypeHandle);
		}

      public virtual void Dispose() {
			// The Disposed check makes repeated Dispose calls do nothing after the first, so
			// Stream.Free runs at most once.
			if (!this.Disposed) {
            this.Stream.Free();
            this.Disposed = true;
			}
		}

      public void FreeInstance() {
			TObjectHelper.Free(this);
		}

      [return: TAliasType(typeof(ClassRef))]
      public ClassRef GetClassType() {
			ClassRef result = TObjectHelper.ClassType(this);
			return result;
		}

      /// <summary>
      /// The static members take the class reference as an argument and pass it to TObjectHelper.
      /// The instance members pass this instead.
      /// </summary>
      [TMethodAttribute(4U)]
      public static string GetClassName(DelphiObjectBase.MetaClass classRef) {
         return TObjectHelper.ClassName(classRef);
		}

      [TMethodAttribute(4U)]
		public static bool IsClassNamed(DelphiObjectBase.MetaClass classRef, [In] string name) {
         return TObjectHelper.ClassNameIs(classRef, name);
		}

      [TMethodAttribute(4U)]
      [return: TAliasType(typeof(ClassRef))]
		public static ClassRef GetClassParent(DelphiObjectBase.MetaClass classRef) {
         ClassRef result = TObjectHelper.ClassParent(classRef);
			return result;
		}

      [TMethodAttribute(4U)]
      public static System.Type GetClassInfo(DelphiObjectBase.MetaClass classRef) {
         return TObjectHelper.ClassInfo(classRef);
		}

      [TMethodAttribute(4U)]
		public static bool IsInheritedFrom(DelphiObjectBase.MetaClass classRef, ClassRef ancestor) {
         return TObjectHelper.InheritsFrom(classRef, ancestor);
      }

      [TMethodAttribute(4U)]
		public static MemberInfo GetMethodAddress(DelphiObjectBase.MetaClass classRef, [In] string name) {
         return TObjectHelper.MethodAddress(classRef, name);
		}

      [TMethodAttribute(4U)]
      public static string GetMethodName(DelphiObjectBase.MetaClass classRef, MemberInfo method) {
         return TObjectHelper.MethodName(classRef, method);
		}

		public object GetFieldAddress([In] string name) {
			return TObjectHelper.FieldAddress(this, name);
		}

      public void DispatchMessage(ref object message) {
			TObjectHelper.Dispatch(this, ref message);
		}

      public int Index;
      public TPoint Origin;
      public TMemoryStream Stream;
      /// <summary>
      /// Dispose sets this flag after freeing Stream. It stays false until then.
      /// </summary>
      protected internal bool Disposed;
	}

}
