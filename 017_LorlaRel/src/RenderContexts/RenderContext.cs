/*
 * Bundles rendering state as public fields: a device, a GDI wrapper, an origin point, a bounding
 * extent, a pixel offset, an integer Flags value and a bitmap. The constructor sets none of them,
 * so callers assign each field directly after creating a context. The nested
 * RenderContextMetaclass keeps one shared Instance tied to RenderContext's type handle and creates
 * empty contexts. The remaining members pass this object, or that metaclass, to TObjectHelper.
 */
using System;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using Elrevia.Vcl;
using LorlaRel.NDK;

namespace RenderContexts {
	internal class RenderContext {
		public TGIS_Device   Device;
		public TGIS_GDI      Gdi;
		public TGIS_Point    Origin;
		public TGIS_Extent   Bounds;
		public TPoint        Offset;
		public int           Flags;
		public TBitmap       Bitmap;

		static RenderContext(){
		}

		/// <summary>
		/// Sets nothing, so every reference-type field stays null until a caller assigns it.
		/// </summary>
		public RenderContext(){

		}

		/// <summary>
		/// Hands this object to TObjectHelper.Free; no field is cleared here first.
		/// </summary>
		public void Destroy(){
			TObjectHelper.Free( this ) ;
		}

		[return: TAliasType(typeof(ClassRef))]
		public ClassRef GetClassType(){
			ClassRef result;
			result = TObjectHelper.ClassType( this ) ;
			return result;
		}
		/// <summary>
		/// Every static member from here on takes the metaclass instead of an instance, passes it
		/// and any second argument to a single TObjectHelper call, and returns that call's result.
		/// </summary>
		[TMethodAttribute(4u)]
		public static string GetClassName(RenderContextMetaclass b){
			string result;
			result = TObjectHelper.ClassName( b ) ;
			return result;
		}
		[TMethodAttribute(4u)]
		public static bool IsClassNamed(RenderContextMetaclass b,
		                                string                 c){
			bool result;
			result = TObjectHelper.ClassNameIs( b , c ) ;
			return result;
		}
		[TMethodAttribute(4u)]
		[return: TAliasType(typeof(ClassRef))]
		public static ClassRef GetParentClass(RenderContextMetaclass b){
			ClassRef result;
			result = TObjectHelper.ClassParent( b ) ;
			return result;
		}
		[TMethodAttribute(4u)]
		public static Type GetClassInfo(RenderContextMetaclass b){
			Type result;
			result = TObjectHelper.ClassInfo( b ) ;
			return result;
		}
		[TMethodAttribute(4u)]
		public static bool IsDerivedFrom(RenderContextMetaclass b,
		                                 ClassRef               c){
			bool result;
			result = TObjectHelper.InheritsFrom( b , c ) ;
			return result;
		}
		[TMethodAttribute(4u)]
		public static System.Reflection.MemberInfo FindMethod(RenderContextMetaclass             b,
		                                                      string                             c){
			System.Reflection.MemberInfo result;
			result = TObjectHelper.MethodAddress( b , c ) ;
			return result;
		}
		[TMethodAttribute(4u)]
		public static string GetMethodName(RenderContextMetaclass             b,
		                                   System.Reflection.MemberInfo       c){
			string result;
			result = TObjectHelper.MethodName( b , c ) ;
			return result;
		}

		/// <summary>
		/// The result is typed as object, so callers cast it to the type they expect.
		/// </summary>
		public object GetFieldReference(string b){
			object result;
			result = TObjectHelper.FieldAddress( this , b ) ;
			return result;
		}

		/// <summary>
		/// The argument is passed by ref, so the value the caller holds may be replaced during
		/// dispatch.
		/// </summary>
		public void DispatchMessage(ref object b){
			TObjectHelper.Dispatch( this , ref b ) ;
		}
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class RenderContextMetaclass : ClassRef {
			/// <summary>
			/// Assigned once by the static constructor, which runs before the first use of any
			/// static member of this class.
			/// </summary>
			public static RenderContextMetaclass Instance;
			public RenderContextMetaclass(){
				// Stores RenderContext's type handle in the inherited FInstanceTypeHandle, which
				// ties this metaclass to the outer class.
				FInstanceTypeHandle = typeof ( RenderContext ).TypeHandle;
			}

			static RenderContextMetaclass(){
				Instance = new RenderContextMetaclass ();
			}

			/// <summary>
			/// Returns a context whose fields are all unset, typed as object.
			/// </summary>
			public virtual object CreateInstance(){
				object result;
				result = new RenderContext() ;
			    return result;
			}
		}
	}
}
