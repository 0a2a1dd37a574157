/*
 * Modal dialog for choosing a font symbol: a font face, a style and a character.
 * InitializeComponent fills the face list from the installed font families and the character list
 * with codes 33 to 255; any face or style change reruns fontChanged, so the list shows its
 * characters in the chosen font. Execute preselects from a given symbol, falls back to the first
 * face and character, shows the dialog and, on OK, builds the symbol from a "face:code:style" text
 * through the symbol list.
 */
using System.Windows.Forms;
using System.Drawing;
using System;

namespace LorlaRel.NDK
{
	#region TGIS_ControlLegendFNT

	/// <summary>
	///   Font symbol dialog of the legend: a font, its style and one of its characters.
	/// </summary>
	[Elrevia.Delphi.TUnitName( "LorlaRel.NDK.GisControlLegendFNTWinForm" )]
	public class TGIS_ControlLegendFNT
		: System.Windows.Forms.Form
	{
		/// <summary>
		///   Symbol chosen (after Execute returned OK).
		/// </summary>
		[System.ComponentModel.Browsable( false )]
		public TGIS_SymbolFont Symbol
		{get{
			return symbol;
		}}

		static TGIS_ControlLegendFNT()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
				typeof(LorlaRel.NDK.Units.GisControlLegendFNTWinForm).TypeHandle );
		}

		public TGIS_ControlLegendFNT()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Set by Execute; it also decides whether the help button shows.
		/// </summary>
		protected internal TGIS_HelpEvent pOnHelp;
		/// <summary>
		/// Written only on OK, so after Cancel Symbol keeps its earlier value.
		/// </summary>
		internal TGIS_SymbolFont symbol;
		private Label lblFonts;
		private ComboBox cmbFonts;
		private Label lblChars;
		private ListBox lstChars;
		private GroupBox grpStyles;
		private CheckBox chkBold;
		private CheckBox chkItalic;
		private CheckBox chkUnderline;
		private CheckBox chkStrikeOut;
		private Button btnOK;
		private Button btnCancel;
		private Button btnHelp;

		#region Windows init

		private void InitializeComponent()
		{
			this.lblFonts = new Label();
			this.cmbFonts = new ComboBox();
			this.lblChars = new Label();
			this.lstChars = new ListBox();
			this.grpStyles = new GroupBox();
			this.chkBold = new CheckBox();
			this.chkItalic = new CheckBox();
			this.chkUnderline = new CheckBox();
			this.chkStrikeOut = new CheckBox();
			this.btnOK = new Button();
			this.btnCancel = new Button();
			this.btnHelp = new Button();
			this.SuspendLayout();
			this.lblFonts.Location = new Point( 8, 8 );
			this.lblFonts.Size = new Size( 233, 16 );
			this.cmbFonts.DropDownStyle = ComboBoxStyle.DropDownList;
			this.cmbFonts.Location = new Point( 8, 24 );
			this.cmbFonts.Size = new Size( 233, 21 );
			this.cmbFonts.TabIndex = 0;
			this.cmbFonts.SelectedIndexChanged += this.fontChanged;
			this.lblChars.Location = new Point( 8, 52 );
			this.lblChars.Size = new Size( 233, 16 );
			this.lstChars.Location = new Point( 8, 68 );
			this.lstChars.Size = new Size( 233, 161 );
			this.lstChars.MultiColumn = true;
			this.lstChars.ColumnWidth = 28;
			this.lstChars.TabIndex = 1;
			this.grpStyles.Location = new Point( 248, 120 );
			this.grpStyles.Size = new Size( 97, 109 );
			this.chkBold.Location = new Point( 8, 16 );
			this.chkItalic.Location = new Point( 8, 38 );
			this.chkUnderline.Location = new Point( 8, 60 );
			this.chkStrikeOut.Location = new Point( 8, 82 );
			foreach ( CheckBox chk in new CheckBox[] { this.chkBold, this.chkItalic, this.chkUnderline, this.chkStrikeOut } )
			{
				chk.Size = new Size( 85, 20 );
				chk.CheckedChanged += this.fontChanged;
				this.grpStyles.Controls.Add( chk );
			}
			this.btnOK.DialogResult = DialogResult.OK;
			this.btnOK.Location = new Point( 256, 8 );
			this.btnOK.Size = new Size( 75, 25 );
			this.btnCancel.DialogResult = DialogResult.Cancel;
			this.btnCancel.Location = new Point( 256, 40 );
			this.btnCancel.Size = new Size( 75, 25 );
			this.btnHelp.Location = new Point( 256, 72 );
			this.btnHelp.Size = new Size( 75, 25 );
			this.btnHelp.Click += this.btnHelpClick;
			this.AcceptButton = this.btnOK;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new Size( 353, 237 );
			this.Controls.AddRange( new Control[] { this.lblFonts, this.cmbFonts, this.lblChars, this.lstChars,
				this.grpStyles, this.btnOK, this.btnCancel, this.btnHelp } );
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.ShowInTaskbar = false;
			this.StartPosition = FormStartPosition.CenterScreen;
			this.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_DLGFONT;
			this.lblFonts.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_DLGFONT_LBLFONTS;
			this.lblChars.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_DLGFONT_LBLCHARS;
			this.grpStyles.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_DLGFONT_GRPSTYLES;
			this.chkBold.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_DLGFONT_CHKBOLD;
			this.chkItalic.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_DLGFONT_CHKITALIC;
			this.chkUnderline.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_DLGFONT_CHKUNDELINE;
			this.chkStrikeOut.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_DLGFONT_STRIKEOUT;
			this.btnOK.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_BTN_OK;
			this.btnCancel.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_BTN_CANCEL;
			this.btnHelp.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_BTN_HELP;
			foreach ( FontFamily family in new System.Drawing.Text.InstalledFontCollection().Families )
			{
				Elrevia.Vcl.tagLOGFONT lf = new Elrevia.Vcl.tagLOGFONT();
				lf.lfFaceName = family.Name;
				lf.lfWeight = 400;
				this.cmbFonts.Items.Add( new FontInfos.FontInfo( lf ) );
			}
			for ( int code = 33; code <= 255; code++ )
			{
				this.lstChars.Items.Add( (char)code );
			}
			this.ResumeLayout( false );
		}

		#endregion Windows init

		#region Event handlers

		private FontStyle style()
		{
			FontStyle result = FontStyle.Regular;
			if ( this.chkBold.Checked ) result |= FontStyle.Bold;
			if ( this.chkItalic.Checked ) result |= FontStyle.Italic;
			if ( this.chkUnderline.Checked ) result |= FontStyle.Underline;
			if ( this.chkStrikeOut.Checked ) result |= FontStyle.Strikeout;
			return result;
		}

		private void fontChanged( object sender, System.EventArgs e )
		{
			if ( this.cmbFonts.SelectedItem != null )
			{
				// Characters are previewed at 12 points in the selected face and style.
				this.lstChars.Font = new Font( this.cmbFonts.SelectedItem.ToString(), 12f, this.style() );
			}
		}

		private void btnHelpClick( object sender, System.EventArgs e )
		{
			if ( this.pOnHelp != null )
			{
				this.pOnHelp.Invoke( this, new TGIS_HelpEventArgs( Name ) );
			}
		}

		#endregion Event handlers

		/// <summary>
		///   Shows the dialog, starting from _symbol (or the first font and character); on OK
		///   Symbol is the font symbol chosen.
		/// </summary>
		/// <param name="_symbol">
		///   symbol to start from; can be null
		/// </param>
		/// <param name="_onhelp">
		///   help event; the help button is hidden without one
		/// </param>
		public DialogResult Execute( TGIS_SymbolFont _symbol, TGIS_HelpEvent _onhelp )
		{
			this.pOnHelp = _onhelp;
			this.btnHelp.Visible = _onhelp != null;
			if ( _symbol != null )
			{
				this.chkBold.Checked = _symbol.Font.Bold;
				this.chkItalic.Checked = _symbol.Font.Italic;
				this.chkUnderline.Checked = _symbol.Font.Underline;
				this.chkStrikeOut.Checked = _symbol.Font.Strikeout;
				// FindStringExact gives -1 for a face not installed, leaving no selection for the
				// fallback below.
				this.cmbFonts.SelectedIndex = this.cmbFonts.FindStringExact( _symbol.Font.Name );
				this.lstChars.SelectedItem = _symbol.Char;
			}
			if ( this.cmbFonts.SelectedIndex < 0 && this.cmbFonts.Items.Count > 0 )
			{
				this.cmbFonts.SelectedIndex = 0;
			}
			// A character outside codes 33 to 255 selects nothing, so the first character is used.
			if ( this.lstChars.SelectedIndex < 0 )
			{
				this.lstChars.SelectedIndex = 0;
			}
			DialogResult result = this.ShowDialog();
			if ( result == DialogResult.OK && this.cmbFonts.SelectedItem != null )
			{
				// Face Arial with character A gives "Arial:65:" followed by the style text; the
				// "as" cast yields null if Prepare returns another kind of symbol.
				this.symbol = LorlaRel.NDK.Units.GisSymbol.SymbolList.Prepare(
					this.cmbFonts.SelectedItem.ToString() + ":" + ( (int)(char)this.lstChars.SelectedItem ).ToString()
					+ ":" + LorlaRel.NDK.Units.GisParams.ConstructParamFontStyle( this.style() ) ) as TGIS_SymbolFont;
			}
			return result;
		}
	}

	#endregion TGIS_ControlLegendFNT
}
