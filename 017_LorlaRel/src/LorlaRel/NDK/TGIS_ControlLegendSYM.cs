/*
 * A modal Windows Forms dialog for choosing a legend marker symbol. The symbol can come from a
 * font, through a nested font dialog, or from a file, through an open-file dialog, and Reset
 * clears it to none. Execute takes a symbol name and an optional help callback, prepares the
 * symbol through the shared symbol list, sets up a one-point preview map and shows the form. The
 * constructor builds the controls in three passes whose order matters, because each pass uses
 * controls made by the one before it. Font and file choices redraw a single point shape in the
 * preview, with the marker sized from the preview width.
 */
using System.Windows.Forms;
using System.Drawing;
using System.Runtime.InteropServices;
using System;
using System.ComponentModel;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;

namespace LorlaRel.NDK
{
	#region TGIS_ControlLegendSYM

	/// <summary>
	/// The dialog result comes from ShowDialog in Execute, while the chosen symbol stays readable
	/// afterwards through Symbol.
	/// </summary>
	[Elrevia.Delphi.TUnitName( "LorlaRel.NDK.GisControlLegendSYMWinForm" )]
	public class TGIS_ControlLegendSYM
		: System.Windows.Forms.Form
	{
		/// <summary>
		/// Returns whatever symbol was set last by Execute, Font, File or Reset, whether the dialog
		/// was closed with OK or Cancel; null means no symbol.
		/// </summary>
		[System.ComponentModel.Browsable( false )]
		public LorlaRel.NDK.TGIS_SymbolAbstract Symbol
		{get{
			return symbol;
		}}

		#region TGIS_ControlLegendSYM.Meta

		[System.CLSCompliant( false )]
		[System.Runtime.InteropServices.ComVisible( false )]
		public class Meta
			: Elrevia.Delphi.ClassRef
		{
			/// <summary>
			/// Created once by the static constructor, so every caller shares the same class
			/// reference.
			/// </summary>
			public static TGIS_ControlLegendSYM.Meta Instance;
			public Meta()
			{
				FInstanceTypeHandle = typeof( TGIS_ControlLegendSYM ).TypeHandle;
			}

			static Meta()
			{
				Instance = new TGIS_ControlLegendSYM.Meta();
				// Forces the dialog's own static constructor to run, so the unit it depends on is
				// initialised before any instance exists.
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( TGIS_ControlLegendSYM ).TypeHandle );
			}

			public virtual object CreateInstance()
			{
				// Each call builds a new dialog, which runs all three initialisation passes.
				object result = new TGIS_ControlLegendSYM();
				return result;
			}
		}

		#endregion TGIS_ControlLegendSYM.Meta

		static TGIS_ControlLegendSYM()
		{
			// Ensures the unit's static state is set up before the first dialog is built.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
				typeof(LorlaRel.NDK.Units.GisControlLegendSYMWinForm).TypeHandle );
		}

		public TGIS_ControlLegendSYM()
		{
			// Must run first, because BInitializeComponent adds the preview viewer to pnlPreview,
			// which is created here.
			InitializeComponent();
			BInitializeComponent();
			// Runs last, because it adds a layer to gisPreview, which the previous pass created.
			AInitializeComponent();
		}

		/// <summary>
		/// Help callback given to Execute; when it is null, the Help button is hidden and F1 does
		/// nothing.
		/// </summary>
		protected internal TGIS_HelpEvent pOnHelp;
		/// <summary>
		/// The single point at the origin whose marker shows the current symbol.
		/// </summary>
		internal TGIS_Shape shpPreview;
		internal TGIS_SymbolAbstract symbol;
		private System.ComponentModel.Container components;
		private Button btnFont;
		private Button btnFile;
		private Button btnOK;
		private Button btnCancel;
		private Button btnReset;
		private Panel pnlPreview;
		private Button btnHelp;
		private OpenFileDialog dlgOpen;
		private CheckBox chkTransparent;
		private Label lblNone;
		private TGIS_ViewerWnd gisPreview;

		#region Windows init

		private void InitializeComponent()
		{
			//#$BEGIN TGIS_ControlLegendSYM.InitializeComponent
			this.btnFont = new System.Windows.Forms.Button();
			this.btnFile = new System.Windows.Forms.Button();
			this.btnOK = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnReset = new System.Windows.Forms.Button();
			this.pnlPreview = new System.Windows.Forms.Panel();
			this.btnHelp = new System.Windows.Forms.Button();
			this.dlgOpen = new System.Windows.Forms.OpenFileDialog();
			this.chkTransparent = new System.Windows.Forms.CheckBox();
			this.SuspendLayout();
			// 
			// btnFont
			// 
			this.btnFont.Location = new System.Drawing.Point( 8, 192 );
			this.btnFont.Name = cs.akt( "" );
			this.btnFont.Size = new System.Drawing.Size( 73, 21 );
			this.btnFont.TabIndex = 1;
			this.btnFont.Click += this.btnFontClick;
			// 
			// btnFile
			// 
			this.btnFile.Location = new System.Drawing.Point( 88, 192 );
			this.btnFile.Name = cs.akt( "" );
			this.btnFile.Size = new System.Drawing.Size( 73, 21 );
			this.btnFile.TabIndex = 2;
			this.btnFile.Click += this.btnFileClick;
			// 
			// btnOK
			// 
			this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnOK.Location = new System.Drawing.Point( 168, 8 );
			this.btnOK.Name = cs.akt( "YgB0AG4ATwBLAA==" );
			this.btnOK.Size = new System.Drawing.Size( 75, 25 );
			this.btnOK.TabIndex = 3;
			this.btnOK.Text = cs.akt( "YgB0AG4ATwBLAA==" );
			// 
			// btnCancel
			// 
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point( 168, 40 );
			this.btnCancel.Name = cs.akt( "" );
			this.btnCancel.Size = new System.Drawing.Size( 75, 25 );
			this.btnCancel.TabIndex = 4;
			this.btnCancel.Text = cs.akt( "" );
			// 
			// btnReset
			// 
			this.btnReset.Location = new System.Drawing.Point( 168, 192 );
			this.btnReset.Name = cs.akt( "YgB0AG4AUgBlAHMAZQB0AA==" );
			this.btnReset.Size = new System.Drawing.Size( 73, 21 );
			this.btnReset.TabIndex = 6;
			this.btnReset.Click += this.btnResetClick;
			// 
			// pnlPreview
			// 
			this.pnlPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.pnlPreview.DockPadding.All = 1;
			this.pnlPreview.Location = new System.Drawing.Point( 8, 8 );
			this.pnlPreview.Name = cs.akt( "" );
			this.pnlPreview.Size = new System.Drawing.Size( 153, 153 );
			this.pnlPreview.TabIndex = 7;
			// 
			// btnHelp
			// 
			this.btnHelp.Location = new System.Drawing.Point( 168, 72 );
			this.btnHelp.Name = cs.akt( "" );
			this.btnHelp.Size = new System.Drawing.Size( 75, 25 );
			this.btnHelp.TabIndex = 5;
			this.btnHelp.Click += this.btnHelpClick;
			// 
			// chkTransparent
			// 
			this.chkTransparent.Location = new System.Drawing.Point( 8, 168 );
			this.chkTransparent.Name = cs.akt( "YwBoAGsAVAByAGEAbgBzAHAAYQByAGUAbgB0AA==" );
			this.chkTransparent.Size = new System.Drawing.Size( 153, 17 );
			this.chkTransparent.TabIndex = 8;
			this.chkTransparent.Text = cs.akt( "YQBjAHQAVAByAGEAbgBzAHAAYQByAGUAbgB0AA==" );
			this.chkTransparent.Click += this.chkTransparentClick;
			// 
			// TGIS_ControlLegendSYM
			// 
			this.AcceptButton = this.btnOK;
			this.AutoScaleBaseSize = new System.Drawing.Size( 5, 13 );
			this.ClientSize = new System.Drawing.Size( 249, 224 );
			this.Controls.Add( this.chkTransparent );
			this.Controls.Add( this.btnHelp );
			this.Controls.Add( this.pnlPreview );
			this.Controls.Add( this.btnReset );
			this.Controls.Add( this.btnCancel );
			this.Controls.Add( this.btnOK );
			this.Controls.Add( this.btnFile );
			this.Controls.Add( this.btnFont );
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.KeyPreview = true;
			this.Location = new System.Drawing.Point( 318, 374 );
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = cs.akt( "VABHAEkAUwBfAEMAbwBuAHQAcgBvAGwATABlAGcAZQBuAGQAUwBZAE0A" );
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = cs.akt( "RwBJAFMAXwBDAG8AbgB0AHIAbwBsAEwAZQBnAGUAbgBkAFMAWQBNAA==" );
			this.KeyDown += this.FormKeyDown;
			this.Load += this.FormLoad;
			this.ResumeLayout( false );
			//#$END
		}

		private void FormLoad( object
			sender, System.EventArgs e )
		{
			// Rebuilds the form font with the localized character set, keeping its name, size and
			// style.
			this.Font = new System.Drawing.Font( this.Font.Name, this.Font.Size
				, this.Font.Style, this.Font.Unit
				, checked( (byte) LorlaRel.NDK.Units.GisResource.GisLocalizedCharset() )
				, this.Font.GdiVerticalFont );
			this.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_DLGSYMBOL;
			this.btnOK.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_BTN_OK;
			this.btnCancel.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_BTN_CANCEL;
			this.btnHelp.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_BTN_HELP;
			this.btnReset.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_BTN_RESET;
			this.chkTransparent.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_DLGSYMBOL_TRANSPARENT;
			this.btnFont.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_DLGSYMBOL_FONT;
			this.btnFile.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_DLGSYMBOL_FILE;
			this.lblNone.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_NONE;
			this.dlgOpen.Filter = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_DLGSYMBOL_FILTER;
			// Fits the view to the layer extent of -1..1, so the point at the origin appears
			// centered.
			this.gisPreview.FullExtent();
		}

		/// <summary>
		/// KeyPreview is true, so the form sees these keys before any focused control does; setting
		/// DialogResult closes the modal form.
		/// </summary>
		private void FormKeyDown(object
			sender, System.Windows.Forms.KeyEventArgs e )
		{
			// standard Esc/OK/F1 message handling
			if ( e.KeyCode == System.Windows.Forms.Keys.Escape )
			{
				// mimic TForm.Cancel()
				this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			}
			else
			if ( e.KeyCode == System.Windows.Forms.Keys.Return )
			{
				// mimic TForm.Ok()
				this.DialogResult = System.Windows.Forms.DialogResult.OK;
			}
			else
			if ( e.KeyCode == System.Windows.Forms.Keys.F1 )
			{
				// mimic TFormHelp.Help()
				this.btnHelpClick( sender, e );
			}
		}

		private void chkTransparentClick( object
			sender, System.EventArgs e )
		{
			// Reloads the marker's current symbol name so the transparency choice is applied to
			// it.
			this.loadSymbol( this.shpPreview.Params.Marker.Symbol.Name );
		}

		protected override void Dispose( bool
			Disposing )
		{
			if ( Disposing && this.components != null )
			{
				this.components.Dispose();
			}
			base.Dispose( Disposing );
		}

		#endregion Windows init


		#region Delphi blocks init

		/// <summary>
		/// Creates lblNone and gisPreview in the same panel, each docked to fill it; setSymbol
		/// shows only one of them at a time.
		/// </summary>
		internal void BInitializeComponent()
		{
			//#$BEGIN TGIS_ControlLegendSYM.BInitializeComponent
			this.lblNone = new System.Windows.Forms.Label();
			this.lblNone.Location = new System.Drawing.Point( 1, 1 );
			this.lblNone.Name = cs.akt( "" );
			this.lblNone.Size = new System.Drawing.Size( 10, 10 );
			this.lblNone.TabIndex = 0;
			this.lblNone.Text = cs.akt( "TgBvAG4AZQA=" );
			this.lblNone.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.lblNone.Visible = true;
			this.lblNone.Dock = System.Windows.Forms.DockStyle.Fill;
			this.gisPreview = new LorlaRel.NDK.TGIS_ViewerWnd();
			this.gisPreview.AutoCenter = false;
			this.gisPreview.BackColor = System.Drawing.SystemColors.Control;
			this.gisPreview.BigExtentMargin = -10;
			this.gisPreview.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.gisPreview.CachedPaint = false;
			this.gisPreview.CodePage = 0;
			this.gisPreview.Copyright = cs.akt( "VABhAHQAdQBrAEcASQBTACAARABlAHYAZQBsAG8AcABlAHIAIABLAGUAcgBuAGUAbAAuACAAJABWAGUAcgBzAGkAbwBuADoAIABEAEsAIAA4AC4AMQAzAC4AMQA1ACAAJAAgACQAQwBvAHAAeQByAGkAZwBoAHQAIAAgACAAKABjACkAMQA5ADkANwAtADIAMAAwADAAIABUAEEAVABVAEsALAAgACgAYwApADIAMAAwADAALQAyADAAMAA4ACAAVABhAHQAdQBrAEcASQBTACAASQBuAGMALgAgAEEATABMACAAUgBJAEcASABUAFMAIABSAEUAUwBFAFIAVgBFAEQALgAgACQA" );
			this.gisPreview.Cursor = System.Windows.Forms.Cursors.Default;
			this.gisPreview.CursorForDrag = System.Windows.Forms.Cursors.Default;
			this.gisPreview.CursorForEdit = System.Windows.Forms.Cursors.Default;
			this.gisPreview.CursorForSelect = System.Windows.Forms.Cursors.Default;
			this.gisPreview.CursorForZoom = System.Windows.Forms.Cursors.Default;
			this.gisPreview.Device = TGIS_Device.gisDeviceWindow;
			this.gisPreview.Dock = System.Windows.Forms.DockStyle.Fill;
			this.gisPreview.Enabled = false;
			this.gisPreview.FullPaint = true;
			this.gisPreview.IncrementalPaint = false;
			this.gisPreview.InterruptByEsc = true;
			this.gisPreview.Location = new System.Drawing.Point( 2, 2 );
			this.gisPreview.Mode = LorlaRel.NDK.TGIS_ViewerMode.gisSelect;
			this.gisPreview.ModeMouseButton = System.Windows.Forms.MouseButtons.Left;
			this.gisPreview.Name = cs.akt( "RwBJAFMA" );
			this.gisPreview.OldCachedPaint = false;
			this.gisPreview.OutCodePage = 0;
			this.gisPreview.PrinterTileSize = 512;
			this.gisPreview.PrintFooter = null;
			this.gisPreview.PrintFooterFont = new System.Drawing.Font( cs.akt( "" ), 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, checked( (byte) 0 ) );
			this.gisPreview.PrintFooterFontColor = System.Drawing.SystemColors.WindowText;
			this.gisPreview.PrintSubtitle = null;
			this.gisPreview.PrintSubtitleFont = new System.Drawing.Font( cs.akt( "" ), 14F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, checked( (byte) 0 ) );
			this.gisPreview.PrintSubtitleFontColor = System.Drawing.SystemColors.WindowText;
			this.gisPreview.PrintTitle = null;
			this.gisPreview.PrintTitleFont = new System.Drawing.Font( cs.akt( "" ), 18F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, checked( (byte) 0 ) );
			this.gisPreview.PrintTitleFontColor = System.Drawing.SystemColors.WindowText;
			this.gisPreview.Projection = null;
			this.gisPreview.RestrictedDrag = true;
			this.gisPreview.RotationAngle = 0.0d;
			this.gisPreview.ScaleAsFloat = 1.0d;
			this.gisPreview.ScaleAsText = cs.akt( "MQA6ADEA" );
			this.gisPreview.ScrollBars = System.Windows.Forms.ScrollBars.None;
			this.gisPreview.SelectionColor = System.Drawing.Color.White;
			this.gisPreview.SelectionOutlineOnly = false;
			this.gisPreview.SelectionTransparency = checked( (byte) 100 );
			this.gisPreview.SelectionWidth = checked( (byte) 100 );
			this.gisPreview.Size = new System.Drawing.Size( 149, 149 );
			this.gisPreview.TabIndex = 1;
			this.gisPreview.UseRTree = false;
			this.gisPreview.Zoom = 1.0d;
			this.gisPreview.ZoomEx = 15.0d;
			this.pnlPreview.Controls.Add( this.gisPreview );
			this.pnlPreview.Controls.Add( this.lblNone );
			//#$END
		}

		/// <summary>
		/// Builds a layer with extent -1..1 holding one point at 0,0, with the shape's extent
		/// locked while the point is added.
		/// </summary>
		internal void AInitializeComponent()
		{
			//#$BEGIN TGIS_ControlLegendSYM.AInitializeComponent
			TGIS_LayerVector ll;
			ll = new TGIS_LayerVector();

			this.gisPreview.Add( ll );
			ll.Extent = LorlaRel.NDK.Units.GisDefs.GisExtent(
				0d - 1, 0d - 1, 1, 1 );
			this.shpPreview = ll.CreateShape(
				LorlaRel.NDK.TGIS_ShapeType.gisShapeTypePoint );
			this.shpPreview.Lock( LorlaRel.NDK.TGIS_Lock.gisLockExtent );
			this.shpPreview.AddPart();
			this.shpPreview.AddPoint( LorlaRel.NDK.Units.GisDefs.GisPoint(
				0d, 0d ) );
			this.shpPreview.Unlock();
			//#$END
		}

		#endregion Delphi blocks init


		#region Event handlers

		/// <summary>
		/// Shows the "none" label when there is no symbol, and enables transparency only for
		/// picture symbols.
		/// </summary>
		internal void setSymbol( TGIS_SymbolAbstract _symbol )
		{
			this.symbol = _symbol;
			this.gisPreview.Visible = this.symbol != null;
			this.lblNone.Visible = !(this.symbol != null);
			// This only updates state and visibility; callers must assign the marker symbol
			// themselves.
			this.chkTransparent.Enabled = this.symbol != null && this.symbol is TGIS_SymbolPicture;
		}

		internal void btnResetClick( object
			sender, System.EventArgs e )
		{
			this.setSymbol( null );
		}

		internal void btnFontClick( object
			sender, System.EventArgs e )
		{
			TGIS_ControlLegendFNT dlg = new TGIS_ControlLegendFNT();
			try
			{
				TGIS_SymbolFont fontSymbol;
				if ( this.symbol is TGIS_SymbolFont )
				{
					fontSymbol = (TGIS_SymbolFont)( this.symbol as TGIS_SymbolFont );
				}
				else
				{
					fontSymbol = null;
				}
				// Passes the current symbol to the font dialog only if it is a font symbol,
				// otherwise null, so the dialog starts empty.
				if ( dlg.Execute( fontSymbol, this.pOnHelp ) == System.Windows.Forms.DialogResult.OK )
				{
					this.symbol = dlg.Symbol;
					this.gisPreview.Visible = this.symbol != null;
					this.shpPreview.Params.Marker.Symbol = this.symbol;
					// Integer division truncates, so a preview width of 149 gives 74, and the size
					// is set to -74.
					this.shpPreview.Params.Marker.Size = checked( -this.gisPreview.Width / 2 );
					this.shpPreview.Params.Marker.Color = System.Drawing.Color.Black;
					this.gisPreview.Update();
				}
			}
			finally
			{
				((IDisposable)( dlg ) ).Dispose();
			}
		}

		internal void btnFileClick( object
			sender, System.EventArgs e )
		{
			if ( this.symbol == null || this.symbol is TGIS_SymbolFont )
			{
				// Font symbols and no symbol both leave the file name blank; other symbols prefill
				// it with their name, parameters stripped.
				this.dlgOpen.FileName = String.Empty;
			}
			else
			{
				this.dlgOpen.FileName = this.stripParams( this.symbol.Name );
			}
			if ( this.dlgOpen.ShowDialog() == System.Windows.Forms.DialogResult.OK )
			{
				// setSymbol runs first so the transparency checkbox is enabled for the new symbol
				// type before loadSymbol reads it.
				this.setSymbol( LorlaRel.NDK.Units.GisSymbol.SymbolList.Prepare(
					this.dlgOpen.FileName ) );
				this.loadSymbol( this.dlgOpen.FileName );
			}
		}

		internal void btnHelpClick( object
			sender, System.EventArgs e )
		{
			if ( this.pOnHelp != null )
			{
				// The form's Name is passed to the help handler as the help topic.
				this.pOnHelp.Invoke( this, new TGIS_HelpEventArgs( Name ) );
			}
		}

		#endregion Event handlers

		#region Utility routines

		internal string stripParams( String
			_name )
		{
			// Pos returns a 1-based index, or 0 when there is no match.
			int pos = Elrevia.Delphi.Units.System.Pos( cs.akt( "PwA=" ), _name );
			string result;
			if ( pos > 0 )
			{
				// The arguments 1 and pos-1 cover the characters before the match; a match at 5
				// covers 1..4.
				result = Elrevia.Delphi.Units.System.bdn( _name, 1, checked( pos - 1 ) );
			}
			else
			{
				result = _name;
			}
			return result;
		}

		internal void loadSymbol( String
			_name )
		{
			string name = this.stripParams( _name );
			// When the checkbox is checked, a fixed suffix is appended to the stripped name before
			// it is prepared again.
			if ( this.chkTransparent.Checked )
			{
				this.symbol = LorlaRel.NDK.Units.GisSymbol.SymbolList.Prepare(
					name + cs.akt( "PwBUAFIAVQBFAA==" ) );
			}
			else
			{
				this.symbol = LorlaRel.NDK.Units.GisSymbol.SymbolList.Prepare(
					name );
			}
			this.gisPreview.Visible = this.symbol != null;
			this.shpPreview.Params.Marker.Symbol = this.symbol;
			this.shpPreview.Params.Marker.Size = checked( -this.gisPreview.Width / 2 );
			this.shpPreview.Params.Marker.Color = System.Drawing.Color.Black;
			this.gisPreview.Update();
		}

		#endregion Utility routines


		#region Public routines

		public System.Windows.Forms.DialogResult Execute( String
			_name, LorlaRel.NDK.TGIS_HelpEvent _onhelp )
		{
			DialogResult result;
			{
				this.pOnHelp = _onhelp;
				this.btnHelp.Visible = this.pOnHelp != null;
				this.setSymbol( LorlaRel.NDK.Units.GisSymbol.SymbolList.Prepare(
					_name ) );
				this.shpPreview.Params.Marker.Symbol = this.symbol;
				this.shpPreview.Params.Marker.Size = checked( -this.gisPreview.Width / 2 );
				this.shpPreview.Params.Marker.Color = System.Drawing.Color.Black;
				// The checkbox starts checked only when the name contains the marker that
				// stripParams searches for and the prepared symbol is a picture.
				this.chkTransparent.Checked = Elrevia.Delphi.Units.System.Pos( cs.akt( "PwA="
					), _name ) > 0 && this.symbol is TGIS_SymbolPicture;
				result = this.ShowDialog();
			}
			return result;
		}

		#endregion Public routines
	}

	#endregion TGIS_ControlLegendSYM
}
