using System ;
using System.Collections.Generic ;
using System.Runtime.InteropServices ;

using LorlaRel.NDK ;
using LorlaRel.NDK.Utils ;
using LorlaRel.NDK.Utils_Rtl2 ;
using LorlaRel.NDK.Utils_InteropServices ;
using LorlaRel.NDK.Utils_System ;
using LorlaRel.NDK.Units ;

namespace App.Layers
{
	/// <summary>
	/// Unit GisLayerGDF.
	/// List of names.
	/// </summary>
	internal class LayerNameList
	{
		/// <summary>
		/// Names starts null; nothing in this class fills it or sets its size.
		/// </summary>
		public string[] Names ;
		static LayerNameList()
		{
			// Forces the GisLayerGDF type initializer to run before any member of this class is
			// used.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisLayerGDF ).TypeHandle ) ;
		}
		/// <summary>
		/// Destroy an object.
		/// </summary>
		public void DestroyInstance(          )
		{
			Elrevia.Delphi.TObjectHelper.Free(this) ;
		}

		/// <summary>
		/// Get object's class type.
		/// </summary>
		/// <returns>
		/// class type
		/// </returns>
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef GetClassType()
		{
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}

		/// <summary>
		/// Get object's class name.
		/// </summary>
		/// <param name="classRef">
		/// check class
		/// </param>
		/// <returns>
		/// full class name (with namespace)
		/// </returns>
		[global::Elrevia.Delphi.TMethodAttribute( 4 )]
		public static string GetClassName(                           [In] App.Layers.LayerNameList.LayerNameListClass classRef )
		{
			return Elrevia.Delphi.TObjectHelper.ClassName(classRef);
		}

		/// <summary>
		/// Checks whether a class has a given name.
		/// </summary>
		/// <param name="classRef">
		/// check class
		/// </param>
		/// <param name="name">
		/// class name
		/// </param>
		/// <returns>
		/// true if the name matches
		/// </returns>
		[global::Elrevia.Delphi.TMethodAttribute( 4 )]
		public static  bool IsClassNamed(                      [In] App.Layers.LayerNameList.LayerNameListClass classRef,
			[In] string     name )
		{
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(classRef, name);
		}

		/// <summary>
		/// Get object's class parent.
		/// </summary>
		/// <param name="classRef">
		/// check class
		/// </param>
		/// <returns>
		/// reference to parent class
		/// </returns>
		[global::Elrevia.Delphi.TMethodAttribute( 4 )]
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef GetClassParent(                           [In] App.Layers.LayerNameList.LayerNameListClass classRef )
		{
			return Elrevia.Delphi.TObjectHelper.ClassParent(classRef);
		}

		/// <summary>
		/// Get object's class info.
		/// </summary>
		/// <param name="classRef">
		/// check class
		/// </param>
		/// <returns>
		/// associated type or null if not found
		/// </returns>
		[global::Elrevia.Delphi.TMethodAttribute( 4 )]
		public static System.Type GetClassInfo(                           [In] App.Layers.LayerNameList.LayerNameListClass classRef )
		{
			return Elrevia.Delphi.TObjectHelper.ClassInfo(classRef);
		}

		/// <summary>
		/// If a class is of a given class type (and is not nil).
		/// </summary>
		/// <param name="classRef">
		/// check class
		/// </param>
		/// <param name="classType">
		/// class type
		/// </param>
		/// <returns>
		/// true if the class inherits from the class type
		/// </returns>
		[global::Elrevia.Delphi.TMethodAttribute( 4 )]
		public static  bool InheritsFrom(                      [In] App.Layers.LayerNameList.LayerNameListClass classRef,
			[In] global::Elrevia.Delphi.ClassRef     classType )
		{
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(classRef, classType);
		}

		/// <summary>
		/// Checks if the object exposes the method name.
		/// </summary>
		/// <param name="classRef">
		/// check class
		/// </param>
		/// <param name="name">
		/// method name
		/// </param>
		/// <returns>
		/// address of the method presented as MemberInfo class,
		/// or null if not found
		/// </returns>
		[global::Elrevia.Delphi.TMethodAttribute( 4 )]
		public static System.Reflection.MemberInfo GetMethodAddress(                           [In] App.Layers.LayerNameList.LayerNameListClass classRef,
			[In] string     name )
		{
			return Elrevia.Delphi.TObjectHelper.MethodAddress(classRef, name);
		}

		/// <summary>
		/// Get class method name. If more than one method name available returns
		/// the first one.
		/// </summary>
		/// <param name="classRef">
		/// check class
		/// </param>
		/// <param name="method">
		/// method data
		/// </param>
		/// <returns>
		/// method name
		/// </returns>
		[global::Elrevia.Delphi.TMethodAttribute( 4 )]
		public static string GetMethodName(                           [In] App.Layers.LayerNameList.LayerNameListClass classRef,
			[In] System.Reflection.MemberInfo method )
		{
			return Elrevia.Delphi.TObjectHelper.MethodName(classRef, method);
		}

		/// <summary>
		/// Get address of a field using the formal field name.
		/// </summary>
		/// <param name="fieldName">
		/// field name
		/// </param>
		/// <returns>
		/// object of the field. Retrieve value using Convert class
		/// </returns>
		public object GetFieldAddress(                     [In] string     fieldName )
		{
			// The field is looked up by its declared name, so renaming a field breaks callers that
			// still pass the old name.
			return Elrevia.Delphi.TObjectHelper.FieldAddress(this, fieldName);
		}

		/// <summary>
		/// Dispatches a message to the object.
		/// </summary>
		/// <param name="message">
		/// message structure
		/// </param>
		public void DispatchMessage(              ref object    message )
		{
			// message is passed by reference, so changes made by the handler reach the caller.
			Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
		}
		/// <summary>
		/// Class metadata.
		/// </summary>
		[System.Runtime.InteropServices.ComVisible( false)]
		[System.CLSCompliant(false)]
		public class LayerNameListClass : Elrevia.Delphi.ClassRef
		{
			public LayerNameListClass()
			{
				// Binds this metadata object to LayerNameList, which the helper methods use as the
				// instance type.
				FInstanceTypeHandle = typeof(LayerNameList).TypeHandle;
			}
			static LayerNameListClass()
			{
				// Instance is created first. Then the LayerNameList initializer is forced, which
				// in turn runs the GisLayerGDF initializer.
				Instance = new LayerNameListClass();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( LayerNameList ).TypeHandle ) ;
			}

			/// <inheritdoc/>
			public virtual object CreateInstance ()
			{
				// The new instance has Names still null.
				object instance = new App.Layers.LayerNameList() ;
				return instance;
			}

			/// <summary>
			/// Stores class metadata pointer.
			/// </summary>
			public static App.Layers.LayerNameList.LayerNameListClass Instance ;
		}
	}
}
