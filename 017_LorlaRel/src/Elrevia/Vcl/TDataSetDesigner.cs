/*
 * Takes a data set out of its open state for design work and restores it afterwards. The
 * constructor registers the designer by storing itself in the data set's jSUMefPtB field, and
 * Dispose clears that field again. BeginDesign records in wasActive whether the data set was
 * active and, if so, closes it. EndDesign reopens it only when that flag is set, so the two calls
 * pair up through this shared flag. The nested metaclass is a class reference that builds
 * designers for a given data set.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.ComponentModel;
using Elrevia.Delphi;

#pragma warning disable 1591

namespace Elrevia.Vcl
{
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
	public class TDataSetDesigner : IDisposable
	{
		#region Locals

        internal Elrevia.Vcl.TDataSet designedDataSet;

        /// <summary>
        /// Set by BeginDesign from the data set's Active state and read by EndDesign. It starts
        /// false, so an EndDesign without a preceding BeginDesign reopens nothing.
        /// </summary>
        internal bool wasActive;

		protected internal bool Disposed_;

		#endregion Locals

		#region Constructor

		public TDataSetDesigner( Elrevia.Vcl.TDataSet DataSet
		)
		{
            designedDataSet = DataSet ;
            designedDataSet.jSUMefPtB = this;
		}
		
		/// <summary>
		/// Forces the Db unit's static initialization to run before this type's members are used.
		/// </summary>
		static TDataSetDesigner() 
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
		}

		#endregion Constructor

		#region Destructor

		public virtual void Dispose(
		)
		{
			// Guards against a second Dispose, so the jSUMefPtB link on the data set is cleared
			// only once.
			if ( !Disposed_ )
			{
				designedDataSet.jSUMefPtB = null ;
				Disposed_ = true ;
			}
		}

		#endregion Destructor

		#region Methods

		public void BeginDesign(
		)
		{
			wasActive = designedDataSet.Active ;
			if ( wasActive )
			{
				// The state moves to dsInactive before CloseCursor runs. EndDesign reverses these
				// two steps in the opposite order.
				designedDataSet.SetState( Elrevia.Vcl.TDataSetState.dsInactive ) ;
				designedDataSet.CloseCursor(  ) ;
			}
		}
		
		/// <summary>
		/// Does nothing here. Because it is virtual, a subclass can override it to react to data
		/// events.
		/// </summary>
		public virtual void DataEvent( Elrevia.Vcl.TDataEvent Event ,
			object Info
		)
		{
		}
		
		public void EndDesign(
		)
		{
			if ( wasActive )
			{
				try
				{
					// OpenCursor is called with false, and the state becomes dsBrowse only after
					// the cursor has opened without throwing.
					designedDataSet.OpenCursor( false ) ;
					designedDataSet.SetState( Elrevia.Vcl.TDataSetState.dsBrowse ) ;
                }
				catch (System.Exception caughtEx)
				{
                    // A thrown object that is not a System.Exception arrives wrapped in
                    // RuntimeWrappedException. The wrapped object is unpacked so that baf receives
                    // what was actually thrown.
                    object exceptionObject = (caughtEx is System.Runtime.CompilerServices.RuntimeWrappedException) ? ((System.Runtime.CompilerServices.RuntimeWrappedException)caughtEx).WrappedException : caughtEx ;
                    Elrevia.Delphi.Units.System.baf = exceptionObject;
					// On failure the data set is put back to dsInactive and its cursor closed,
					// then the original exception propagates. wasActive is not reset on this path,
					// so it stays true.
					designedDataSet.SetState( TDataSetState.dsInactive ) ;
					designedDataSet.CloseCursor(  ) ;
					throw;
				}
			}
			wasActive = false ;
		}

		#endregion Methods

		#region Properties

		[System.ComponentModel.Browsable(false)]
		public Elrevia.Vcl.TDataSet DataSet
		{
			get
			{
				Elrevia.Vcl.TDataSet Result;
			
				Result = designedDataSet ;
				return Result;
			}
		}

		#endregion Properties

		#region Externals

		public void Free()
		{
            Elrevia.Delphi.TObjectHelper.Free( this ) ;
		}

		[return:
			Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef ClassType(
		)
		{
			return Elrevia.Delphi.TObjectHelper.ClassType( this );
		}

		[TMethodAttribute(Elrevia.Delphi.TMemberKind.FullSignature)]
		static public string ClassName(TDataSetDesigner.DataSetDesignerMetaclass Self
		)
		{
			return Elrevia.Delphi.TObjectHelper.ClassName( Self ) ;
		}

		[TMethodAttribute(Elrevia.Delphi.TMemberKind.FullSignature)]
		static public bool ClassNameIs(
			TDataSetDesigner.DataSetDesignerMetaclass Self, [System.Runtime.InteropServices.InAttribute]
 string Name
		)
		{
			return Elrevia.Delphi.TObjectHelper.ClassNameIs( Self, Name ) ;
		}

		[TMethodAttribute(Elrevia.Delphi.TMemberKind.FullSignature)]
		[return:
			Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
static public Elrevia.Delphi.ClassRef ClassParent(
			TDataSetDesigner.DataSetDesignerMetaclass Self
		)
		{
			return Elrevia.Delphi.TObjectHelper.ClassParent( Self ) ;
		}

		[TMethodAttribute(Elrevia.Delphi.TMemberKind.FullSignature)]
		static public System.Type ClassInfo(
			TDataSetDesigner.DataSetDesignerMetaclass Self
		)
		{
			return Elrevia.Delphi.TObjectHelper.ClassInfo( Self ) ;
		}

		[TMethodAttribute(Elrevia.Delphi.TMemberKind.FullSignature)]
		public  static bool InheritsFrom(
			TDataSetDesigner.DataSetDesignerMetaclass Self, Elrevia.Delphi.ClassRef AClass
		)
		{
			return Elrevia.Delphi.TObjectHelper.InheritsFrom( Self ,
				AClass ) ;
		}

		[TMethodAttribute(Elrevia.Delphi.TMemberKind.FullSignature)]
		static public System.Reflection.MemberInfo MethodAddress(
			TDataSetDesigner.DataSetDesignerMetaclass Self, [System.Runtime.InteropServices.InAttribute]
 string AName
		)
		{
			return Elrevia.Delphi.TObjectHelper.MethodAddress( Self, AName ) ;
		}

		[TMethodAttribute(Elrevia.Delphi.TMemberKind.FullSignature)]
		static public string MethodName(
			TDataSetDesigner.DataSetDesignerMetaclass Self, System.Reflection.MemberInfo ACode
		)
		{
			return Elrevia.Delphi.TObjectHelper.MethodName( Self, ACode ) ;
		}

		public object FieldAddress(
			[System.Runtime.InteropServices.InAttribute]
 string AName
		)
		{
			return Elrevia.Delphi.TObjectHelper.FieldAddress( this, AName ) ;
		}
		
		public void Dispatch(ref object Message
		)
		{
			Elrevia.Delphi.TObjectHelper.Dispatch( this, ref
				Message ) ;
		}

		#endregion Externals

		[CLSCompliant(false), ComVisible(false)]
		public class DataSetDesignerMetaclass : Elrevia.Delphi.ClassRef
		{
			public static DataSetDesignerMetaclass Instance;
			
			public DataSetDesignerMetaclass(
			): base(
			)
			{
				// Binds this class reference to the TDataSetDesigner type.
				FInstanceTypeHandle = typeof( Elrevia.Vcl.TDataSetDesigner ).TypeHandle;
			}
			
			static DataSetDesignerMetaclass() 
			{
				// The shared Instance is created first, and then TDataSetDesigner's own static
				// constructor is forced to run.
				Instance = new Elrevia.Vcl.TDataSetDesigner.DataSetDesignerMetaclass(  ) ;
				RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TDataSetDesigner).TypeHandle);
			}
			
			/// <summary>
			/// Builds a designer for the given data set, which also registers it on that data set
			/// through the constructor.
			/// </summary>
			public virtual object CreateInstance( Elrevia.Vcl.TDataSet DataSet )
			{
				object Result = new Elrevia.Vcl.TDataSetDesigner( DataSet ) ;
				return Result;
			}
		}
	}
}
