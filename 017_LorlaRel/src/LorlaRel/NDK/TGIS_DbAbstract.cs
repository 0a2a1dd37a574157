using cs = Elrevia.Delphi.cs;
namespace LorlaRel.NDK {

	#region TGIS_DbAbstract

	/// <summary>
	/// Abstract database driver class.
	/// </summary>
	[global::Elrevia.Delphi.TUnitName( "LorlaRel.NDK.GisDb" )]
	public abstract class TGIS_DbAbstract : global::System.IDisposable {

			#region TGIS_DbAbstract.zk

		[global::System.Runtime.InteropServices.StructLayout(global::System.Runtime.InteropServices.LayoutKind.Auto)]
		protected internal struct zk {
			public int Value ;
			public bool UpdateTransact ;
			public bool Requery ;
			public bool RestructTransact ;
			public bool ServerCursor ;
			static zk(
			) {
				global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( global::LorlaRel.NDK.Units.GisDb ).TypeHandle );	
			}
		} // TGIS_DbAbstract.zk
		#endregion

		#region protected internal methods

		protected internal bool FisPostgreSQL ;
		protected internal bool FisOracle ;
		protected internal bool FisMySql ;
		protected internal bool FisMSSQL ;
		protected internal bool FisMSJET ;
		protected internal bool FisDB2 ;
		protected internal bool FisInterbase ;
		protected internal int FiCodePage ;
		protected internal int FiOutCodePage ;
		protected internal int FiJoinCodePage ;
		protected internal zk options ;
		protected internal global::Elrevia.Vcl.TGetStrProc FOnSQLExecute ;
		protected internal bool Disposed_ ;

		public abstract void sqlConnect(
			[global::System.Runtime.InteropServices.In] global::Elrevia.Vcl.TStrings _sqlParameters
		);

		public abstract void sqlDisconnect(
		);

		public abstract void sqlTransactUpdateStart(
		);

		public abstract void sqlTransactUpdateCommit(
		);

		public abstract void sqlTransactRestructStart(
		);

		public abstract void sqlTransactRestructCommit(
		);

		public abstract void sqlQueryClose(
		);

		public abstract void sqlTableClose(
			[global::System.Runtime.InteropServices.In] int _id
		);

		public abstract void sqlTablePost(
			[global::System.Runtime.InteropServices.In] int _id
		);

		public abstract void sqlQueryPost(
		);

		public abstract void sqlTableOpenRead(
			[global::System.Runtime.InteropServices.In] int _id, 
			[global::System.Runtime.InteropServices.In] string _query
		);

		public abstract void sqlTableOpenWrite(
			[global::System.Runtime.InteropServices.In] int _id, 
			[global::System.Runtime.InteropServices.In] string _query
		);

		public abstract void sqlTableAppend(
			[global::System.Runtime.InteropServices.In] int _id, 
			[global::System.Runtime.InteropServices.In] string _query
		);

		public abstract void sqlQueryAppend(
			[global::System.Runtime.InteropServices.In] string _query
		);

		public abstract void sqlQueryOpen(
			[global::System.Runtime.InteropServices.In] string _query
		);

		public abstract void sqlExec(
			[global::System.Runtime.InteropServices.In] string _command
		);

		public abstract void sqlQueryMoveFirst(
		);

		public abstract void sqlQueryMoveNext(
		);

		public abstract bool sqlQueryEof(
		);

		public abstract bool sqlTableEof(
			[global::System.Runtime.InteropServices.In] int _id
		);

		public abstract int sqlQueryGetFieldIndex(
			[global::System.Runtime.InteropServices.In] string _name
		);

		[return: global::Elrevia.Vcl.Variant]
		public abstract object sqlQueryGetField(
			[global::System.Runtime.InteropServices.In] string _name
		);

		[return: global::Elrevia.Vcl.Variant]
		public abstract object sqlQueryGetFieldById(
			[global::System.Runtime.InteropServices.In] int _id
		);

		[return: global::Elrevia.Vcl.Variant]
		public abstract object sqlTableGetField(
			[global::System.Runtime.InteropServices.In] int _id, 
			[global::System.Runtime.InteropServices.In] string _name
		);

		public abstract void sqlTableSetField(
			[global::System.Runtime.InteropServices.In] int _id, 
			[global::System.Runtime.InteropServices.In] string _name, 
			[global::System.Runtime.InteropServices.In] [global::Elrevia.Vcl.Variant] object _val, 
			[global::System.Runtime.InteropServices.In] int _defSize
		);

		public abstract void sqlQuerySetField(
			[global::System.Runtime.InteropServices.In] int _id, 
			[global::System.Runtime.InteropServices.In] string _name, 
			[global::System.Runtime.InteropServices.In] [global::Elrevia.Vcl.Variant] object _val, 
			[global::System.Runtime.InteropServices.In] int _defSize
		);

		[return: global::Elrevia.Vcl.Variant]
		public abstract object sqlGetBindedField(
			[global::System.Runtime.InteropServices.In] int _field, 
			[global::System.Runtime.InteropServices.In] bool _rebindFields
		);

		public abstract void sqlQueryStructure(
			[global::System.Runtime.InteropServices.In] string _uidname, 
			[global::System.Runtime.InteropServices.In] TGIS_OnLayerAddField _OnAddField
		);

		public abstract int sqlQueryNameGEOUID(
			[global::System.Runtime.InteropServices.In] string _field, 
			[global::System.Runtime.InteropServices.In] string _fieldEx
		);

		[return: global::Elrevia.Vcl.Variant]
		public abstract object sqlQueryGetGEOUID(
			[global::System.Runtime.InteropServices.In] string _field
		);

		[return: global::Elrevia.Vcl.Variant]
		public abstract object sqlQueryGetSHAPETYPE(
			[global::System.Runtime.InteropServices.In] string _field
		);

		[return: global::Elrevia.Vcl.Variant]
		public abstract object sqlQueryGetXMIN(
			[global::System.Runtime.InteropServices.In] string _field
		);

		[return: global::Elrevia.Vcl.Variant]
		public abstract object sqlQueryGetYMIN(
			[global::System.Runtime.InteropServices.In] string _field
		);

		[return: global::Elrevia.Vcl.OleVariant]
		public abstract object sqlQueryGetGeomVAR(
			[global::System.Runtime.InteropServices.In] string _field, 
			[global::System.Runtime.InteropServices.In] string _fieldEx, 
			[global::System.Runtime.InteropServices.In] bool _forceValue = false
		);

		public abstract TGIS_Bytes sqlQueryGetGeomPtr(
			[global::System.Runtime.InteropServices.In] string _field, 
			[global::System.Runtime.InteropServices.In] string _fieldEx
		);

		public abstract void sqlTableSetGeometry(
			[global::System.Runtime.InteropServices.In] int _id, 
			[global::System.Runtime.InteropServices.In] string _name, 
			[global::System.Runtime.InteropServices.In] [global::Elrevia.Vcl.OleVariant] object _data, 
			[global::System.Runtime.InteropServices.In] global::Elrevia.Vcl.TMemoryStream _blob = null
		);

		public abstract void sqlQuerySetGeometry(
			[global::System.Runtime.InteropServices.In] string _name, 
			[global::System.Runtime.InteropServices.In] [global::Elrevia.Vcl.OleVariant] object _data
		);

		public abstract void sqlQueryUnPrepareGetGeom(
		);

		public abstract int sqlBindField(
			[global::System.Runtime.InteropServices.In] string _field
		);

		public abstract void sqlBuild(
			[global::System.Runtime.InteropServices.In] string _path, 
			[global::System.Runtime.InteropServices.In] TGIS_Extent _extent, 
			[global::System.Runtime.InteropServices.In] TGIS_ShapeType _type, 
			[global::System.Runtime.InteropServices.In] string _storage, 
			[global::System.Runtime.InteropServices.In] string _layerName
		);

		public abstract void sqlUpdateStart(
			[global::System.Runtime.InteropServices.In] string _table, 
			[global::System.Runtime.InteropServices.In] string _tableEx
		);

		public TGIS_DbAbstract(
		)
		{
		}

		static TGIS_DbAbstract(
		) {
			global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( global::LorlaRel.NDK.Units.GisDb ).TypeHandle );
		}

		/// <summary>
		/// Set SQL dialect on recognize phase.
		/// </summary>
		/// <param name="_dialect">
		/// One of available dialects.
		/// </param>
		protected internal void setCurrentSQLDialect(
			[global::System.Runtime.InteropServices.In] string _dialect
		)
		{
  FisOracle = global::Elrevia.Delphi.Units.System.@bdb(  _dialect,  cs.akt("TwBSAEEAQwBMAEUA")  ) == 0 ;
  FisMySql = global::Elrevia.Delphi.Units.System.@bdb(  _dialect,  cs.akt("TQBZAFMAUQBMAA==")  ) == 0 ;
  FisPostgreSQL = global::Elrevia.Delphi.Units.System.@bdb(  _dialect,  cs.akt("UABPAFMAVABHAFIARQBTAFEATAA=")  ) == 0 ;
  FisMSSQL = global::Elrevia.Delphi.Units.System.@bdb(  _dialect,  cs.akt("TQBTAFMAUQBMAA==")  ) == 0 ;
  FisMSJET = global::Elrevia.Delphi.Units.System.@bdb(  _dialect,  cs.akt("TQBTAEoARQBUAA==")  ) == 0 ;
  FisDB2 = global::Elrevia.Delphi.Units.System.@bdb(  _dialect,  cs.akt("RABCADIA")  ) == 0 ;
  FisInterbase = global::Elrevia.Delphi.Units.System.@bdb(  _dialect,  cs.akt("SQBOAFQARQBSAEIAQQBTAEUA")  ) == 0 ;
		} // setCurrentSQLDialect

		/// <summary>
		/// Set database and query options.
		/// </summary>
		/// <param name="_option">
		/// options as integer
		/// </param>
		protected internal void setEngineOptions(
			[global::System.Runtime.InteropServices.In] int _option
		)
		{
  options .Value = _option ;
  options .UpdateTransact = ( options .Value & 1 )!= 0 ;
  options .Requery = ( options .Value & 2 )!= 0 ;
  options .RestructTransact = ( options .Value & 4 )!= 0 ;
  options .ServerCursor = ( options .Value & 8 )!= 0 ;
		} // setEngineOptions

		/// <summary>
		/// Make initialization phase. Called for opened provider.
		/// </summary>
		/// <param name="_sqlParameters">
		/// List of specific parameters.
		/// </param>
		/// <param name="_sqlDialectList">
		/// List of avaliable SQL dialects.
		/// </param>
		public virtual void sqlInitialize(
			[global::System.Runtime.InteropServices.In] global::Elrevia.Vcl.TStrings _sqlParameters, 
			[global::System.Runtime.InteropServices.In] global::Elrevia.Vcl.TStrings _sqlDialectList
		)
		{
			int l_int ;
			string s1 ;
			string s2 ;
			string s3 ;
			
			s1 = _sqlDialectList.@get_Values(  cs.akt("RQBOAEcASQBOAEUATwBQAFQASQBPAE4AUwA=")  );
			s2 = _sqlParameters.@get_Values(  cs.akt("RQBOAEcASQBOAEUATwBQAFQASQBPAE4AUwA=")  );
			s3 = _sqlDialectList.@get_Values(  cs.akt("RQBOAEcASQBOAEUA")  );
			l_int = global::LorlaRel.NDK.Units.@GisParams. ParamInteger
			   (
			       s1      ,
			       0
			   );
			EngineOptions = global::LorlaRel.NDK.Units.@GisParams. ParamInteger
			   (
			       s2      ,
			       l_int
			   );
			if (
			    global::Elrevia.Delphi.Units.System.@bdb(  s3  ,  null  ) != 0
			   ) { 
				CurrentSQLDialect = s3.ToUpper() ;
			} else {
				CurrentSQLDialect = "" ;
			}
		} // sqlInitialize

		/// <summary>
		/// Class destructor.
		/// </summary>
		public virtual void Dispose(
		)
		{
			if (
			    ! Disposed_
			   ) { 
				Disposed_ = true ;
			}
		} // Dispose

		/// <summary>
		/// Preliminary test function for recognizing the layer type.
		/// It tests only the path structure.
		/// </summary>
		/// <param name="_path">
		/// path to be checked
		/// </param>
		/// <param name="_storage">
		/// storage parameter for initialized layer
		/// </param>
		/// <param name="_sqlType">
		/// type of database driver
		/// </param>
		/// <returns>
		/// True if given path is OK, otherwise it returns False
		/// </returns>
		public virtual bool PreRecognize(
			[global::System.Runtime.InteropServices.In] string _path, 
			[global::System.Runtime.InteropServices.In] string _storage, 
			[global::System.Runtime.InteropServices.In] int _sqlType
		)
		{
			bool Result ;
			StorageParams manual = default( StorageParams ) ;
			int l_dbtype ;
			string t_dialect = default( string ) ;
			
			l_dbtype = global::LorlaRel.NDK.Units.@GisDefs. GetSQLParamFromPath
			   (
			       _path      ,
			       cs.akt("")      ,
			       ref manual.@fda
			   );
			if ( global::Elrevia.Delphi.Units.System.@bdb(  manual.@fda,  "" ) == 0 )
			  {
				global::LorlaRel.NDK.Units.@GisDefs. GetSQLParamFromPath
				   (
				       _path      ,
				       cs.akt("RABJAEEATABFAEMAVABfFABZAFAARQA=")      ,
				       ref t_dialect
				   );
			 if ( global::Elrevia.Delphi.Units.System.@bdb(  t_dialect,  cs.akt("MQA=")  ) == 0 )
			 {
			    manual.@fda = cs.akt("TwBwAGUAbgBHAGkAcwBCAGwAbwBiAA==")  ;
			 }
			     else if ( global::Elrevia.Delphi.Units.System.@bdb(  t_dialect,  cs.akt("MgA=")  ) == 0
			   )
			 {
			    manual.@fda = cs.akt("")  ;
			 }
			     else if ( global::Elrevia.Delphi.Units.System.@bdb(  t_dialect,  cs.akt("MwA=")  ) == 0
			   )
			 {
			    manual.@fda = cs.akt("")  ;
			 }
			     else
			 {
			    manual.@fda = cs.akt("TgBhAHQAaQB2AGUA")  ;
			 }
			}
			Result = ( l_dbtype == _sqlType ) && isStorageMatching
			   (
			       ref manual      ,
			       _storage
			   ) ? true : false ;
			return Result ;
		} // PreRecognize

		/// <summary>
		/// Get a list of database parameters.
		/// </summary>
		/// <param name="_idx">
		/// query/table id
		/// (handle index).
		/// </param>
		/// <returns>
		/// list of parameters
		/// </returns>
		public abstract global::Elrevia.Vcl.TStringList sqlGetParams(
			[global::System.Runtime.InteropServices.In] int _idx
		);

		/// <summary>
		/// Returns True if geometry field is saved as a text field.
		/// </summary>
		/// <returns>
		/// True or False.
		/// </returns>
		public abstract bool sqlQueryGeometryIsText(
		);
			#region Delphi metadata properties

		[global::System.Runtime.CompilerServices.MethodImpl( global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized )]
		public global::Elrevia.Vcl.TGetStrProc get_OnSQLExecute(
		) {
			return FOnSQLExecute ;
		} // get_OnSQLExecute

		[global::System.Runtime.CompilerServices.MethodImpl( global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized )]
		public void set_OnSQLExecute(
			global::Elrevia.Vcl.TGetStrProc Value
		) {
			FOnSQLExecute = Value ;
		} // set_OnSQLExecute

		/// <summary>
		/// Event for SQL execution.
		/// </summary>
		[global::System.ComponentModel.Browsable(false)]
		public event global::Elrevia.Vcl.TGetStrProc OnSQLExecute 
		{
			[global::System.Runtime.CompilerServices.MethodImpl( global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized )]
			add {
			set_OnSQLExecute(  value);
			}
			[global::System.Runtime.CompilerServices.MethodImpl( global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized )]
			remove {
			set_OnSQLExecute(  null);
			}
		}

		/// <summary>
		/// Sets current SQL dialect.
		/// </summary>
		[global::System.ComponentModel.Browsable(false)]
		public string CurrentSQLDialect {
			[param: global::System.Runtime.InteropServices.In]
			set {
				setCurrentSQLDialect( value );
			}
		}

		/// <summary>
		/// Sets database and query options.
		/// </summary>
		[global::System.ComponentModel.Browsable(false)]
		public int EngineOptions {
			[param: global::System.Runtime.InteropServices.In]
			set {
				setEngineOptions( value );
			}
		}
		
		/// <summary>
		/// Determins if the layer PostgreSQL database tyep is recognized.
		/// </summary>
		[global::System.ComponentModel.Browsable(false)]
		public bool IsPostgreSQL
		{
			get {
				return FisPostgreSQL;
			}
		}

		/// <summary>
		/// Determins if the layer Oracle database tyep is recognized.
		/// </summary>
		[global::System.ComponentModel.Browsable(false)]
		public bool IsOracle
		{
			get {
				return FisOracle;
			}
		}

		/// <summary>
		/// Determins if the layer MySQL database tyep is recognized.
		/// </summary>
		[global::System.ComponentModel.Browsable(false)]
		public bool IsMySql
		{
			get {
				return FisMySql;
			}
		}

		/// <summary>
		/// Determins if the layer MSSQL database tyep is recognized.
		/// </summary>
		[global::System.ComponentModel.Browsable(false)]
		public bool IsMSSQL
		{
			get {
				return FisMSSQL;
			}
		}

		/// <summary>
		/// Determins if the layer MSJET database tyep is recognized.
		/// </summary>
		[global::System.ComponentModel.Browsable(false)]
		public bool IsMSJET
		{
			get {
				return FisMSJET;
			}
		}

		/// <summary>
		/// Determins if the layer DB2 database tyep is recognized.
		/// </summary>
		[global::System.ComponentModel.Browsable(false)]
		public bool IsDB2
		{
			get {
				return FisDB2;
			}
		}

		/// <summary>
		/// Determins if the layer Interbase database tyep is recognized.
		/// </summary>
		[global::System.ComponentModel.Browsable(false)]
		public bool IsInterbase
		{
			get {
				return FisInterbase;
			}
		}

		/// <summary>
		/// Layer specific database code page.
		/// </summary>
		[global::System.ComponentModel.Browsable(false)]
		public int iCodePage
		{
			get {
				return FiCodePage;
			}
			set {
				FiCodePage = value;
			}
		}

		/// <summary>
		/// Layer specific database code page.
		/// </summary>
		[global::System.ComponentModel.Browsable(false)]
		public int iOutCodePage
		{
			get {
				return FiOutCodePage;
			}
			set {
				FiOutCodePage = value;
			}
		}

		/// <summary>
		/// Layer specific database code page.
		/// </summary>
		[global::System.ComponentModel.Browsable(false)]
		public int iJoinCodePage
		{
			get {
				return FiJoinCodePage;
			}
			set {
				FiJoinCodePage = value;
			}
		}
			#endregion Delphi metadata properties
		#endregion protected internal methods

		#region public methods

		/// <summary>
		/// Frees the instance.
		/// </summary>
		public void Free(
		) {
			global::Elrevia.Delphi.TObjectHelper.Free( this );
		} // Free

		/// <summary>
		/// Class of the instance.
		/// </summary>
		[return: global::Elrevia.Delphi.TAliasType( typeof( global::Elrevia.Delphi.ClassRef ) )]
		public global::Elrevia.Delphi.ClassRef ClassType(
		) {
			return global::Elrevia.Delphi.TObjectHelper.ClassType( this );
		} // ClassType

		/// <summary>
		/// Name of the instance's class.
		/// </summary>
		/// <param name="Self">
		/// instance
		/// </param>
		[global::Elrevia.Delphi.TMethodAttribute( 4u )]
		public static string ClassName(
			zl Self
		) {
			return global::Elrevia.Delphi.TObjectHelper.ClassName( 
				Self
				);
		} // ClassName

		/// <summary>
		/// Name of the instance's class.
		/// </summary>
		/// <param name="Self">
		/// instance
		/// </param>
		/// <param name="Name">
		/// name of the class
		/// </param>
		[global::Elrevia.Delphi.TMethodAttribute( 4u )]
		public static bool ClassNameIs(
			zl Self, 
			[global::System.Runtime.InteropServices.In] string Name
		) {
			return global::Elrevia.Delphi.TObjectHelper.ClassNameIs( 
				Self, 
				Name
				);
		} // ClassNameIs

		/// <summary>
		/// Class parent of the instance's class.
		/// </summary>
		/// <param name="Self">
		/// instance
		/// </param>
		[global::Elrevia.Delphi.TMethodAttribute( 4u )]
		[return: global::Elrevia.Delphi.TAliasType( typeof( global::Elrevia.Delphi.ClassRef ) )]
		public static global::Elrevia.Delphi.ClassRef ClassParent(
			zl Self
		) {
			return global::Elrevia.Delphi.TObjectHelper.ClassParent( 
				Self
				);
		} // ClassParent

		/// <summary>
		/// Class info (RTTI) of the instance's class.
		/// </summary>
		/// <param name="Self">
		/// instance
		/// </param>
		[global::Elrevia.Delphi.TMethodAttribute( 4u )]
		public static global::System.Type ClassInfo(
			zl Self
		) {
			return global::Elrevia.Delphi.TObjectHelper.ClassInfo( 
				Self
				);
		} // ClassInfo

		/// <summary>
		/// Indicates if the given class is a subclass of current class.
		/// </summary>
		/// <param name="Self">
		/// instance
		/// </param>
		/// <param name="AClass">
		/// class to be checked
		/// </param>
		[global::Elrevia.Delphi.TMethodAttribute( 4u )]
		public static bool InheritsFrom(
			zl Self, 
			global::Elrevia.Delphi.ClassRef AClass
		) {
			return global::Elrevia.Delphi.TObjectHelper.InheritsFrom( 
				Self, 
				AClass
				);
		} // InheritsFrom

		/// <summary>
		/// Method address of the given name.
		/// </summary>
		/// <param name="Self">
		/// instance
		/// </param>
		/// <param name="AName">
		/// name of a method
		/// </param>
		[global::Elrevia.Delphi.TMethodAttribute( 4u )]
		public static global::System.Reflection.MemberInfo MethodAddress(
			zl Self, 
			[global::System.Runtime.InteropServices.In] string AName
		) {
			return global::Elrevia.Delphi.TObjectHelper.MethodAddress( 
				Self, 
				AName
				);
		} // MethodAddress

		/// <summary>
		/// Method name of the given address.
		/// </summary>
		/// <param name="Self">
		/// instance
		/// </param>
		/// <param name="ACode">
		/// address of a method
		/// </param>
		[global::Elrevia.Delphi.TMethodAttribute( 4u )]
		public static string MethodName(
			zl Self, 
			global::System.Reflection.MemberInfo ACode
		) {
			return global::Elrevia.Delphi.TObjectHelper.MethodName( 
				Self, 
				ACode
				);
		} // MethodName

		/// <summary>
		/// Address of a public or published field of the given name.
		/// </summary>
		/// <param name="AName">
		/// name of a field
		/// </param>
		public object FieldAddress(
			[global::System.Runtime.InteropServices.In] string AName
		) {
			return global::Elrevia.Delphi.TObjectHelper.FieldAddress( this, AName );
		} // FieldAddress

		/// <summary>
		/// Dispatch of the messages.
		/// </summary>
		/// <param name="Message">
		/// message record
		/// </param>
		public void Dispatch(
			ref object Message
		) {
			global::Elrevia.Delphi.TObjectHelper.Dispatch( this, ref Message );
		} // Dispatch
		#endregion public methods

		#region private static
		private static bool isStorageMatching(
			[global::System.Runtime.InteropServices.In] ref StorageParams _params ,
			[global::System.Runtime.InteropServices.In] string _storage
		)
		{
			bool result = global::Elrevia.Vcl.Units.SysUtils.@CompareText(
				          _params.fda      ,
				          _storage
				           ) == 0 ;
			return result ;
		} // isStorageMatching
		#endregion private static

		#region 

		[global::System.Runtime.InteropServices.ComVisible(false)]
		[global::System.CLSCompliant(false)]
		public class zl : global::Elrevia.Delphi.ClassRef {
			public zl(
			)
			{
				FInstanceTypeHandle = typeof( TGIS_DbAbstract ).TypeHandle ;	
			}
			static zl(
			) {
				dqw = new global::LorlaRel.NDK.TGIS_DbAbstract.zl() ;
				global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( TGIS_DbAbstract ).TypeHandle );	
			}

			public virtual object akz(
			) {
				object Result = null ;
				return Result ;
			}
			public static TGIS_DbAbstract.zl dqw ;
		}
		#endregion
	} // TGIS_DbAbstract

	#endregion
} // LorlaRel.NDK
