/*
 * Wraps one TGIS_Point in a class and adds members that hand this object, or its metaclass, to
 * TObjectHelper. The nested PointHolderMetaclass keeps one shared Instance that records
 * PointHolder's type handle and builds new holders from a point. The static members take that
 * metaclass instead of an instance, so they can be called before any PointHolder exists.
 */
using System;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using LorlaRel.NDK;

namespace PointHolders {
	internal class PointHolder {
		public TGIS_Point Location;

		static PointHolder(){
		}

		/// <summary>
		/// Only X and Y are assigned into Location, one coordinate at a time.
		/// </summary>
		public PointHolder(TGIS_Point _value){
			Location.X = _value.X;
			Location.Y = _value.Y;
		}

		/// <summary>
		/// Hands this object to TObjectHelper.Free; the class holds nothing else to release.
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
		/// Each static member from here on passes its arguments unchanged to a single TObjectHelper
		/// call and returns that call's result.
		/// </summary>
		[TMethodAttribute(4u)]
		public static string GetClassName(PointHolderMetaclass b){
			string result;
			result = TObjectHelper.ClassName( b ) ;
			return result;
		}
		[TMethodAttribute(4u)]
		public static bool IsClassNamed(PointHolderMetaclass  b, string c){
			bool result;
			result = TObjectHelper.ClassNameIs( b , c ) ;
			return result;
		}
		[TMethodAttribute(4u)]
		[return: TAliasType(typeof(ClassRef))]
		public static ClassRef GetParentClass(PointHolderMetaclass b){
			ClassRef result;
			result = TObjectHelper.ClassParent( b ) ;
			return result;
		}
		[TMethodAttribute(4u)]
		public static Type GetClassInfo(PointHolderMetaclass b){
			Type result;
			result = TObjectHelper.ClassInfo( b ) ;
			return result;
		}
		[TMethodAttribute(4u)]
		public static bool IsDerivedFrom(PointHolderMetaclass b,
		                                 ClassRef             c){
			bool result;
			result = TObjectHelper.InheritsFrom( b , c ) ;
			return result;
		}
		[TMethodAttribute(4u)]
		public static System.Reflection.MemberInfo FindMethod(PointHolderMetaclass               b,
		                                                      string                             c){
			System.Reflection.MemberInfo result;
			result = TObjectHelper.MethodAddress( b , c ) ;
			return result;
		}
		[TMethodAttribute(4u)]
		public static string GetMethodName(PointHolderMetaclass               b,
		                                   System.Reflection.MemberInfo       c){
			string result;
			result = TObjectHelper.MethodName( b , c ) ;
			return result;
		}

		/// <summary>
		/// The lookup result comes back typed as object, so callers must cast it.
		/// </summary>
		public object GetFieldReference(string b){
			object result;
			result = TObjectHelper.FieldAddress( this , b ) ;
			return result;
		}

		/// <summary>
		/// Because the argument is passed by ref, TObjectHelper.Dispatch can replace the caller's
		/// value.
		/// </summary>
		public void DispatchMessage(ref object b){
			TObjectHelper.Dispatch( this , ref b ) ;
		}
		[CLSCompliant(false)]
		[ComVisible(false)]
		public class PointHolderMetaclass : ClassRef {
			public static PointHolderMetaclass Instance;
			public PointHolderMetaclass(){
				// Links the metaclass to PointHolder by storing the outer type's handle in the
				// inherited FInstanceTypeHandle.
				FInstanceTypeHandle = typeof ( PointHolder ).TypeHandle;
			}

			static PointHolderMetaclass(){
				Instance = new PointHolderMetaclass ();
			}

			/// <summary>
			/// Runs the PointHolder constructor, so only X and Y are copied; the new holder is
			/// returned as object.
			/// </summary>
			public virtual object CreateInstance(TGIS_Point       b){
				object result;
				result = new PointHolder ( b ) ;
				return result;
			}
		}
	}
}
