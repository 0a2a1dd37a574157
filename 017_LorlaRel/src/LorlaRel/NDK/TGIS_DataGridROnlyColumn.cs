using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace LorlaRel.NDK
{
	/// <summary>
	///   <para>
	///     Column of the DataGrid for TGIS_ControlAttributes - readonly.
	///   </para>
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisControlVarious")]
	[global::System.ComponentModel.ToolboxItemAttribute(false)]
	public class TGIS_DataGridROnlyColumn : System.Windows.Forms.DataGridColumnStyle
	{
		static TGIS_DataGridROnlyColumn()
		{
			// Forces the unit's class constructor to run before this type is used, so its static
			// setup is in place.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisControlVarious).TypeHandle);
		}

		#pragma warning disable 1591

		[System.CLSCompliantAttribute(false), System.Runtime.InteropServices.ComVisibleAttribute(false)]

		#pragma warning restore 1591

		public class ReadOnlyColumnFactory : Elrevia.Delphi.ClassRef
		{
			public ReadOnlyColumnFactory()
			{
				FInstanceTypeHandle = typeof(TGIS_DataGridROnlyColumn).TypeHandle;
			}

			static ReadOnlyColumnFactory()
			{
				// Instance is assigned before the column's class constructor is triggered.
				Instance = new TGIS_DataGridROnlyColumn.ReadOnlyColumnFactory();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( TGIS_DataGridROnlyColumn ).TypeHandle);
			}


			/// <summary>
			/// Each call returns a new column; nothing is cached.
			/// </summary>
			public virtual object CreateInstance()
			{
				object Result = new TGIS_DataGridROnlyColumn();
				return Result;
			}


			#pragma warning disable 1591

			public static TGIS_DataGridROnlyColumn.ReadOnlyColumnFactory Instance;

			#pragma warning restore 1591

		}


		/// <summary>
		///   <para>
		///     Column of the DataGrid for TGIS_ControlAttributes - readonly.
		///   </para>
		/// </summary>
		public TGIS_DataGridROnlyColumn () : base ()
		{
			// Header and mapping name share one value, which differs from the value column's, so
			// each style binds to its own data column.
			HeaderText  = TextHelpers.DecodeBase64Unicode("VQBJAEQA");
			MappingName = TextHelpers.DecodeBase64Unicode("VQBJAEQA");
			// Width 60 is the same width that GetPreferredSize returns.
			Width       = 60;
			// ReadOnly together with the empty Edit overrides means no edit box is ever created
			// for this column.
			ReadOnly    = true;
		}

		/// <summary>
		///   <para>
		///      Abort any pending changes.
		///   </para>
		/// </summary>
		/// <param name="_row">
		///   Row number to check.
		/// </param>
		protected override void Abort( int _row  )
		{
		}

		/// <summary>
		///   <para>
		///     Commit any pending changes to the DataSource.
		///   </para>
		/// </summary>
		/// <param name="_dataSource">
		///   Data to be changed.
		/// </param>
		/// <param name="_row">
		///   Row number to start from.
		/// </param>
		/// <returns>
		///   Commit successful.
		/// </returns>
		protected override bool Commit(
			System.Windows.Forms.CurrencyManager _dataSource,
			int _row
		)
		{
			// Nothing is ever edited here, so there is nothing to write back and the commit always
			// succeeds.
			return true;
		}

		/// <summary>
		///   <para>
		///     Ignored; the column cannot be edited.
		///   </para>
		/// </summary>
		/// <param name="_dataSource">
		///   Data to be changed.
		/// </param>
		/// <param name="_row">
		///   Row number to start from.
		/// </param>
		/// <param name="_bounds">
		///   Rectangle which cell belongs to.
		/// </param>
		/// <param name="_readOnly">
		///   Is ReadOnly or not.
		/// </param>
		/// <param name="_text">
		///   Text in the cell.
		/// </param>
		/// <param name="_isVisible">
		///   Is visible or not.
		/// </param>
		protected override void Edit(
			System.Windows.Forms.CurrencyManager _dataSource,
			int _row,
			System.Drawing.Rectangle _bounds,
			bool _readOnly,
			string _text,
			bool _isVisible
		)
		{
		}

		/// <summary>
		///   <para>
		///     Ignored; the column cannot be edited.
		///   </para>
		/// </summary>
		/// <param name="_dataSource">
		///   Data to be changed.
		/// </param>
		/// <param name="_row">
		///   Row number to start from.
		/// </param>
		/// <param name="_bounds">
		///   Rectangle which cell belongs to.
		/// </param>
		/// <param name="_readOnly">
		///   Is ReadOnly or not.
		/// </param>
		/// <param name="_text">
		///   Text in the cell.
		/// </param>
		protected override void Edit(
			System.Windows.Forms.CurrencyManager _dataSource,
			int _row,
			System.Drawing.Rectangle _bounds,
			bool _readOnly,
			string _text
		)
		{
		}

		/// <summary>
		///   <para>
		///     Ignored; the column cannot be edited.
		///   </para>
		/// </summary>
		/// <param name="_dataSource">
		///   Data to be changed.
		/// </param>
		/// <param name="_row">
		///   Row number to start from.
		/// </param>
		/// <param name="_bounds">
		///   Rectangle which cell belongs to.
		/// </param>
		/// <param name="_readOnly">
		///   Is ReadOnly or not.
		/// </param>
		protected override void Edit(
			System.Windows.Forms.CurrencyManager _dataSource,
			int _row,
			System.Drawing.Rectangle _bounds,
			bool _readOnly
		)
		{
		}

		/// <summary>
		///   <para>
		///     Get Minimum grid row height.
		///   </para>
		/// </summary>
		/// <returns>
		///   Minumum height.
		/// </returns>
		protected override int GetMinimumHeight()
		{
			// Heights follow the grid's PreferredRowHeight, so this column lines up row by row
			// with the value column.
			return DataGridTableStyle.DataGrid.PreferredRowHeight;
		}

		protected override int GetPreferredHeight(System.Drawing.Graphics _g, object _value)
		{
			return DataGridTableStyle.DataGrid.PreferredRowHeight;
		}

		protected override System.Drawing.Size GetPreferredSize(System.Drawing.Graphics _g, object _value)
		{
			// 60 matches the Width set in the constructor.
			return new System.Drawing.Size(
				60,
				DataGridTableStyle.DataGrid.PreferredRowHeight
			);
		}

		/// <summary>
		///   <para>
		///     Paints the column with the specified
		///     Graphics, bounds, CurrencyManager, row number, background color,
		///     foreground color, and display settings.
		///   </para>
		/// </summary>
		/// <param name="_g">
		///   Graphics object used to paint.
		/// </param>
		/// <param name="_bounds">
		///   Bounds of the cell which contains the column.
		/// </param>
		/// <param name="_dataSource">
		///   Data binding.
		/// </param>
		/// <param name="_row">
		///   Grid row index.
		/// </param>
		/// <param name="_backBrush">
		///   Color of the cell.
		/// </param>
		/// <param name="_foreBrush">
		///   Color of text.
		/// </param>
		/// <param name="_alToRight">
		///   No meaning.
		/// </param>
		protected override void Paint(
			System.Drawing.Graphics _g,
			Rectangle _bounds,
			CurrencyManager _dataSource,
			int _row,
			Brush _backBrush,
			Brush _foreBrush,
			bool _alToRight
		)
		{
			TGIS_ControlAttributes tmpl;

			// The grid must sit inside a TGIS_ControlAttributes, which does the actual drawing for
			// both columns.
			tmpl = (DataGridTableStyle.DataGrid as TGIS_StringGrid).Parent as LorlaRel.NDK.TGIS_ControlAttributes;
			
			// Column 0 holds the identifier. The last argument is always false because this column
			// never shows an editor.
			tmpl.DrawCell(_g, _bounds, _dataSource, _row, 0, _backBrush,
				_foreBrush, _alToRight, false);
		}

		/// <summary>
		///   <para>
		///     Paints the column with the specified
		///     Graphics, bounds, CurrencyManager, row number, and a bool specifying
		///     whether to get the column headers.
		///   </para>
		/// </summary>
		/// <param name="_g">
		///   Graphics object used to paint.
		/// </param>
		/// <param name="_bounds">
		///   Bounds of the cell which contains the column.
		/// </param>
		/// <param name="_dataSource">
		///   Data binding.
		/// </param>
		/// <param name="_row">
		///   Grid row index.
		/// </param>
		/// <param name="_alToRight">
		///   No meaning.
		/// </param>
		protected override void Paint(
			System.Drawing.Graphics _g,
			Rectangle _bounds,
			CurrencyManager _dataSource,
			int _row,
			bool _alToRight
		)
		{
			// When the grid supplies no brushes, the cell is drawn with black text on white.
			Paint(
				_g,
				_bounds,
				_dataSource,
				_row,
				System.Drawing.Brushes.White,
				System.Drawing.Brushes.Black,
				_alToRight
			);
		}

		/// <summary>
		///   <para>
		///     Paints the column with the specified
		///     Graphics, bounds, CurrencyManager, and row number..
		///   </para>
		/// </summary>
		/// <param name="_g">
		///   Graphics object used to paint.
		/// </param>
		/// <param name="_bounds">
		///   Bounds of the cell which contains the column.
		/// </param>
		/// <param name="_dataSource">
		///   Data binding.
		/// </param>
		/// <param name="_row">
		///   Grid row index.
		/// </param>
		protected override void Paint(
			System.Drawing.Graphics _g,
			Rectangle _bounds,
			CurrencyManager _dataSource,
			int _row
		)
		{
			// Same default colours, with false passed for the alignment flag.
			Paint(
				_g,
				_bounds,
				_dataSource,
				_row,
				System.Drawing.Brushes.White,
				System.Drawing.Brushes.Black,
				false
			);
		}
	}
}
