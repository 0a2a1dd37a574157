using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace LorlaRel.NDK
{
	/// <summary>
	///   <para>
	///     Column of the DataGrid for TGIS_ControlAttributes - editable.
	///   </para>
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisControlVarious")]
	[global::System.ComponentModel.ToolboxItemAttribute(false)]
	public class TGIS_DataGridEditColumn : System.Windows.Forms.DataGridTextBoxColumn
	{
		static TGIS_DataGridEditColumn()
		{
			// Forces the unit's class constructor to run before this type is used, so its static
			// setup is in place.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisControlVarious).TypeHandle);
		}

		#pragma warning disable 1591

		[System.CLSCompliantAttribute(false), System.Runtime.InteropServices.ComVisibleAttribute(false)]

		#pragma warning restore 1591


		public class EditColumnFactory : Elrevia.Delphi.ClassRef
		{
			public EditColumnFactory()
			{
				FInstanceTypeHandle = typeof(TGIS_DataGridEditColumn).TypeHandle;
			}

			static EditColumnFactory()
			{
				// Instance is assigned before the column's class constructor is triggered.
				Instance = new TGIS_DataGridEditColumn.EditColumnFactory();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( TGIS_DataGridEditColumn ).TypeHandle);
			}


			/// <summary>
			/// Each call returns a new column; nothing is cached.
			/// </summary>
			public virtual object CreateInstance()
			{
				object Result = new TGIS_DataGridEditColumn();
				return Result;
			}


			#pragma warning disable 1591

			public static TGIS_DataGridEditColumn.EditColumnFactory Instance;

			#pragma warning restore 1591

		}


		/// <summary>
		///   <para>
		///     Column of the DataGrid for TGIS_ControlAttributes - editable.
		///   </para>
		/// </summary>
		public TGIS_DataGridEditColumn () 
			: base ()
		{

			// Header and mapping name share one value. The mapping name must match a column of the
			// bound table for this style to apply to it.
			HeaderText  = TextHelpers.DecodeBase64Unicode("VQBJAEQAXwB2AGEAbAB1AGUA");
			MappingName = TextHelpers.DecodeBase64Unicode("VQBJAEQAXwB2AGEAbAB1AGUA");
			ReadOnly    = false;

			editEnabled = true;
			// -1 matches no row, so the first Edit call on any row only marks it as the edit
			// candidate.
			editRow = -1;
			editorShown = false;
		}

		/// <summary>
		///   <para>
		///     Can be the value of the column edited. 
		///   </para>
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public bool CanEdit
		{
			get
			{
				return editEnabled;
			}

			set
			{
				 // Turning editing off does not close an open editor at once; the next Edit call
				 // hides it.
				 editEnabled = value;
			}
		}

		/// <summary>
		///   <para>
		///     Abort any pending changes.
		///   </para>
		/// </summary>
		/// <param name="_row">
		///   Row number to check.
		/// </param>
		protected override void Abort(int _row)
		{
			base.Abort(_row);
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
		protected override bool Commit(System.Windows.Forms.CurrencyManager _dataSource, int _row)
		{
			// Values are written back only for the row whose editor is actually open. Commits for
			// other rows, or while editing is off, change nothing.
			if (
				(editEnabled) &&
				(editorShown) &&
				(_row == editRow)
			   )
			{
				// The base commit runs first, so the data source already holds the edited text
				// when SetEditText is called for column 1 of this row.
				base.Commit(_dataSource, _row);
				(((this.DataGridTableStyle.DataGrid as TGIS_StringGrid).Parent) as TGIS_ControlAttributes).SetEditText(
					_dataSource,
					1,
					_row
				);
			}

			// Reports success in every case, including when nothing was written.
			return true ;
		}

		/// <summary>
		///   <para>
		///     Edit the value of the specified cell in the column.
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
			if (editEnabled)
			{
				// An editor opens only on the second Edit call for the same row. The first call on
				// a row just records it in editRow, so a row must be selected and then clicked
				// again before editing starts.
				if (editRow == _row)
				{
					editorShown = true;
					base.Edit(_dataSource, _row, _bounds, _readOnly, _text, _isVisible);
				}
				else
				{
					// A different row only becomes the new candidate. editorShown is cleared so
					// Commit and Paint treat that row as not being edited until the next click on
					// it.
					editorShown = false;
					editRow = _row;
				}
			}
			else
			{
				// With editing switched off through CanEdit, any open editor is hidden instead of
				// a new one being shown.
				HideEditor();
			}
		}

		/// <summary>
		///   <para>
		///     Edit the value of the specified cell in the column.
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
			// Overloads without a visibility flag treat the cell as visible.
			Edit(
				_dataSource,
				_row,
				_bounds,
				_readOnly,
				_text,
				true
			);
		}

		/// <summary>
		///   <para>
		///     Edit the value of the specified cell in the column.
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
			// Forwards an empty text with the cell treated as visible.
			Edit(
				_dataSource,
				_row,
				_bounds,
				_readOnly,
				"",
				true
			);
		}

		/// <summary>
		///   <para>
		///     Get Minimum grid row height.
		///   </para>
		/// </summary>
		/// <returns>
		///   Minumum height.
		/// </returns>
		protected override int GetMinimumHeight ()
		{
			// All heights follow the grid's PreferredRowHeight, so every row keeps the same height
			// whatever the cell content.
			return DataGridTableStyle.DataGrid.PreferredRowHeight;
		}

		protected override int GetPreferredHeight(System.Drawing.Graphics _g, object _value)
		{
			return DataGridTableStyle.DataGrid.PreferredRowHeight;
		}

		protected override System.Drawing.Size GetPreferredSize(System.Drawing.Graphics _g, object _value)
		{
			// Width 60 matches the width used by the read-only identifier column.
			return new System.Drawing.Size(
				60,
				DataGridTableStyle.DataGrid.PreferredRowHeight
			);
		}

		/// <summary>
		///   <para>
		///     Paints a DataGridTextBoxColumn with the specified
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

			tmpl = (DataGridTableStyle.DataGrid as TGIS_StringGrid).Parent as LorlaRel.NDK.TGIS_ControlAttributes;

			// Column 1 is the value column. The last argument is true except while editing is
			// enabled and the editor box is open.
			tmpl.DrawCell(
					_g, _bounds, _dataSource, _row, 1, _backBrush,
					_foreBrush, _alToRight, ! ( editEnabled && editorShown )
				);
		}

		/// <summary>
		///   <para>
		///     Paints a DataGridTextBoxColumn with the specified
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
		///     Paints a DataGridTextBoxColumn with the specified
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

		/// <summary>
		///   <para>
		///     To be called when data has changed in the grid.
		///   </para>
		/// </summary>
		public void HideEditor()
		{
			// The edit box is hidden only if one was shown, but the flag is cleared either way, so
			// a later Edit starts from the not-shown state.
			if (editorShown)
			{
				HideEditBox();
			}

			editorShown = false;
		}

		#region Private

		internal bool editEnabled;
		internal bool editorShown;
		internal int  editRow;

		#endregion Private
	}
}
