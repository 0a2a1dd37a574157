/*
 * Wraps a print preview control in a modal dialog with toolbars for printing, page setup, page
 * stepping and help, plus a status bar. Preview(PrintDocument) is the entry point: it stores the
 * document, resets the page to 1, renders that page through the preview control, puts the returned
 * text in the status bar and shows the dialog. Each toolbar click or key press runs one action and
 * then actUpdate, which recomputes button states from the current page, the installed printers,
 * the control's last-page flag and whether a help handler is set. A nested factory creates new
 * forms through the class-reference base.
 */
using System;

using Elrevia.Delphi;
using Elrevia.Delphi.System;
using Elrevia.Vcl;

using LorlaRel.NDK;
using LorlaRel.NDK.Units;
using LorlaRel.NDK.WDK;


namespace LorlaRel.NDK
{
	
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisControlPrintPreviewWFrm")]
	public class TGIS_ControlPrintPreviewFrm : global::System.Windows.Forms.Form
	{
		private global::System.ComponentModel.IContainer components;

		private global::System.Windows.Forms.Panel topPanel;

		private global::System.Windows.Forms.Panel mainToolPanel;

		private global::System.Windows.Forms.ToolBar tbMain;

		private global::System.Windows.Forms.ImageList imageList;

		private global::System.Windows.Forms.ToolBarButton tbMainPrint;

		private global::System.Windows.Forms.ToolBarButton tbMainSeparator1;

		private global::System.Windows.Forms.ToolBarButton tbMainPrinterSetup;

		private global::System.Windows.Forms.ToolBarButton tbMainSeparator2;

		private global::System.Windows.Forms.ToolBarButton tbMainPrev;

		private global::System.Windows.Forms.Panel pagePanel;

		private global::System.Windows.Forms.ToolBar tbPage;

		private global::System.Windows.Forms.Label pageLabel;

		private global::System.Windows.Forms.Panel viewToolPanel;

		private global::System.Windows.Forms.ToolBar tbView;

		private global::System.Windows.Forms.ToolBarButton tbViewNext;

		private global::System.Windows.Forms.ToolBarButton tbViewSeparator;

		private global::System.Windows.Forms.ToolBarButton tbViewHelp;

		private global::System.Windows.Forms.StatusBar statusBar;

		private global::System.Windows.Forms.StatusBarPanel statusBarPanel;

		private global::System.Windows.Forms.PrintDialog printDialog;

		private global::System.Windows.Forms.Panel previewPanel;

		private global::System.Windows.Forms.PageSetupDialog pageSetupDialog;

		private global::System.Windows.Forms.PrintPreviewDialog printPreviewDialog;

		protected internal TGIS_HelpEvent FOnHelp;

		internal int currentPage;

		internal TGIS_ControlPrintPreview previewControl;

		internal global::System.Drawing.Printing.PrintDocument document;

		public TGIS_ControlPrintPreviewFrm()
		{
			InitializeComponent();
			// Font is immutable, so a new one is built with the same face, size, style and unit
			// but with the localized charset, so that the captions set below render in that
			// charset.
			this.Font = new System.Drawing.Font(this.Font.Name, this.Font.Size, this.Font.Style, this.Font.Unit, (byte)LorlaRel.NDK.Units.GisResource.GisLocalizedCharset(), this.Font.GdiVerticalFont);
			
			#region Localization
			
			// This runs after InitializeComponent, so these resource strings replace the tooltips
			// and caption the designer code assigned.
			this.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_PREVIEW_DLG;
			
			tbMainPrint.ToolTipText = LorlaRel.NDK.Units.GisResource.GIS_RS_PREVIEW_PRINT;

			tbMainPrinterSetup.ToolTipText = LorlaRel.NDK.Units.GisResource.GIS_RS_PREVIEW_PRINTERSETUP;

			tbViewNext.ToolTipText = LorlaRel.NDK.Units.GisResource.GIS_RS_PREVIEW_NEXTPAGE;
			tbMainPrev.ToolTipText = LorlaRel.NDK.Units.GisResource.GIS_RS_PREVIEW_PREVPAGE;
			tbViewHelp.ToolTipText = LorlaRel.NDK.Units.GisResource.GIS_RS_PREVIEW_HELP;
			
			#endregion  //  Localization
			// The preview control fills previewPanel, which is the area between the top toolbars
			// and the status bar.
			previewControl = new TGIS_ControlPrintPreview();
			previewControl.Parent = this;
			previewControl.Dock = global::System.Windows.Forms.DockStyle.Fill;
			previewPanel.Controls.Add(previewControl);
			this.SetStyle(global::System.Windows.Forms.ControlStyles.DoubleBuffer, true);
			this.UpdateStyles();
		}
		
		/// <summary>
		/// Builds the layout: topPanel docks to the top and holds the main toolbar (left, 80 px),
		/// the page-number panel (left, 30 px) and the view toolbar, which fills the rest. The
		/// order of buttons added to tbMain and tbView fixes the indices that the click handlers
		/// switch on.
		/// </summary>
		private void InitializeComponent()
		{
			components = new global::System.ComponentModel.Container();
			global::System.Resources.ResourceManager resources = new global::System.Resources.ResourceManager(typeof(TGIS_ControlPrintPreviewFrm));
			topPanel = new global::System.Windows.Forms.Panel();
			viewToolPanel = new global::System.Windows.Forms.Panel();
			tbView = new global::System.Windows.Forms.ToolBar();
			tbViewNext = new global::System.Windows.Forms.ToolBarButton();
			tbViewSeparator = new global::System.Windows.Forms.ToolBarButton();
			tbViewHelp = new global::System.Windows.Forms.ToolBarButton();
			imageList = new global::System.Windows.Forms.ImageList(components);
			pagePanel = new global::System.Windows.Forms.Panel();
			pageLabel = new global::System.Windows.Forms.Label();
			tbPage = new global::System.Windows.Forms.ToolBar();
			mainToolPanel = new global::System.Windows.Forms.Panel();
			tbMain = new global::System.Windows.Forms.ToolBar();
			tbMainPrint = new global::System.Windows.Forms.ToolBarButton();
			tbMainSeparator1 = new global::System.Windows.Forms.ToolBarButton();
			tbMainPrinterSetup = new global::System.Windows.Forms.ToolBarButton();
			tbMainSeparator2 = new global::System.Windows.Forms.ToolBarButton();
			tbMainPrev = new global::System.Windows.Forms.ToolBarButton();
			statusBar = new global::System.Windows.Forms.StatusBar();
			statusBarPanel = new global::System.Windows.Forms.StatusBarPanel();
			printDialog = new global::System.Windows.Forms.PrintDialog();
			previewPanel = new global::System.Windows.Forms.Panel();
			pageSetupDialog = new global::System.Windows.Forms.PageSetupDialog();
			printPreviewDialog = new global::System.Windows.Forms.PrintPreviewDialog();
			topPanel.SuspendLayout();
			viewToolPanel.SuspendLayout();
			pagePanel.SuspendLayout();
			mainToolPanel.SuspendLayout();
			((global::System.ComponentModel.ISupportInitialize)(statusBarPanel)).BeginInit();
			this.SuspendLayout();
			// 
			// topPanel
			// 
			topPanel.Controls.Add(viewToolPanel);
			topPanel.Controls.Add(pagePanel);
			topPanel.Controls.Add(mainToolPanel);
			topPanel.Dock = global::System.Windows.Forms.DockStyle.Top;
			topPanel.Location = new System.Drawing.Point(0, 0);
			topPanel.Name = TextHelpers.DecodeBase64Unicode("UABhAG4AZQBsADEA");
			topPanel.Size = new System.Drawing.Size(613, 24);
			topPanel.TabIndex = 0;
			// 
			// viewToolPanel
			// 
			viewToolPanel.Controls.Add(tbView);
			viewToolPanel.Dock = global::System.Windows.Forms.DockStyle.Fill;
			viewToolPanel.Location = new System.Drawing.Point(110, 0);
			viewToolPanel.Name = TextHelpers.DecodeBase64Unicode("UABhAG4AZQBsADQA");
			viewToolPanel.Size = new System.Drawing.Size(503, 24);
			viewToolPanel.TabIndex = 2;
			// 
			// tbView
			// 
			tbView.Appearance = global::System.Windows.Forms.ToolBarAppearance.Flat;
			tbView.AutoSize = false;
			tbView.Buttons.AddRange(new global::System.Windows.Forms.ToolBarButton[] {tbViewNext, tbViewSeparator, tbViewHelp});
			tbView.DropDownArrows = true;
			tbView.ImageList = imageList;
			tbView.Location = new System.Drawing.Point(0, 0);
			tbView.Name = TextHelpers.DecodeBase64Unicode("VABvAG8AbABCAGEAcgAzAA==");
			tbView.ShowToolTips = true;
			tbView.Size = new System.Drawing.Size(503, 24);
			tbView.TabIndex = 0;
			tbView.ButtonClick += new global::System.Windows.Forms.ToolBarButtonClickEventHandler(tbViewButtonClick);
			// 
			// tbViewNext
			// 
			tbViewNext.ImageIndex = 3;
			tbViewNext.ToolTipText = TextHelpers.DecodeBase64Unicode("");
			// 
			// tbViewSeparator
			// 
			tbViewSeparator.Style = global::System.Windows.Forms.ToolBarButtonStyle.Separator;
			// 
			// tbViewHelp
			// 
			tbViewHelp.ImageIndex = 4;
			// 
			// imageList
			// 
			imageList.ImageSize = new System.Drawing.Size(16, 16);
			imageList.ImageStream = resources.GetObject(TextHelpers.DecodeBase64Unicode("")) as global::System.Windows.Forms.ImageListStreamer;
			imageList.TransparentColor = System.Drawing.Color.Fuchsia;
			// 
			// pagePanel
			// 
			pagePanel.Controls.Add(pageLabel);
			pagePanel.Controls.Add(tbPage);
			pagePanel.Dock = global::System.Windows.Forms.DockStyle.Left;
			pagePanel.Location = new System.Drawing.Point(80, 0);
			pagePanel.Name = TextHelpers.DecodeBase64Unicode("UABhAG4AZQBsADMA");
			pagePanel.Size = new System.Drawing.Size(30, 24);
			pagePanel.TabIndex = 1;
			// 
			// pageLabel
			// 
			pageLabel.Location = new System.Drawing.Point(0, 5);
			pageLabel.Name = TextHelpers.DecodeBase64Unicode("");
			pageLabel.Size = new System.Drawing.Size(30, 18);
			pageLabel.TabIndex = 1;
			pageLabel.Text = TextHelpers.DecodeBase64Unicode("MQA=");
			pageLabel.TextAlign = global::System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// tbPage
			// 
			tbPage.DropDownArrows = true;
			tbPage.Location = new System.Drawing.Point(0, 0);
			tbPage.Name = TextHelpers.DecodeBase64Unicode("VABvAG8AbABCAGEAcgAyAA==");
			tbPage.ShowToolTips = true;
			tbPage.Size = new System.Drawing.Size(30, 42);
			tbPage.TabIndex = 0;
			// 
			// mainToolPanel
			// 
			mainToolPanel.Controls.Add(tbMain);
			mainToolPanel.Dock = global::System.Windows.Forms.DockStyle.Left;
			mainToolPanel.Location = new System.Drawing.Point(0, 0);
			mainToolPanel.Name = TextHelpers.DecodeBase64Unicode("UABhAG4AZQBsADIA");
			mainToolPanel.Size = new System.Drawing.Size(80, 24);
			mainToolPanel.TabIndex = 0;
			// 
			// tbMain
			// 
			tbMain.Appearance = global::System.Windows.Forms.ToolBarAppearance.Flat;
			tbMain.AutoSize = false;
			tbMain.Buttons.AddRange(new global::System.Windows.Forms.ToolBarButton[] {tbMainPrint, tbMainSeparator1, tbMainPrinterSetup, tbMainSeparator2, tbMainPrev});
			tbMain.DropDownArrows = true;
			tbMain.ImageList = imageList;
			tbMain.Location = new System.Drawing.Point(0, 0);
			tbMain.Name = TextHelpers.DecodeBase64Unicode("VABvAG8AbABCAGEAcgAxAA==");
			tbMain.ShowToolTips = true;
			tbMain.Size = new System.Drawing.Size(80, 24);
			tbMain.TabIndex = 0;
			tbMain.ButtonClick += new global::System.Windows.Forms.ToolBarButtonClickEventHandler(tbMainButtonClick);
			// 
			// tbMainPrint
			// 
			tbMainPrint.ImageIndex = 0;
			tbMainPrint.ToolTipText = TextHelpers.DecodeBase64Unicode("YQBjAHQAUAByAGkAbgB0AA==");
			// 
			// tbMainSeparator1
			// 
			tbMainSeparator1.Style = global::System.Windows.Forms.ToolBarButtonStyle.Separator;
			// 
			// tbMainPrinterSetup
			// 
			tbMainPrinterSetup.ImageIndex = 1;
			tbMainPrinterSetup.ToolTipText = TextHelpers.DecodeBase64Unicode("YQBjAHQAUAByAGkAbgB0AGUAcgBTAGUAdAB1AHAA");
			// 
			// tbMainSeparator2
			// 
			tbMainSeparator2.Style = global::System.Windows.Forms.ToolBarButtonStyle.Separator;
			// 
			// tbMainPrev
			// 
			tbMainPrev.ImageIndex = 2;
			tbMainPrev.ToolTipText = TextHelpers.DecodeBase64Unicode("YQBjAHQAUAByAGUAdgBQAGEAZwBlAA==");
			// 
			// statusBar
			// 
			statusBar.Location = new System.Drawing.Point(0, 427);
			statusBar.Name = TextHelpers.DecodeBase64Unicode("");
			statusBar.Panels.AddRange(new global::System.Windows.Forms.StatusBarPanel[] {statusBarPanel});
			statusBar.ShowPanels = true;
			statusBar.Size = new System.Drawing.Size(613, 19);
			statusBar.TabIndex = 1;
			statusBar.Text = TextHelpers.DecodeBase64Unicode("UwB0AGEAdAB1AHMAQgBhAHIAMQA=");
			// 
			// statusBarPanel
			// 
			statusBarPanel.AutoSize = global::System.Windows.Forms.StatusBarPanelAutoSize.Spring;
			statusBarPanel.Width = 597;
			// 
			// previewPanel
			// 
			previewPanel.Dock = global::System.Windows.Forms.DockStyle.Fill;
			previewPanel.Location = new System.Drawing.Point(0, 24);
			previewPanel.Name = TextHelpers.DecodeBase64Unicode("UABhAG4AZQBsADUA");
			previewPanel.Size = new System.Drawing.Size(613, 403);
			previewPanel.TabIndex = 2;
			// 
			// printPreviewDialog
			// 
			printPreviewDialog.AutoScrollMargin = new System.Drawing.Size(0, 0);
			printPreviewDialog.AutoScrollMinSize = new System.Drawing.Size(0, 0);
			printPreviewDialog.ClientSize = new System.Drawing.Size(400, 300);
			printPreviewDialog.Enabled = true;
			printPreviewDialog.Icon = resources.GetObject(TextHelpers.DecodeBase64Unicode("")) as System.Drawing.Icon;
			printPreviewDialog.Location = new System.Drawing.Point(132, 174);
			printPreviewDialog.MinimumSize = new System.Drawing.Size(375, 250);
			printPreviewDialog.Name = TextHelpers.DecodeBase64Unicode("");
			printPreviewDialog.TransparencyKey = System.Drawing.Color.Empty;
			printPreviewDialog.Visible = false;
			// 
			// TGIS_ControlPrintPreviewFrm
			// 
			AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(613, 446);
			this.Controls.Add(previewPanel);
			this.Controls.Add(statusBar);
			this.Controls.Add(topPanel);
			KeyPreview = true;
			this.Location = new System.Drawing.Point(230, 200);
			this.Name = TextHelpers.DecodeBase64Unicode("");
			this.Text = TextHelpers.DecodeBase64Unicode("RwBJAFMAXwBDAG8AbgB0AHIAbwBsAFAAcgBpAG4AdABQAHIAZQB2AGkAZQB3AEYAcgBtAA==");
			this.KeyDown += new global::System.Windows.Forms.KeyEventHandler(FormKeyDown);
			this.Load += new global::System.EventHandler(FormLoad);
			topPanel.ResumeLayout(false);
			viewToolPanel.ResumeLayout(false);
			pagePanel.ResumeLayout(false);
			mainToolPanel.ResumeLayout(false);
			((global::System.ComponentModel.ISupportInitialize)(statusBarPanel)).EndInit();
			this.ResumeLayout(false);
		}
		
		/// <summary>
		/// Forces the static constructor of the unit class to run before this form type is first
		/// used.
		/// </summary>
		static TGIS_ControlPrintPreviewFrm()
		{
			global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisControlPrintPreviewWFrm).TypeHandle);
		}
		
		#region Messages
		
		#region Message "WM_KEYDOWN"
		/// <summary>
		/// KeyPreview is set, so the form sees keys before its child controls do. Setting
		/// DialogResult to Cancel closes the modal dialog.
		/// </summary>
		private void FormKeyDown(object sender, global::System.Windows.Forms.KeyEventArgs e)
		{
			if (e.KeyCode == global::System.Windows.Forms.Keys.Escape)
			{
				DialogResult = global::System.Windows.Forms.DialogResult.Cancel;
			}
			else
			if (e.KeyCode == global::System.Windows.Forms.Keys.F1)
			{
				actHelpExecute(sender);
			}
			actUpdate();
		}
		#endregion  //  Message "WM_KEYDOWN"
		
		#region Message "WM_LOAD"
		/// <summary>
		/// Resizes the preview to the loaded client area before the first button-state refresh.
		/// </summary>
		private void FormLoad(object sender, global::System.EventArgs e)
		{
			previewControl.ResizeEx(e);
			actUpdate();
		}
		#endregion  //  Message "WM_LOAD"

		/// <summary>
		/// Indices 1 and 3 are separators, so only 0 (print), 2 (printer setup) and 4 (previous
		/// page) run an action.
		/// </summary>
		private void tbMainButtonClick(object sender, global::System.Windows.Forms.ToolBarButtonClickEventArgs e)
		{
			switch (tbMain.Buttons.IndexOf(e.Button))
			{
				case 0:
					actPrintExecute();
				break;
				case 2:
					actPrinterSetupExecute();
				break;
				case 4:
					actPrevPageExecute();
				break;
			}
			actUpdate();
		}
		
		/// <summary>
		/// Index 1 is the separator; 0 is next page and 2 is help.
		/// </summary>
		private void tbViewButtonClick(object sender, global::System.Windows.Forms.ToolBarButtonClickEventArgs e)
		{
			switch (tbView.Buttons.IndexOf(e.Button))
			{
				case 0:
					actNextPageExecute();
				break;
				case 2:
					actHelpExecute(sender);
				break;
			}
			actUpdate();
		}
		
		#endregion  //  Messages
		
		protected override void Dispose(bool Disposing)
		{
			if (Disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(Disposing);
		}
		
		/// <summary>
		/// The dialog is bound to the same document, so a printer chosen on OK is stored in it
		/// before the viewer prints. The current page is then previewed again with those settings.
		/// </summary>
		protected void actPrintExecute()
		{
			printDialog.AllowPrintToFile = false;
			printDialog.Document = document;
			if (printDialog.ShowDialog() == global::System.Windows.Forms.DialogResult.OK)
			{
				previewControl.GIS_Viewer.Print(printDialog.Document);
				statusBar.Panels[0].Text = previewControl.Preview(document, currentPage);
			}
			actUpdate();
		}
		
		/// <summary>
		/// Page setup edits the document's page settings in place; the preview is rebuilt only when
		/// the user confirms with OK.
		/// </summary>
		protected void actPrinterSetupExecute()
		{
			pageSetupDialog.Document = document;

			pageSetupDialog.AllowPrinter = true;

			if (pageSetupDialog.ShowDialog() == global::System.Windows.Forms.DialogResult.OK)
			{
				statusBar.Panels[0].Text = previewControl.Preview(document, currentPage);
			}
			actUpdate();
		}
		
		protected void actPrevPageExecute()
		{
			// The page never drops below 1; from page 1 it stays at 1.
			currentPage = System.Math.Max(1, currentPage - 1);
			statusBar.Panels[0].Text = previewControl.Preview(document, currentPage);
			actUpdate();
		}
		
		protected void actNextPageExecute()
		{
			// 9999 is an upper bound; actUpdate also disables Next once the control reports its
			// last page.
			currentPage = System.Math.Min(9999, currentPage + 1);
			statusBar.Panels[0].Text = previewControl.Preview(document, currentPage);
			actUpdate();
		}
		
		/// <summary>
		/// Passes the form's Name to the handler; with no handler it only refreshes the buttons.
		/// </summary>
		protected void actHelpExecute(object _sender)
		{
			if (FOnHelp != null)
			{
				FOnHelp(_sender, new LorlaRel.NDK.TGIS_HelpEventArgs(this.Name));
			}
			actUpdate();
		}

		/// <summary>
		/// Needs document to be set, which Preview does before ShowDialog. Print needs an installed
		/// printer and valid printer settings on the document, while setup needs only an installed
		/// printer. Example: on page 1, Previous is disabled; on page 2, it is enabled.
		/// </summary>
		protected void actUpdate()
		{
			bool printerValid;

			printerValid = true;
			pageLabel.Text = currentPage.ToString();
			tbMainPrint.Enabled = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0 && document.PrinterSettings.IsValid == printerValid;
			tbMainPrinterSetup.Enabled = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0;
			tbMainPrev.Enabled = currentPage > 1;
			tbViewNext.Enabled = !previewControl.IsLastPage;
			tbViewHelp.Visible = FOnHelp != null;
		}
		
		#region Properties Access
		
		#region Property GIS_Viewer
		internal TGIS_Viewer GetViewer()
		{
			TGIS_Viewer result = default(TGIS_Viewer);
			result = previewControl.GIS_Viewer; return result;
		}
		
		internal void SetViewer(TGIS_Viewer value)
		{
			// Assigns and repaints only when the new viewer differs by object.Equals.
			if (!object.Equals(previewControl.GIS_Viewer, value))
			{
				previewControl.GIS_Viewer = value;
				Update();
			}
		}
		#endregion  //  GIS_Viewer
		#endregion  //  Properties Access
		
		internal void SetHelpHandler(TGIS_HelpEvent _value)
		{
			// Setting the handler also shows or hides the help button at once, without waiting for
			// actUpdate.
			FOnHelp = _value; tbViewHelp.Visible = FOnHelp != null;
		}
		
		
		[System.ComponentModel.Browsable(false)]
		public TGIS_Viewer GIS_Viewer
		{
			get
			{
				TGIS_Viewer result = default(TGIS_Viewer);
				result = GetViewer(); return result;
			}

			set
			{
				SetViewer(value);
			}
		}
		
		#region Method Preview
		public void Preview(System.Drawing.Printing.PrintDocument _printer)
		{
			// Does nothing without a viewer or a document; otherwise it blocks until the dialog
			// closes.
			if (GIS_Viewer != null && (_printer != null))
			{
				document = _printer;
				currentPage= 1;
				statusBar.Panels[0].Text = previewControl.Preview(document, currentPage);
				ShowDialog();
			}
		}
		#endregion  //  Method Preview
		
		#region Event "Help"
		[System.ComponentModel.Browsable(false)]
		public event TGIS_HelpEvent Help
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			add
			{
				// Adding only combines delegates; the help button becomes visible at the next
				// actUpdate.
				FOnHelp = System.Delegate.Combine(FOnHelp, value) as LorlaRel.NDK.TGIS_HelpEvent;
			}
			
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			remove
			{
				// Removing goes through SetHelpHandler, so the help button hides as soon as the
				// last handler is removed.
				SetHelpHandler(System.Delegate.Remove(FOnHelp, value) as LorlaRel.NDK.TGIS_HelpEvent);
			}
		}
		#endregion  //  Help
		#region ClassInitializer
		[global::System.Runtime.InteropServices.ComVisibleAttribute(false)]
		[global::System.CLSCompliantAttribute(false)]
		public class PreviewFormFactory : Elrevia.Delphi.ClassRef
		{
			/// <summary>
			/// Shared factory created by the static constructor below.
			/// </summary>
			public static PreviewFormFactory Instance;
			
			public PreviewFormFactory()
			{
				FInstanceTypeHandle = typeof(LorlaRel.NDK.TGIS_ControlPrintPreviewFrm).TypeHandle;
			}
			
			static PreviewFormFactory()
			{
				Instance = new PreviewFormFactory();
				// Also ensures the form's static initializer has run before any form is created.
				global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.TGIS_ControlPrintPreviewFrm).TypeHandle);
			}
			
			/// <summary>
			/// Returns a new, unshown form on each call.
			/// </summary>
			public virtual object CreateForm()
			{
				TGIS_ControlPrintPreviewFrm result = default(TGIS_ControlPrintPreviewFrm);
				result = new TGIS_ControlPrintPreviewFrm(); return result;
			}
		}
		#endregion  //  ClassInitializer
	}
}
