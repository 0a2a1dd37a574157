namespace LorlaRel.NDK
{
    using System.ComponentModel;
    using Elrevia.Delphi ;
    using LorlaRel.NDK.Units ;
    using Elrevia.Vcl ;
    using System;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    /// <summary>
    /// Threading support functions.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisDefs")]
        public class TGIS_ThreadClass
        : System.IDisposable
    {

        #region .ctor

            static TGIS_ThreadClass()
            {
                // Forces the GisDefs type initializer to run before any member of this class is
                // used. GisDefs.FreeObject in Dispose then works on a unit that is already
                // initialized.
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
            }

        #endregion

        #region private fields

            internal Elrevia.Vcl.TCriticalSection FCriticalSection;
            protected internal bool Disposed_;
        #endregion

        #region public methods

            /// <summary>
            /// Constructor. This constructor should be used while overriding.
            /// </summary>
            public TGIS_ThreadClass(
                ) : base()
            {
                // The critical section is created once per instance and kept until Dispose. Every
                // LockThread and UnlockThread call on this object goes through this same section.
                FCriticalSection = new Elrevia.Vcl.TCriticalSection();

            }

            /// <summary>
            /// Lock thread.<b> Must be executed within the overridden thread
            /// method.</b>
            /// </summary>
            /// <!-- DOCEXMP34 -->
            public void LockThread(
                )
            {
                // Pair each LockThread with exactly one UnlockThread on the same thread, for
                // example in a try/finally block. An exception between the two calls would
                // otherwise leave the section entered.
                FCriticalSection.Enter();
            }

            /// <summary>
            /// Unlock thread.<b> Must be executed within the overridden thread
            /// method.</b>
            /// </summary>
            /// <!-- DOCEXMP35 -->
            public void UnlockThread(
                )
            {
                // Releases the section entered by LockThread. Call it only after a matching
                // LockThread.
                FCriticalSection.Leave();
            }

            /// <summary> 
            /// Clean up any resources being used.
            /// </summary>
            public virtual void Dispose(
                )
            {
                // Disposed_ makes repeat calls do nothing, so the critical section is handed to
                // FreeObject at most once per instance.
                if ( !Disposed_ )
                {
                    Object obj = this.FCriticalSection;
                    GisDefs.FreeObject(ref obj);
                    // FreeObject takes the field by reference, so whatever it leaves in obj is
                    // written back. The "as" cast stores null if that value is not a
                    // TCriticalSection. After this, LockThread and UnlockThread rely on whatever
                    // value was stored.
                    this.FCriticalSection = obj as TCriticalSection;

                    Disposed_ = true; 
                }
            }

        #endregion

        #region  Free

            /// <summary>
            ///  <para>
            ///      Free object.
            ///  </para>
            /// </summary>
            public void Free(
                )
            {
                // Goes through TObjectHelper rather than calling Dispose directly, which keeps the
                // Delphi-style Free call available to callers.
                TObjectHelper.Free(this);
            }

        #endregion

        #region  ClassType

            /// <summary>
            ///  <para>
            ///      Get object's type.
            ///  </para>
            /// </summary>
            /// <returns> 
            ///  type 
            /// </returns>
            [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
            public Elrevia.Delphi.ClassRef ClassType(
                )
            {
                return TObjectHelper.ClassType(this);
            }

        #endregion

        #region  ClassName

            /// <summary>
            ///  <para>
            ///      Return object's name
            ///  </para>
            /// </summary>
            /// <returns> 
            ///  name 
            /// </returns>
            [TMethodAttribute(4)]
            public static String ClassName(
                TGIS_ThreadClass.MetaClass Self
                )
            {
                return TObjectHelper.ClassName(Self);
            }

        #endregion

        #region  ClassNameIs

            /// <summary>
            ///  <para>
            ///      Return object's name
            ///  </para>
            /// </summary>
            /// <returns> 
            ///  name 
            /// </returns>
            [TMethodAttribute(4)]
            public static bool ClassNameIs(
                TGIS_ThreadClass.MetaClass Self,
                [In]String Name
                )
            {
                return TObjectHelper.ClassNameIs(Self, Name);
            }

        #endregion

        #region  ClassParent

            /// <summary>
            ///  <para>
            ///      Return object's parent class
            ///  </para>
            /// </summary>
            /// <returns> 
            ///  type 
            /// </returns>
            [TMethodAttribute(4)]
            [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
            public static ClassRef ClassParent(
                TGIS_ThreadClass.MetaClass Self
                )
            {
                return TObjectHelper.ClassParent(Self);
            }

        #endregion

        #region  ClassInfo

            /// <summary>
            ///  <para>
            ///      Return object's type information
            ///  </para>
            /// </summary>
            /// <returns> 
            ///  Type 
            /// </returns>
            [TMethodAttribute(4)]
            public static Type ClassInfo(
                TGIS_ThreadClass.MetaClass Self
                )
            {
                return TObjectHelper.ClassInfo(Self);
            }

        #endregion

        #region  InheritsFrom

            /// <summary>
            ///  <para>
            ///      Return true if object is inherited from a class.
            ///  </para>
            /// </summary>
            /// <returns> 
            ///  true or false 
            /// </returns>
            [TMethodAttribute(4)]
            public static bool InheritsFrom(
                TGIS_ThreadClass.MetaClass Self,
                ClassRef AClass
                )
            {
                return TObjectHelper.InheritsFrom(Self, AClass);
            }

        #endregion

        #region  MethodAddress

            /// <summary>
            ///  <para>
            ///      Return method reference using it's name.
            ///  </para>
            /// </summary>
            /// <returns> 
            ///  reference, nil if no such method 
            /// </returns>
            [TMethodAttribute(4)]
            public static MemberInfo MethodAddress(
                TGIS_ThreadClass.MetaClass Self,
                [In]String AName
                )
            {
                return TObjectHelper.MethodAddress(Self, AName);
            }

        #endregion

        #region  MethodName

            /// <summary>
            ///  <para>
            ///      Return method's name using it's reference.
            ///  </para>
            /// </summary>
            /// <returns> 
            ///  name, empty if no such method 
            /// </returns>
            [TMethodAttribute(4)]
            public static String MethodName(
                TGIS_ThreadClass.MetaClass Self,
                MemberInfo ACode
                )
            {
                return TObjectHelper.MethodName(Self, ACode);
            }

        #endregion

        #region  FieldAddress

            /// <summary>
            ///  <para>
            ///      Return field's pointer
            ///  </para>
            /// </summary>
            /// <returns> 
            ///  reference to a field or null if no such field
            /// </returns>
            public Object FieldAddress(
                [In]String AName
                )
            {
                return TObjectHelper.FieldAddress(this, AName);
            }

        #endregion

        #region  Dispatch

            /// <summary>
            ///  <para>
            ///      Dispatch a message.
            ///  </para>
            /// </summary>
            /// <param name="Message">
            ///      Method message, usually overridden procedure type with only differences
            ///      stored in a field
            /// </param>
            public void Dispatch(
                ref Object Message
                )
            {
                TObjectHelper.Dispatch(this, ref Message);
            }
        #endregion


        #region MetaClass
            /// <summary>
            /// Class type for TGIS_ThreadClass class.
            /// </summary>
            [System.Runtime.InteropServices.ComVisible(false)]
            [System.CLSCompliant(false)]
            public class MetaClass
            : Elrevia.Delphi.ClassRef
            {
                /// <summary>
                /// Instance object.
                /// </summary>
                public static TGIS_ThreadClass.MetaClass Instance = new TGIS_ThreadClass.MetaClass();
                /// <summary>
                /// Create new instance of a type.
                /// </summary>
                /// <returns>Instance.</returns>
                public virtual Object CreateInstance(
                    )  
                {
                    // Each call creates a new object with its own critical section, so instances
                    // made here never share a lock.
                    Object result = new TGIS_ThreadClass() ;
                    return result;
                }
                /// Constructor.
                public MetaClass(
                )
                {
                    // Ties this metaclass to TGIS_ThreadClass. The static class-query methods
                    // above use this handle when passed a MetaClass.
                    FInstanceTypeHandle = typeof(TGIS_ThreadClass).TypeHandle;
                }
                static MetaClass(
                )
                {
                    // Forces TGIS_ThreadClass's type initializer, and through it GisDefs, to run
                    // before the metaclass hands out instances or type data.
                    System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_ThreadClass).TypeHandle);
                }
            }
        
        #endregion
    }
    /// <summary>
	/// Thread storage.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisDefs")]
        public class TGIS_ThreadStorage
        : System.IDisposable
	{
		
		#region .ctor
            static TGIS_ThreadStorage()
            {
                // Runs the GisDefs type initializer first, so that unit is ready before the
                // constructor or Dispose uses it.
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
            }

		#endregion ctor

		#region private fields

            internal TGIS_AliasList FAliasList;
            internal uint FThreadId;
            protected internal bool Disposed_;
		#endregion
		
		#region constructors
			/// <summary>
		    /// Constructor.
		    /// </summary>
            public TGIS_ThreadStorage(
                ) : base()
		    {
                    // Each storage owns its own alias list. The list is never shared between
                    // instances, and it is replaced only by Dispose.
                    FAliasList = new TGIS_AliasList();

                // Captured once, at construction: ThreadId always reports the thread that created
                // this storage, not the thread reading it later.
                FThreadId = Elrevia.Delphi.System._Global.GetCurrentThreadId();
		    }
        #endregion

        #region Dispose

            /// <summary> 
            /// Clean up any resources being used.
            /// </summary>
            public virtual void Dispose(
                )
            {
                // Disposed_ makes repeat calls do nothing, so the alias list reaches FreeObject at
                // most once.
                if ( !Disposed_ )
                {
                    Object obj = this.FAliasList;
                    GisDefs.FreeObject(ref obj);
                    // FreeObject may change obj, and the result is written back. If it is not a
                    // TGIS_AliasList, the "as" cast leaves FAliasList null, so GisAliasList can
                    // return null after Dispose.
                    this.FAliasList = obj as TGIS_AliasList;

                    Disposed_ = true; 
                }
            }
        #endregion
		#region public proprties
		
            /// <summary>
            /// Thread id.
            /// </summary>
            [System.ComponentModel.Browsable(false)]
            public uint ThreadId
            {
                get {
                    // Returns the id stored by the constructor. It is not compared with the
                    // calling thread here.
                    uint result = FThreadId ;
                    return result ;
                }
            }
		/// <summary>
		/// Returns list of aliases
		/// </summary>
		[System.ComponentModel.Browsable( false )]
            public TGIS_AliasList GisAliasList
			{
                get {
                    // Returns the owned list itself, not a copy, so changes made by callers show
                    // up in this storage.
                    TGIS_AliasList result = FAliasList;
                    return result;
                }
			}
		#endregion
        #region  Free

            /// <summary>
            ///  <para>
            ///      Free object.
            ///  </para>
            /// </summary>
            public void Free(
                )
            {
                TObjectHelper.Free(this);
            }

        #endregion

        #region  ClassType

            /// <summary>
            ///  <para>
            ///      Get object's type.
            ///  </para>
            /// </summary>
            /// <returns> 
            ///  type 
            /// </returns>
            [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
            public Elrevia.Delphi.ClassRef ClassType(
                )
            {
                return TObjectHelper.ClassType(this);
            }

        #endregion

        #region  ClassName

            /// <summary>
            ///  <para>
            ///      Return object's name
            ///  </para>
            /// </summary>
            /// <returns> 
            ///  name 
            /// </returns>
            [TMethodAttribute(4)]
            public static String ClassName(
                TGIS_ThreadStorage.MetaClass Self
                )
            {
                return TObjectHelper.ClassName(Self);
            }

        #endregion

        #region  ClassNameIs

            /// <summary>
            ///  <para>
            ///      Return object's name
            ///  </para>
            /// </summary>
            /// <returns> 
            ///  name 
            /// </returns>
            [TMethodAttribute(4)]
            public static bool ClassNameIs(
                TGIS_ThreadStorage.MetaClass Self,
                [In]String Name
                )
            {
                return TObjectHelper.ClassNameIs(Self, Name);
            }

        #endregion

        #region  ClassParent

            /// <summary>
            ///  <para>
            ///      Return object's parent class
            ///  </para>
            /// </summary>
            /// <returns> 
            ///  type 
            /// </returns>
            [TMethodAttribute(4)]
            [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
            public static ClassRef ClassParent(
                TGIS_ThreadStorage.MetaClass Self
                )
            {
                return TObjectHelper.ClassParent(Self);
            }

        #endregion

        #region  ClassInfo

            /// <summary>
            ///  <para>
            ///      Return object's type information
            ///  </para>
            /// </summary>
            /// <returns> 
            ///  Type 
            /// </returns>
            [TMethodAttribute(4)]
            public static Type ClassInfo(
                TGIS_ThreadStorage.MetaClass Self
                )
            {
                return TObjectHelper.ClassInfo(Self);
            }

        #endregion

        #region  InheritsFrom

            /// <summary>
            ///  <para>
            ///      Return true if object is inherited from a class.
            ///  </para>
            /// </summary>
            /// <returns> 
            ///  true or false 
            /// </returns>
            [TMethodAttribute(4)]
            public static bool InheritsFrom(
                TGIS_ThreadStorage.MetaClass Self,
                ClassRef AClass
                )
            {
                return TObjectHelper.InheritsFrom(Self, AClass);
            }

        #endregion

        #region  MethodAddress

            /// <summary>
            ///  <para>
            ///      Return method reference using it's name.
            ///  </para>
            /// </summary>
            /// <returns> 
            ///  reference, nil if no such method 
            /// </returns>
            [TMethodAttribute(4)]
            public static MemberInfo MethodAddress(
                TGIS_ThreadStorage.MetaClass Self,
                [In]String AName
                )
            {
                return TObjectHelper.MethodAddress(Self, AName);
            }

        #endregion

        #region  MethodName

            /// <summary>
            ///  <para>
            ///      Return method's name using it's reference.
            ///  </para>
            /// </summary>
            /// <returns> 
            ///  name, empty if no such method 
            /// </returns>
            [TMethodAttribute(4)]
            public static String MethodName(
                TGIS_ThreadStorage.MetaClass Self,
                MemberInfo ACode
                )
            {
                return TObjectHelper.MethodName(Self, ACode);
            }

        #endregion

        #region  FieldAddress

            /// <summary>
            ///  <para>
            ///      Return field's pointer
            ///  </para>
            /// </summary>
            /// <returns> 
            ///  reference to a field or null if no such field
            /// </returns>
            public Object FieldAddress(
                [In]String AName
                )
            {
                return TObjectHelper.FieldAddress(this, AName);
            }

        #endregion

        #region  Dispatch

            /// <summary>
            ///  <para>
            ///      Dispatch a message.
            ///  </para>
            /// </summary>
            /// <param name="Message">
            ///      Method message, usually overridden procedure type with only differences
            ///      stored in a field
            /// </param>
            public void Dispatch(
                ref Object Message
                )
            {
                TObjectHelper.Dispatch(this, ref Message);
            }
        #endregion


        #region MetaClass
            /// <summary>
            /// Class type for TGIS_ThreadStorage class.
            /// </summary>
            [System.CLSCompliant(false)]
            [System.Runtime.InteropServices.ComVisible(false)]
            public class MetaClass
            : Elrevia.Delphi.ClassRef
            {
                /// <summary>
                /// Instance object.
                /// </summary>
                public static TGIS_ThreadStorage.MetaClass Instance = new TGIS_ThreadStorage.MetaClass();
                /// <summary>
                /// Create new instance of a type.
                /// </summary>
                /// <returns>Instance.</returns>
                public virtual Object CreateInstance(
                    )  
                {
                    // Each call creates a new storage that records the id of the thread calling
                    // CreateInstance.
                    Object result = new TGIS_ThreadStorage() ;
                    return result;
                }
                /// Constructor.
                public MetaClass(
                )
                {
                    FInstanceTypeHandle = typeof(TGIS_ThreadStorage).TypeHandle;
                }
                static MetaClass(
                )
                {
                    // Forces TGIS_ThreadStorage's type initializer, and through it GisDefs, to run
                    // before the metaclass is used.
                    System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_ThreadStorage).TypeHandle);
                }
            }
        #endregion
	}
}
