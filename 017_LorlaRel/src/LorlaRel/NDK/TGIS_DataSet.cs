using System.Data;
using System.ComponentModel;

namespace LorlaRel.NDK
{
	/// <summary>
	///   <para>
	///     DataSet Class.
	///   </para>
	/// </summary>
	[global::System.ComponentModel.ToolboxItemAttribute(true)]
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisDataSet")]
	public class TGIS_DataSet : DataSet , System.IDisposable
	{
		static TGIS_DataSet()
		{
			// Forces the unit's class constructor to run before this type is used.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisDataSet).TypeHandle);
		}

		#pragma warning disable 1591

		[System.CLSCompliantAttribute(false), System.Runtime.InteropServices.ComVisibleAttribute(false)]

		#pragma warning restore 1591

		public class DataSetFactory : Elrevia.Delphi.ClassRef
		{
			public DataSetFactory()
			{
				FInstanceTypeHandle = typeof(TGIS_DataSet).TypeHandle;
			}

			static DataSetFactory()
			{
				Instance = new TGIS_DataSet.DataSetFactory();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( TGIS_DataSet ).TypeHandle);
			}


			public virtual object CreateInstance()
			{
				object Result = new TGIS_DataSet();
				return Result;
			}


			#pragma warning disable 1591

			public static TGIS_DataSet.DataSetFactory Instance;

			#pragma warning restore 1591

		}


		/// <summary>
		///   <para>
		///     Create a new instance of a TGIS_DataSet.
		///   </para>
		/// </summary>
		public TGIS_DataSet()
		{
			// Exactly one table is added here. Every member below reaches it as Tables[0], so it
			// must stay the first table.
			System.Data.DataTable tmpl = new LorlaRel.NDK.TGIS_DataTable();
			Tables.Add( tmpl );

			// Starts false; only ResetData sets it.
			dataCleared = false;
		}
		
		/// <summary>
		///   <para>
		///     Current row in the DataTable.
		///   </para>
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public int CurrentRow
		{
			// Write-only; the value goes straight to the table's CurrentRow.
			set
			{
				SetCurrentRow( value );
			}
		}

		/// <summary>
		///   <para>
		///     Active Shape in the DataTable.
		///   </para>
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public LorlaRel.NDK.TGIS_Shape ActiveShape
		{
			get
			{
				return  GetActiveShape();
			}
		}

		#region Private

		internal  bool dataCleared;

		internal  void ResetData()
		{
			// The flag is set before clearing, so neither dispose path runs the reset a second
			// time.
			dataCleared = true;
			Clear();
			Tables.Clear();
		}

		internal  void SetCurrentRow
			(
				 System.Int32 b
			)
		{
			(Tables[ 0 ] as TGIS_DataTable).CurrentRow = b;
		}

		internal  LorlaRel.NDK.TGIS_Shape GetActiveShape()
		{
			// The active shape comes from the table each time; this set keeps no copy.
			LorlaRel.NDK.TGIS_Shape        Result = (Tables[ 0 ] as TGIS_DataTable).ActiveShape;
			return Result;
		}

		#endregion Private

		#region IDisposable Implementation

#pragma warning disable 1591

		protected internal bool Disposed_ ;
		
		public virtual void Dispose()
		{
			// Once Disposed_ is set, repeated calls do nothing.
			if( !Disposed_ )
			{
				if( !dataCleared )
				   ResetData();
				// base.Dispose() also passes through Dispose(bool) below. dataCleared is already
				// true by then, so the reset is not repeated.
				base.Dispose();
				Disposed_ = true;    
			}
		}
		
		protected override void Dispose( System.Boolean _disposing )
		{
			// The flag keeps ResetData to a single run, whichever dispose path comes first.
			if( !dataCleared )
				ResetData();
			base.Dispose( _disposing );
		}
#pragma warning restore 1591

		#endregion // IDisposable Members

		/// <summary>
		///   <para>
		///     Open DataTable by LorlaRel.NDK.TGIS_LayerVector.Open.
		///   </para>
		/// </summary>
		/// <param name="_layer">
		///   vector layer to be opened
		/// </param>
		/// <param name="_extent">
		///   extent (if null then full extent), clipping will be
		///   performed automatically
		/// </param>
		public virtual void Open
		          (
		             TGIS_LayerVector      _layer,
		             TGIS_Extent           _extent
		          )
		{
			(Tables[ 0 ] as TGIS_DataTable).Open( _layer, _extent );
		}


		/// <summary>
		///   <para>
		///     Open DataTable by LorlaRel.NDK.TGIS_LayerVector.Search.
		///   </para>
		/// </summary>
		/// <param name="_layer">
		///   vector layer to be opened
		/// </param>
		/// <param name="_extent">
		///   extent (if null then full extent), clipping will be performed
		///   automatically
		/// </param>
		/// <param name="_query">
		///   SQL where statement
		/// </param>
		/// <param name="_shape">
		///   shape which will be used to perform search of the shapes
		/// </param>
		/// <param name="_de9im">
		///   string containing DE-9IM code for relation test
		/// </param>
		/// <param name="_skipDeleted">
		///   if True, then skip deleted shapes
		/// </param>
		/// <param name="_maxRecords">
		///   max number of records to be opened
		/// </param>
		public virtual void Open
				  (
					TGIS_LayerVector      _layer,
					TGIS_Extent           _extent,
					System.String         _query,
					TGIS_Shape            _shape,
					System.String         _de9im,
					System.Boolean        _skipDeleted,
					System.Int32          _maxRecords
				  )
		{
			(Tables[ 0 ] as TGIS_DataTable).Open( _layer, _extent, _query, _shape, _de9im, _skipDeleted, _maxRecords );
		}
		

		/// <summary>
		///   <para>
		///     Close DataTable by LorlaRel.NDK.TGIS_LayerVector.Close.
		///   </para>
		/// </summary>
		public void Close()
		{
			(Tables[ 0 ] as TGIS_DataTable).Close();
		}
	}
}
