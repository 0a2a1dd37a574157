/*
 * Runs a modal three-page wizard that rebuilds a vector layer's render parameters, either as one
 * section per distinct field value or as one continuous range. Execute fills the field list from
 * the layer and shows the dialog, and Next and Previous move wizardStep between panels that are
 * stacked on top of each other. After each move, UpdateControlStates enables or shows controls for
 * the current page. Apply rewrites a copy of the parameter list and assigns it back to the
 * caller's list. Distinct values gathered on the first Next are held in values, which this form
 * owns and frees in Dispose.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.Drawing;
using System.Runtime.InteropServices;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
using Math = System.Math;
using LorlaRel.NDK.Units;
using StringListLayouts;

namespace LorlaRel.NDK
{
	#pragma warning disable 1591

	/// <summary>
	/// Vectorial legend wizard.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisControlLegendVectorWizWFrm")]
	public partial class TGIS_ControlLegendVectorWiz 
		: System.Windows.Forms.Form
	{
		private System.Windows.Forms.Button btnClose;
		private System.Windows.Forms.Button btnHelp;
		private System.Windows.Forms.Panel tabQuery;
		private System.Windows.Forms.ComboBox cbField;
		private System.Windows.Forms.Label lblSelect;
		private System.Windows.Forms.Panel tabValue;
		private System.Windows.Forms.RadioButton rdbUnique;
		private System.Windows.Forms.Label lblUnique;
		private System.Windows.Forms.TextBox memUnique;
		private System.Windows.Forms.RadioButton rdbContinous;
		private System.Windows.Forms.Label lblMax;
		private System.Windows.Forms.Label lblMin;
		private System.Windows.Forms.CheckBox chkLog;
		private System.Windows.Forms.CheckBox chkAvg;
		private TGIS_SpinEdit seMin;
		private System.Windows.Forms.Panel tabShape;
		private System.Windows.Forms.GroupBox grpShape;
		private System.Windows.Forms.RadioButton rdbMarker;
		private System.Windows.Forms.RadioButton rdbLine;
		private System.Windows.Forms.RadioButton rdbArea;
		private System.Windows.Forms.GroupBox grpValue;
		private System.Windows.Forms.RadioButton rbdSize;
		private System.Windows.Forms.RadioButton rbdColor;
		private System.Windows.Forms.RadioButton rbdTransparency;
		private System.Windows.Forms.RadioButton rbdRange;
		private System.Windows.Forms.Button btnPrevious;
		private System.Windows.Forms.Button btnNext;
		private System.Windows.Forms.Button btnApply;
		private TGIS_SpinEdit seMax;
		private TGIS_SpinEdit seAvg;

		private System.ComponentModel.Container components;

		/// <summary>
		/// Help callback passed to Execute; the Help button is visible only when it is set, and F1
		/// raises it too.
		/// </summary>
		protected internal TGIS_HelpEvent pOnHelp;
		internal TGIS_LayerVector layer;
		internal TGIS_ParamsList parameters;
		/// <summary>
		/// Current page: 0 chooses the field, 1 chooses unique or continuous values, and 2 chooses
		/// the shape and the property to vary. GoNext and GoBack keep it within 0 to 2.
		/// </summary>
		internal int wizardStep;
		internal object selectedValue;
		internal object fallbackValue;
		internal int valueIndex;
		/// <summary>
		/// When true, btnApply_Click builds each value's query with a quoted string; otherwise it
		/// formats the value as a dot-separated float.
		/// </summary>
		internal bool quoteValues;
		/// <summary>
		/// Distinct values added through AddUniqueValue, in insertion order; btnApply_Click creates
		/// one render section for each.
		/// </summary>
		internal TGIS_VariantList values;
		/// <summary>
		/// Set once a distinct value is rejected because 99 are already held; it makes the default
		/// section's legend show.
		/// </summary>
		internal bool valueLimitReached;
		/// <summary>
		/// Also makes the default section's legend show when the unique-value branch of Apply runs.
		/// </summary>
		internal bool otherLegendEnabled;
		/// <summary>
		/// Shape type that preselects the marker, line or area option when moving from page 1 to
		/// page 2.
		/// </summary>
		internal TGIS_ShapeType shapeType;

		/// <summary>
		/// Standard constructor. Creates form and all it's components.
		/// </summary>
		public TGIS_ControlLegendVectorWiz()
		{
			// CreateSpinEdits must follow InitializeComponent because it adds the spin edits to
			// tabValue, which that method creates.
			InitializeComponent();
			CreateSpinEdits();
			ApplyLocalization();
		}

		/// <summary>
		/// Forces the class constructor of the named unit type to run before this form is first
		/// used.
		/// </summary>
		static TGIS_ControlLegendVectorWiz() 
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
				typeof(LorlaRel.NDK.Units.GisControlLegendVectorWizWFrm).TypeHandle);
		}
		
		/// <summary>
		/// Creates every control and places the three page panels side by side; Execute later moves
		/// them onto one spot.
		/// </summary>
		private void InitializeComponent()
		{
			this.btnClose = new System.Windows.Forms.Button();
			this.btnHelp = new System.Windows.Forms.Button();
			this.tabQuery = new System.Windows.Forms.Panel();
			this.cbField = new System.Windows.Forms.ComboBox();
			this.lblSelect = new System.Windows.Forms.Label();
			this.tabValue = new System.Windows.Forms.Panel();
			this.chkLog = new System.Windows.Forms.CheckBox();
			this.chkAvg = new System.Windows.Forms.CheckBox();
			this.lblMax = new System.Windows.Forms.Label();
			this.lblMin = new System.Windows.Forms.Label();
			this.rdbContinous = new System.Windows.Forms.RadioButton();
			this.memUnique = new System.Windows.Forms.TextBox();
			this.lblUnique = new System.Windows.Forms.Label();
			this.rdbUnique = new System.Windows.Forms.RadioButton();
			this.tabShape = new System.Windows.Forms.Panel();
			this.grpValue = new System.Windows.Forms.GroupBox();
			this.rbdRange = new System.Windows.Forms.RadioButton();
			this.rbdTransparency = new System.Windows.Forms.RadioButton();
			this.rbdColor = new System.Windows.Forms.RadioButton();
			this.rbdSize = new System.Windows.Forms.RadioButton();
			this.grpShape = new System.Windows.Forms.GroupBox();
			this.rdbArea = new System.Windows.Forms.RadioButton();
			this.rdbLine = new System.Windows.Forms.RadioButton();
			this.rdbMarker = new System.Windows.Forms.RadioButton();
			this.btnPrevious = new System.Windows.Forms.Button();
			this.btnNext = new System.Windows.Forms.Button();
			this.btnApply = new System.Windows.Forms.Button();
			this.tabQuery.SuspendLayout();
			this.tabValue.SuspendLayout();
			this.tabShape.SuspendLayout();
			this.grpValue.SuspendLayout();
			this.grpShape.SuspendLayout();
			this.SuspendLayout();
			// 
			// btnClose
			// 
			this.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnClose.Location = new System.Drawing.Point(368, 8);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size(73, 25);
			this.btnClose.TabIndex = 0;
			this.btnClose.Text = "";
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
			// 
			// btnHelp
			// 
			this.btnHelp.Location = new System.Drawing.Point(368, 40);
			this.btnHelp.Name = "btnHelp";
			this.btnHelp.Size = new System.Drawing.Size(73, 25);
			this.btnHelp.TabIndex = 1;
			this.btnHelp.Text = "";
			this.btnHelp.Click += new System.EventHandler(this.btnHelp_Click);
			// 
			// tabQuery
			// 
			this.tabQuery.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.tabQuery.Controls.Add(this.cbField);
			this.tabQuery.Controls.Add(this.lblSelect);
			this.tabQuery.Location = new System.Drawing.Point(8, 8);
			this.tabQuery.Name = "tabQuery";
			this.tabQuery.Size = new System.Drawing.Size(353, 217);
			this.tabQuery.TabIndex = 2;
			// 
			// cbField
			// 
			this.cbField.Location = new System.Drawing.Point(8, 32);
			this.cbField.Name = "cbField";
			this.cbField.Size = new System.Drawing.Size(337, 21);
			this.cbField.TabIndex = 1;
			// 
			// lblSelect
			// 
			this.lblSelect.Location = new System.Drawing.Point(8, 16);
			this.lblSelect.Name = "lblSelect";
			this.lblSelect.Size = new System.Drawing.Size(336, 13);
			this.lblSelect.TabIndex = 0;
			this.lblSelect.Text = "";
			// 
			// tabValue
			// 
			this.tabValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.tabValue.Controls.Add(this.chkLog);
			this.tabValue.Controls.Add(this.chkAvg);
			this.tabValue.Controls.Add(this.lblMax);
			this.tabValue.Controls.Add(this.lblMin);
			this.tabValue.Controls.Add(this.rdbContinous);
			this.tabValue.Controls.Add(this.memUnique);
			this.tabValue.Controls.Add(this.lblUnique);
			this.tabValue.Controls.Add(this.rdbUnique);
			this.tabValue.Location = new System.Drawing.Point(488, 8);
			this.tabValue.Name = TextHelpers.DecodeBase64Unicode("cABuAGwAQQBuAGEAbAB5AHoAZQA=");
			this.tabValue.Size = new System.Drawing.Size(353, 217);
			this.tabValue.TabIndex = 3;
			// 
			// chkLog
			// 
			this.chkLog.Location = new System.Drawing.Point(208, 152);
			this.chkLog.Name = TextHelpers.DecodeBase64Unicode("YwBoAGsAQQBuAGEAbAB5AHoAZQBMAG8AZwA=");
			this.chkLog.Size = new System.Drawing.Size(137, 17);
			this.chkLog.TabIndex = 10;
			this.chkLog.Text = TextHelpers.DecodeBase64Unicode("YwBoAGsAQQBuAGEAbAB5AHoAZQBMAG8AZwA=");
			// 
			// chkAvg
			// 
			this.chkAvg.Location = new System.Drawing.Point(208, 112);
			this.chkAvg.Name = TextHelpers.DecodeBase64Unicode("YwBoAGsAQQBuAGEAbAB5AHoAZQBBAHYAZwA=");
			this.chkAvg.Size = new System.Drawing.Size(137, 17);
			this.chkAvg.TabIndex = 8;
			this.chkAvg.Text = TextHelpers.DecodeBase64Unicode("YwBoAGsAQQBuAGEAbAB5AHoAZQBBAHYAZwA=");
			this.chkAvg.CheckedChanged += new System.EventHandler(this.chkAvg_CheckedChanged);
			// 
			// lblMax
			// 
			this.lblMax.Location = new System.Drawing.Point(208, 72);
			this.lblMax.Name = TextHelpers.DecodeBase64Unicode("bABiAGwAQQBuAGEAbAB5AHoAZQBNAGEAeAA=");
			this.lblMax.Size = new System.Drawing.Size(67, 13);
			this.lblMax.TabIndex = 6;
			this.lblMax.Text = TextHelpers.DecodeBase64Unicode("bABiAGwAQQBuAGEAbAB5AHoAZQBNAGEAeAA=");
			// 
			// lblMin
			// 
			this.lblMin.Location = new System.Drawing.Point(208, 32);
			this.lblMin.Name = TextHelpers.DecodeBase64Unicode("bABiAGwAQQBuAGEAbAB5AHoAZQBNAGkAbgA=");
			this.lblMin.Size = new System.Drawing.Size(64, 13);
			this.lblMin.TabIndex = 4;
			this.lblMin.Text = TextHelpers.DecodeBase64Unicode("bABiAGwAQQBuAGEAbAB5AHoAZQBNAGkAbgA=");
			// 
			// rdbContinous
			// 
			this.rdbContinous.Location = new System.Drawing.Point(184, 8);
			this.rdbContinous.Name = TextHelpers.DecodeBase64Unicode("cgBkAGIAQQBuAGEAbAB5AHoAZQBDAG8AbgB0AGkAbgBvAHUAcwA=");
			this.rdbContinous.Size = new System.Drawing.Size(161, 17);
			this.rdbContinous.TabIndex = 3;
			this.rdbContinous.Text = TextHelpers.DecodeBase64Unicode("cgBkAGIAQQBuAGEAbAB5AHoAZQBDAG8AbgB0AGkAbgBvAHUAcwA=");
			this.rdbContinous.Click += new System.EventHandler(this.rdbContinous_Click);
			// 
			// memUnique
			// 
			this.memUnique.Location = new System.Drawing.Point(40, 48);
			this.memUnique.Multiline = true;
			this.memUnique.Name = TextHelpers.DecodeBase64Unicode("bQBlAG0AQQBuAGEAbAB5AHoAZQBVAG4AaQBxAHUAZQA=");
			this.memUnique.ReadOnly = true;
			this.memUnique.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.memUnique.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.memUnique.Size = new System.Drawing.Size(137, 113);
			this.memUnique.TabIndex = 2;
			this.memUnique.Text = "";
			// 
			// lblUnique
			// 
			this.lblUnique.Location = new System.Drawing.Point(40, 32);
			this.lblUnique.Name = TextHelpers.DecodeBase64Unicode("bABiAGwAQQBuAGEAbAB5AHoAZQBVAG4AaQBxAHUAZQA=");
			this.lblUnique.Size = new System.Drawing.Size(81, 13);
			this.lblUnique.TabIndex = 1;
			this.lblUnique.Text = TextHelpers.DecodeBase64Unicode("bABiAGwAQQBuAGEAbAB5AHoAZQBVAG4AaQBxAHUAZQA=");
			// 
			// rdbUnique
			// 
			this.rdbUnique.Location = new System.Drawing.Point(16, 8);
			this.rdbUnique.Name = TextHelpers.DecodeBase64Unicode("cgBkAGIAQQBuAGEAbAB5AHoAZQBVAG4AaQBxAHUAZQA=");
			this.rdbUnique.Size = new System.Drawing.Size(161, 17);
			this.rdbUnique.TabIndex = 0;
			this.rdbUnique.Text = TextHelpers.DecodeBase64Unicode("cgBkAGIAQQBuAGEAbAB5AHoAZQBVAG4AaQBxAHUAZQA=");
			this.rdbUnique.Click += new System.EventHandler(this.rdbUnique_Click);
			// 
			// tabShape
			// 
			this.tabShape.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.tabShape.Controls.Add(this.grpValue);
			this.tabShape.Controls.Add(this.grpShape);
			this.tabShape.Location = new System.Drawing.Point(488, 232);
			this.tabShape.Name = "tabShape";
			this.tabShape.Size = new System.Drawing.Size(353, 217);
			this.tabShape.TabIndex = 4;
			// 
			// grpValue
			// 
			this.grpValue.Controls.Add(this.rbdRange);
			this.grpValue.Controls.Add(this.rbdTransparency);
			this.grpValue.Controls.Add(this.rbdColor);
			this.grpValue.Controls.Add(this.rbdSize);
			this.grpValue.Location = new System.Drawing.Point(184, 8);
			this.grpValue.Name = "grpValue";
			this.grpValue.Size = new System.Drawing.Size(153, 121);
			this.grpValue.TabIndex = 1;
			this.grpValue.TabStop = false;
			this.grpValue.Text = "";
			// 
			// rbdRange
			// 
			this.rbdRange.Location = new System.Drawing.Point(8, 96);
			this.rbdRange.Name = "rbdRange";
			this.rbdRange.Size = new System.Drawing.Size(137, 17);
			this.rbdRange.TabIndex = 3;
			this.rbdRange.Text = "";
			// 
			// rbdTransparency
			// 
			this.rbdTransparency.Location = new System.Drawing.Point(8, 72);
			this.rbdTransparency.Name = "rbdTransparency";
			this.rbdTransparency.Size = new System.Drawing.Size(137, 17);
			this.rbdTransparency.TabIndex = 2;
			this.rbdTransparency.Text = "";
			// 
			// rbdColor
			// 
			this.rbdColor.Checked = true;
			this.rbdColor.Location = new System.Drawing.Point(8, 48);
			this.rbdColor.Name = "rbdColor";
			this.rbdColor.Size = new System.Drawing.Size(137, 17);
			this.rbdColor.TabIndex = 1;
			this.rbdColor.TabStop = true;
			this.rbdColor.Text = "";
			// 
			// rbdSize
			// 
			this.rbdSize.Location = new System.Drawing.Point(8, 24);
			this.rbdSize.Name = "rbdSize";
			this.rbdSize.Size = new System.Drawing.Size(137, 17);
			this.rbdSize.TabIndex = 0;
			this.rbdSize.Text = "";
			// 
			// grpShape
			// 
			this.grpShape.Controls.Add(this.rdbArea);
			this.grpShape.Controls.Add(this.rdbLine);
			this.grpShape.Controls.Add(this.rdbMarker);
			this.grpShape.Location = new System.Drawing.Point(16, 8);
			this.grpShape.Name = TextHelpers.DecodeBase64Unicode("ZwByAHAAUgBlAG4AZABlAHIARgBlAGEAdAB1AHIAZQA=");
			this.grpShape.Size = new System.Drawing.Size(153, 121);
			this.grpShape.TabIndex = 0;
			this.grpShape.TabStop = false;
			this.grpShape.Text = TextHelpers.DecodeBase64Unicode("ZwByAHAAUgBlAG4AZABlAHIARgBlAGEAdAB1AHIAZQA=");
			// 
			// rdbArea
			// 
			this.rdbArea.Location = new System.Drawing.Point(8, 72);
			this.rdbArea.Name = TextHelpers.DecodeBase64Unicode("cgBkAGIAUgBlAG4AZABlAHIAQQByAGUAYQA=");
			this.rdbArea.Size = new System.Drawing.Size(137, 17);
			this.rdbArea.TabIndex = 2;
			this.rdbArea.Text = TextHelpers.DecodeBase64Unicode("cgBkAGIAUgBlAG4AZABlAHIAQQByAGUAYQA=");
			// 
			// rdbLine
			// 
			this.rdbLine.Location = new System.Drawing.Point(8, 48);
			this.rdbLine.Name = TextHelpers.DecodeBase64Unicode("cgBkAGIAUgBlAG4AZABlAHIATABpAG4AZQA=");
			this.rdbLine.Size = new System.Drawing.Size(137, 17);
			this.rdbLine.TabIndex = 1;
			this.rdbLine.Text = TextHelpers.DecodeBase64Unicode("cgBkAGIAUgBlAG4AZABlAHIATABpAG4AZQA=");
			// 
			// rdbMarker
			// 
			this.rdbMarker.Location = new System.Drawing.Point(8, 24);
			this.rdbMarker.Name = TextHelpers.DecodeBase64Unicode("cgBkAGIAUgBlAG4AZABlAHIATQBhAHIAawBlAHIA");
			this.rdbMarker.Size = new System.Drawing.Size(137, 17);
			this.rdbMarker.TabIndex = 0;
			this.rdbMarker.Text = TextHelpers.DecodeBase64Unicode("cgBkAGIAUgBlAG4AZABlAHIATQBhAHIAawBlAHIA");
			// 
			// btnPrevious
			// 
			this.btnPrevious.Location = new System.Drawing.Point(200, 192);
			this.btnPrevious.Name = TextHelpers.DecodeBase64Unicode("YgB0AG4AUAByAGUAdgBpAG8AdQBzAFAAYQBnAGUA");
			this.btnPrevious.Size = new System.Drawing.Size(73, 25);
			this.btnPrevious.TabIndex = 5;
			this.btnPrevious.Text = TextHelpers.DecodeBase64Unicode("YgB0AG4AUAByAGUAdgBpAG8AdQBzAFAAYQBnAGUA");
			this.btnPrevious.Click += new System.EventHandler(this.btnPrevious_Click);
			// 
			// btnNext
			// 
			this.btnNext.Location = new System.Drawing.Point(280, 192);
			this.btnNext.Name = "btnNext";
			this.btnNext.Size = new System.Drawing.Size(73, 25);
			this.btnNext.TabIndex = 6;
			this.btnNext.Text = "";
			this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
			// 
			// btnApply
			// 
			this.btnApply.Location = new System.Drawing.Point(280, 232);
			this.btnApply.Name = TextHelpers.DecodeBase64Unicode("YgB0AG4AQQBwAHAAbAB5AA==");
			this.btnApply.Size = new System.Drawing.Size(73, 25);
			this.btnApply.TabIndex = 7;
			this.btnApply.Text = TextHelpers.DecodeBase64Unicode("YgB0AG4AQQBwAHAAbAB5AA==");
			this.btnApply.Click += new System.EventHandler(this.btnApply_Click);

			AcceptButton = this.btnApply;
			AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			CancelButton = this.btnClose;
			ClientSize = new System.Drawing.Size(896, 462);
			Controls.Add(this.btnApply);
			Controls.Add(this.btnNext);
			Controls.Add(this.btnPrevious);
			Controls.Add(this.tabShape);
			Controls.Add(this.tabValue);
			Controls.Add(this.tabQuery);
			Controls.Add(this.btnHelp);
			Controls.Add(this.btnClose);
			FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			KeyPreview = true;
			Location = new System.Drawing.Point(115, 127);
			MaximizeBox = false;
			MinimizeBox = false;
			Name = "";
			ShowInTaskbar = false;
			StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			Text = TextHelpers.DecodeBase64Unicode("RwBJAFMAXwBDAG8AbgB0AHIAbwBsAEwAZQBnAGUAbgBkAFYAZQBjAHQAbwByAFcAaQB6AA==");
			this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.WizardForm_KeyDown);
			Load += new System.EventHandler(this.WizardForm_Load);
			this.tabQuery.ResumeLayout(false);
			this.tabValue.ResumeLayout(false);
			this.tabShape.ResumeLayout(false);
			this.grpValue.ResumeLayout(false);
			this.grpShape.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		/// <summary>
		/// Handle component's event.
		/// Close form and returns DialogResult - Cancel.
		/// </summary>
		/// <param name="Sender">
		/// event invoker
		/// </param>
		/// <param name="e">
		/// event data
		/// </param>
		private void btnClose_Click(object Sender, 
			System.EventArgs e)
		{
			// Setting DialogResult on a modal form closes it, and ShowDialog in Execute returns
			// Cancel.
			DialogResult = DialogResult.Cancel;
		}

		/// <summary>
		/// Handle component's event
		/// Emits event.
		/// </summary>
		/// <param name="Sender">
		/// event invoker
		/// </param>
		/// <param name="e">
		/// event data
		/// </param>
		private void btnHelp_Click(object Sender, 
			System.EventArgs e)
		{
			// The form's Name is passed as the help context.
			if (pOnHelp != null)
				pOnHelp( this, new TGIS_HelpEventArgs( Name ) );
		}

		/// <summary>
		/// Handle component's event.
		/// </summary>
		/// <param name="Sender">
		/// event invoker
		/// </param>
		/// <param name="e">
		/// event data
		/// </param>
		private void btnPrevious_Click(object Sender, 
			System.EventArgs e)
		{
			// Refreshes after the step changes so the controls match the page now shown.
			GoBack(Sender, e);
			UpdateControlStates();

		}

		/// <summary>
		/// Handle component's event.
		/// </summary>
		/// <param name="Sender">
		/// event invoker
		/// </param>
		/// <param name="e">
		/// event data
		/// </param>
		private void btnNext_Click(object Sender, 
			System.EventArgs e)
		{
			GoNext(Sender, e);
			UpdateControlStates();
		}

		/// <summary>
		/// Handle component's event.
		/// </summary>
		/// <param name="Sender">
		/// event invoker
		/// </param>
		/// <param name="e">
		/// event data
		/// </param>
		private void btnApply_Click(object Sender, 
			System.EventArgs e)
		{
			TGIS_ParamsSectionVector pv;
			int                      i;
			int                      v;
			int                      maxV;
			int                      c;
			// Working copy, so the caller's list is changed only if every step below succeeds.
			TGIS_ParamsList          pl = new TGIS_ParamsList();
			Color                    clr;
    
			try
			{
				pl.Assign( parameters ) ;

				// Deletes every section except index 0, so the rebuilt list always starts from the
				// first existing section.
				for (i = pl.Count - 1; i >= 1; i--)
				{
					pl.Selected = i;
					pl.Delete() ;
				}

				// Unique mode keeps section 0 as the catch-all "other" entry and appends one
				// section per collected value.
				if (rdbUnique.Checked)
				{
					pv = (pl[0]) as TGIS_ParamsSectionVector;
					pv.Visible = true;
					pv.Render.Expression = "";
					// With an empty values list the loop does not run, and only the default
					// section is written.
					maxV = values.Count - 1;
					for (v = 0; v <= maxV; v++)
					{
						String s = "";
						pl.Add();
						pv = (pl[pl.Count - 1]) as TGIS_ParamsSectionVector;
						pv.Visible = true;
						pv.Render.Expression = "";
						if (quoteValues)
						{
							s = SysUtils.Format(TextHelpers.DecodeBase64Unicode("JQBzAD0AJQBzAA==") 
							                    , new object[] { cbField.Text,
							                                     SysUtils.QuotedStr(VariantHelper.op_Implicit(values[v]), '\'')});
						}
						else
						{
							s = SysUtils.Format(TextHelpers.DecodeBase64Unicode("JQBzAD0AJQBzAA==") 
							                    , new object[] { cbField.Text,
							                                     GisDefs.DotFloatToStr(VariantHelper.op_Implicit(values[v]))});
						}
						// Integer step that spreads values over 1 to 250. For 4 values, v = 0, 1,
						// 2, 3 gives 0 (raised to 1), 62, 125 and 187.
						c = System.Math.Max(1, v * 250 / values.Count);
						// Three separate random numbers are shifted into the three byte positions
						// of a Win32 color value, so each section gets its own color.
						clr = ColorTranslator.FromWin32(
						                    ((Elrevia.Delphi.Units.System.Random( 255 )<<8)<<8)+
					                        ((Elrevia.Delphi.Units.System.Random( 255 )<<8))+
					                        Elrevia.Delphi.Units.System.Random( 255 ) );

						// Only the property picked in the value group is set. Marker size is
						// offset by 15, so the smallest is 16.
						if (rdbMarker.Checked)
						{
							if (rbdSize.Checked)
								pv.Marker.Size = c + 15;
							else if (rbdColor.Checked)
								pv.Marker.Color = clr;
							else if (rbdTransparency.Checked)
								pv.Marker.OutlineWidth = c;
							else if (rbdRange.Checked)
								pv.Marker.OutlineColor = clr;
							pv.Marker.ShowLegend = true;
						}
						else if (rdbLine.Checked)
						{
							if (rbdSize.Checked)
								pv.Line.Width = c;
							else if (rbdColor.Checked)
								pv.Line.Color = clr;
							else if (rbdTransparency.Checked)
								pv.Line.OutlineWidth = c;
							else if (rbdRange.Checked)
								pv.Line.OutlineColor = clr;
							pv.Line.ShowLegend = true;
						}
						else if (rdbArea.Checked)
						{
							// Areas have no size branch; page 2 disables the size option unless
							// marker or line is checked.
							if (rbdColor.Checked)
								pv.Area.Color = clr;
							else if (rbdTransparency.Checked)
								pv.Area.OutlineWidth = c;
							else if (rbdRange.Checked)
								pv.Area.OutlineColor = clr;
							pv.Area.ShowLegend = true;
						}

						// The legend shows the raw value as text, not the formatted query.
						pv.Legend = VariantHelper.op_Implicit(values[v]);
						// A section that already has a query keeps it, combined through a format
						// string with the new condition; otherwise the condition becomes the whole
						// query.
						if ((pv.Query != "") && (s != ""))
							pv.Query =
								SysUtils.Format(TextHelpers.DecodeBase64Unicode("KAAlAHMAKQAgAEEATgBEACAAKAAlAHMAKQA="),
							new object[] {pv.Query, s});
						else
							pv.Query = s;
					}

					// Section 0 is reset to fixed defaults for whichever property was chosen.
					pv = (pl[0]) as TGIS_ParamsSectionVector;
					if (rdbMarker.Checked)
					{
						if (rbdSize.Checked)
							pv.Marker.Size = 150;
						else if (rbdColor.Checked)
							pv.Marker.Color = Color.Red;
						else if (rbdTransparency.Checked)
							pv.Marker.OutlineWidth = 0;
						else if (rbdRange.Checked)
							pv.Marker.OutlineColor = Color.Black;
						// The "other" entry appears in the legend only when values were dropped at
						// the limit or when otherLegendEnabled is set.
						pv.Marker.ShowLegend = valueLimitReached || otherLegendEnabled;
					}
					else if (rdbLine.Checked)
					{
						if (rbdSize.Checked)
							pv.Line.Width = 1;
						else if (rbdColor.Checked)
							pv.Line.Color = Color.Black;
						else if (rbdTransparency.Checked)
							pv.Line.OutlineWidth = 0;
						else if (rbdRange.Checked)
							pv.Line.OutlineColor = Color.Black;
						pv.Line.ShowLegend = valueLimitReached || otherLegendEnabled;
					}
					else if (rdbArea.Checked)
					{
						if (rbdColor.Checked)
							pv.Area.Color = Color.Gray;
						else if (rbdTransparency.Checked)
							pv.Area.OutlineWidth = 1;
						else if (rbdRange.Checked)
							pv.Area.OutlineColor = Color.Black;
						pv.Area.ShowLegend = valueLimitReached || otherLegendEnabled;
					}
					pv.Legend = GisResource.GIS_RS_LEGEND_TEXT_OTHER;
				}
				else
				{
					// After the deletions this is section 0. Continuous mode writes a single
					// ranged render rather than per-value sections.
					pv = (pl[pl.Count - 1]) as TGIS_ParamsSectionVector;
					pv.Visible = true;
					pv.Render.Expression = "";
					pv.Render.Expression = cbField.Text;
					// With the average option, values are split at seAvg: the main range covers
					// seAvg to seMax, and the extra range covers seMin to seAvg.
					if (chkAvg.Checked)
					{
						pv.Render.MinVal = GisDefs.DotStrToFloat(seAvg.Text);
						pv.Render.MaxVal = GisDefs.DotStrToFloat(seMax.Text);
						// Both ranges use 5 zones; the sign becomes negative when the log option
						// is checked.
						if (chkLog.Checked)
							pv.Render.Zones = -5;
						else
							pv.Render.Zones = 5;
						pv.Render.MinValEx = GisDefs.DotStrToFloat(seMin.Text);
						pv.Render.MaxValEx = GisDefs.DotStrToFloat(seAvg.Text);
						if (chkLog.Checked)
							pv.Render.ZonesEx = -5;
						else
							pv.Render.ZonesEx = 5;
					}
					else
					{
						pv.Render.MinVal = GisDefs.DotStrToFloat(seMin.Text);
						pv.Render.MaxVal = GisDefs.DotStrToFloat(seMax.Text);
						if (chkLog.Checked)
							pv.Render.Zones = -5;
						else
							pv.Render.Zones = 5;
						// Without the average option, the extra range is cleared to zero so no
						// second range applies.
						pv.Render.MinValEx = 0;
						pv.Render.MaxValEx = 0;
						pv.Render.ZonesEx = 0;
					}

					c = -268435455;
					clr = ColorTranslator.FromWin32( 16382457 );
					if (rdbMarker.Checked)
					{
						if (rbdSize.Checked)
							pv.Marker.Size = c + 15;
						else if (rbdColor.Checked)
							pv.Marker.Color = clr;
						else if (rbdTransparency.Checked)
							pv.Marker.OutlineWidth = c;
						else if (rbdRange.Checked)
							pv.Marker.OutlineColor = clr;
						pv.Marker.ShowLegend = true;
					}
					else if (rdbLine.Checked)
					{
						if (rbdSize.Checked)
							pv.Line.Width = c;
						else if (rbdColor.Checked)
							pv.Line.Color = clr;
						else if (rbdTransparency.Checked)
							pv.Line.OutlineWidth = c;
						else if (rbdRange.Checked)
							pv.Line.OutlineColor = clr;
						pv.Line.ShowLegend = true;
					}
					else if (rdbArea.Checked)
					{
						if (rbdColor.Checked)
							pv.Area.Color = clr;
						else if (rbdTransparency.Checked)
							pv.Area.OutlineWidth = c;
						else if (rbdRange.Checked)
							pv.Area.OutlineColor = clr;
						pv.Area.ShowLegend = true;
					}
				}

				// The caller's list changes only here, after the whole rebuild has completed.
				parameters.Assign( pl ) ;
			}
			finally
			{
				// The working copy is freed even when an exception escapes. In that case
				// DialogResult is not set to OK, and the form stays open.
				pl.Free()  ;
			}

			// Closes the modal dialog with OK once the parameters have been replaced.
			DialogResult = DialogResult.OK;
		}

		/// <summary>
		/// Handle component's event.
		/// </summary>
		/// <param name="Sender">
		/// event invoker
		/// </param>
		/// <param name="e">
		/// event data
		/// </param>
		private void WizardForm_KeyDown(object Sender, 
			System.Windows.Forms.KeyEventArgs e)
		{
			// Escape cancels and F1 asks for help. Enter advances through GoNext directly;
			// KeyPreview lets the form see these keys before the focused control.
			if (e.KeyCode == System.Windows.Forms.Keys.Escape)
				btnClose_Click(Sender, e)  ;
			else if (e.KeyCode == System.Windows.Forms.Keys.Enter)
				GoNext(Sender, e)  ;
			else if (e.KeyCode == System.Windows.Forms.Keys.F1)
				btnHelp_Click(Sender, e)  ;
		}

		/// <summary>
		/// Handle component's event.
		/// </summary>
		/// <param name="Sender">
		/// event invoker
		/// </param>
		/// <param name="e">
		/// event data
		/// </param>
		private void rdbUnique_Click(object Sender, 
			System.EventArgs e)
		{
			UpdateControlStates();
		}

		/// <summary>
		/// Handle component's event.
		/// </summary>
		/// <param name="Sender">
		/// event invoker
		/// </param>
		/// <param name="e">
		/// event data
		/// </param>
		private void rdbContinous_Click(object Sender, 
			System.EventArgs e)
		{
			UpdateControlStates();
		}

		/// <summary>
		/// Handle component's event.
		/// </summary>
		/// <param name="Sender">
		/// event invoker
		/// </param>
		/// <param name="e">
		/// event data
		/// </param>
		private void chkAvg_CheckedChanged(object Sender, 
			System.EventArgs e)
		{
			UpdateControlStates();
		}

		/// <summary>
		/// Handle component's event.
		/// </summary>
		/// <param name="sender">
		/// event invoker
		/// </param>
		/// <param name="e">
		/// event data
		/// </param>
		private void WizardForm_Load(object sender, 
			System.EventArgs e)
		{
			;
		}

		/// <summary>
		/// Frees the value list by reference through FreeObject before the standard component
		/// disposal.
		/// </summary>
		protected override void Dispose(bool Disposing)
		{
			object obj = values;
			GisDefs.FreeObject(ref obj);
			values = obj as TGIS_VariantList;
			if (Disposing && components != null)
				components.Dispose();
			base.Dispose(Disposing);
		}

		/// <summary>
		/// Updates the state of the controls on the current wizard page.
		/// </summary>
		internal void UpdateControlStates()
		{

			// Each page refreshes only its own controls; the Previous button is refreshed on every
			// page.
			switch (wizardStep)
			{
				// A blank or whitespace-only field name keeps the user from leaving page 0.
				case 0: btnNext.Enabled = cbField.Text.Trim() != "";
					break;
				case 1:
					// On page 1, each radio button's Enabled state decides whether its controls
					// are visible, and its Checked state decides whether they are editable.
					Boolean isChecked = rdbUnique.Enabled;
					lblUnique.Visible = isChecked;
					memUnique.Visible = isChecked;
					isChecked = rdbUnique.Checked;
					lblUnique.Enabled = isChecked;
					memUnique.Enabled = isChecked;
					isChecked = rdbContinous.Enabled;
					lblMin.Visible = isChecked;
					seMin.Visible = isChecked;
					lblMax.Visible = isChecked;
					seMax.Visible = isChecked;
					chkAvg.Visible = isChecked;
					// seAvg is shown only while the average box is ticked, independent of the
					// continuous option.
					seAvg.Visible = chkAvg.Checked;
					chkLog.Visible = isChecked;
					isChecked = rdbContinous.Checked;
					lblMin.Enabled = isChecked;
					seMin.Enabled = isChecked;
					lblMax.Enabled = isChecked;
					seMax.Enabled = isChecked;
					chkAvg.Enabled = isChecked;
					seAvg.Enabled = isChecked;
					chkLog.Enabled = isChecked;
					break;
				case 2:
					RadioButton control = rdbMarker;
					// Shape options are enabled from the layer's SupportedShapes bit set; markers
					// accept either point or multipoint.
					control.Enabled = ((layer.SupportedShapes &
						TGIS_ShapeSet.gisShapeTypePoint) != 0) ||
						((layer.SupportedShapes &
						TGIS_ShapeSet.gisShapeTypeMultiPoint) != 0);
					rdbLine.Enabled = (layer.SupportedShapes &
						TGIS_ShapeSet.gisShapeTypeArc) != 0;
					rdbArea.Enabled = (layer.SupportedShapes &
						TGIS_ShapeSet.gisShapeTypePolygon) != 0;
					control = rbdSize;
					// Size can be chosen only for markers and lines, which matches the branches in
					// btnApply_Click.
					control.Enabled = rdbMarker.Checked || rdbLine.Checked;
					break;

			}
			btnPrevious.Enabled = wizardStep > 0;
		}

		/// <summary>
		/// Moves the wizard to the next page.
		/// </summary>
		internal void GoNext(object Sender, System.EventArgs e)
		{
			StringListHolder holder = default(StringListHolder);
			// Only pages 0 and 1 advance; on page 2, Next is hidden and Apply takes its place.
			switch (wizardStep)
			{
				case 0:
					// Gathers the distinct values of the chosen field before page 1 is shown.
					CollectUniqueValues(this, ref holder);
					wizardStep++;
					tabQuery.Visible = false;
					tabValue.Visible = true;
					break;
				case 1:
					// Preselects the shape option from shapeType. Other shape types leave the
					// current selection unchanged.
					switch (shapeType)
					{
						case TGIS_ShapeType.gisShapeTypePoint:
						case TGIS_ShapeType.gisShapeTypeMultiPoint:
							rdbMarker.Checked = true;
							break;
						case TGIS_ShapeType.gisShapeTypeArc:
							rdbLine.Checked = true;
							break;
						case TGIS_ShapeType.gisShapeTypePolygon:
							rdbArea.Checked = true;
							break;
					}
					wizardStep++;
					tabValue.Visible = false;
					tabShape.Visible = true;
					// Apply sits where Next was, since Execute moves it there.
					btnNext.Visible = false;
					btnApply.Visible = true;
					break;
			}
		}

		/// <summary>
		/// Moves the wizard to the previous page.
		/// </summary>
		internal void GoBack(object Sender, System.EventArgs e)
		{
			// Reverses GoNext one page at a time; page 0 has nowhere to go back to.
			switch (wizardStep)
			{
				case 0:
					break;
				case 1:
					wizardStep--;
					tabValue.Visible = false;
					tabQuery.Visible = true;
					break;
				case 2:
					wizardStep--;
					tabShape.Visible = false;
					tabValue.Visible = true;
					btnApply.Visible = false;
					btnNext.Visible = true;
					break;
			}
		}

		/// <summary>
		/// Spin edits accept almost the full double range with 20 digits of precision. Increment 0
		/// is set on each.
		/// </summary>
		internal void CreateSpinEdits()
		{
			// 
			// seMin
			// 
			this.seMin = new TGIS_SpinEdit();
			this.seMin.Increment = 0D;
			this.seMin.Location = new System.Drawing.Point(208, 48);
			this.seMin.MinVal = -1.0E+308;
			this.seMin.MaxVal = 1.0E+308;
			this.seMin.Mode = TGIS_SpinEditMode.spinVALUE;
			this.seMin.Precision = 20;
			this.seMin.Size = new System.Drawing.Size(121, 21);
			this.seMin.TabIndex = 5;
			this.tabValue.Controls.Add(this.seMin);

			// 
			// seMax
			// 
			this.seMax = new TGIS_SpinEdit();
			this.seMax.Increment = 0D;
			this.seMax.Location = new System.Drawing.Point(208, 88);
			this.seMax.MinVal = -1.0E+308;
			this.seMax.MaxVal = 1.0E+308;
			this.seMax.Mode = TGIS_SpinEditMode.spinVALUE;
			this.seMax.Precision = 20;
			this.seMax.Size = new System.Drawing.Size(121, 21);
			this.seMax.TabIndex = 7;
			this.tabValue.Controls.Add(this.seMax);

			// 
			// seAvg
			// 
			this.seAvg = new TGIS_SpinEdit();
			this.seAvg.Increment = 0D;
			this.seAvg.Location = new System.Drawing.Point(208, 128);
			this.seAvg.MinVal = -1.0E+308;
			this.seAvg.MaxVal = 1.0E+308;
			this.seAvg.Mode = TGIS_SpinEditMode.spinVALUE;
			this.seAvg.Precision = 20;
			this.seAvg.Size = new System.Drawing.Size(121, 21);
			this.seAvg.TabIndex = 9;
			this.tabValue.Controls.Add(this.seAvg);
		}

		internal void ApplyLocalization()
		{
			// Also initialises the value list and page counter, so the constructor depends on this
			// call for that state.
			values = new TGIS_VariantList();
			wizardStep = 0;
			// Rebuilds the form font with the localized GDI charset, keeping every other font
			// property.
			this.Font = new System.Drawing.Font(this.Font.Name, this.Font.Size, this.Font.Style,
				this.Font.Unit, (byte)GisResource.GisLocalizedCharset(), this.Font.GdiVerticalFont);
			this.Text = GisResource.GIS_RS_LEGEND_WIZARD_RENDER;
			btnHelp.Text = GisResource.GIS_RS_BTN_HELP;
			btnClose.Text = GisResource.GIS_RS_BTN_CANCEL;
			btnApply.Text = GisResource.GIS_RS_BTN_APPLY;
			btnNext.Text = GisControlLegendWinForm.PrepareLabel(GisResource.GIS_RS_BTN_NEXT);
			btnPrevious.Text = GisControlLegendWinForm.PrepareLabel(GisResource.GIS_RS_BTN_PREVIOUS);
			lblSelect.Text = GisResource.GIS_RS_LEGEND_WIZARD_FORMULA;
			rdbUnique.Text = GisResource.GIS_RS_LEGEND_WIZARD_RDBUNIQUE;
			rdbContinous.Text = GisResource.GIS_RS_LEGEND_WIZARD_RDBCONTINOUS;
			lblUnique.Text = GisResource.GIS_RS_LEGEND_WIZARD_LBLUNIQUE;
			lblMin.Text = GisResource.GIS_RS_LEGEND_WIZARD_LBLMIN;
			lblMax.Text = GisResource.GIS_RS_LEGEND_WIZARD_LBLMAX;
			chkAvg.Text = GisResource.GIS_RS_LEGEND_WIZARD_CHKAVG;
			chkLog.Text = GisResource.GIS_RS_LEGEND_WIZARD_CHKLOG;
			grpShape.Text = GisResource.GIS_RS_LEGEND_WIZARD_GRPSHAPE;
			grpValue.Text = GisResource.GIS_RS_LEGEND_WIZARD_GRPVALUE;
			rdbMarker.Text = GisResource.GIS_RS_LEGEND_WIZARD_RDBMARKER;
			rdbLine.Text = GisResource.GIS_RS_LEGEND_WIZARD_RDBLINE;
			rdbArea.Text = GisResource.GIS_RS_LEGEND_WIZARD_RDBAREA;
			rbdSize.Text = GisResource.GIS_RS_LEGEND_WIZARD_RBDSIZE;
			rbdColor.Text = GisResource.GIS_RS_LEGEND_WIZARD_RBDCOLOR;
			rbdTransparency.Text = GisResource.GIS_RS_LEGEND_WIZARD_OUTLINEWIDTH;
			rbdRange.Text = GisResource.GIS_RS_LEGEND_WIZARD_OUTLINECOLOR;
		}
		
		/// <summary>
		/// Execute the dialog.
		/// </summary>
		/// <param name="_layer">
		/// source layer
		/// </param>
		/// <param name="_type">
		/// layer type
		/// </param>
		/// <param name="_params">
		/// render definition
		/// </param>
		/// <param name="_onhelp">
		/// help event delegate
		/// </param>
		/// <returns>
		/// Dialog result.
		/// </returns>
		public System.Windows.Forms.DialogResult Execute( [In] TGIS_LayerVector _layer,
			[In] TGIS_ShapeType _type,
			[In] TGIS_ParamsList _params,
			[In] TGIS_HelpEvent _onhelp)
		{
			// Must be called on a constructed form; it sets the state that the handlers rely on
			// and then blocks in ShowDialog.
			layer = _layer;
			cbField.Font =
				new System.Drawing.Font(
					cbField.Font.Name,
					cbField.Font.Size,
					cbField.Font.Style,
					cbField.Font.Unit,
 					_layer.GdiCharset,
					cbField.Font.GdiVerticalFont
				);
			memUnique.Font =
				new System.Drawing.Font(memUnique.Font.Name,
					memUnique.Font.Size, 
					memUnique.Font.Style,
					memUnique.Font.Unit,
 					_layer.GdiCharset,
					memUnique.Font.GdiVerticalFont);
 
			// An unknown shape type falls back to the layer's default shape type.
			if (_type == TGIS_ShapeType.gisShapeTypeUnknown)
				shapeType = layer.DefaultShapeType;
			else
				shapeType = _type;
			parameters = _params;
			pOnHelp = _onhelp;
			// Hides Help when no callback is given, so the click handler never lacks a target.
			btnHelp.Visible = pOnHelp != null;

			TGIS_LayerVector         srcLayer;
			int                      i;
			int                      maxI ;
			DataTable                dt;
    		TStringList              listing = new TStringList();
		 
    		try
    		{
    		    // The list starts from a fixed text, and the layer's own field names are appended
    		    // after it.
    		    listing.Text = TextHelpers.DecodeBase64Unicode("RwBJAFMAXwBVAEkARAANAAoARwBJAFMAXwBTAEUATABFAEMAVABFAEQADQAKAEcASQBTAF8AQQBSAEUAQQANAAoARwBJAFMAXwBMAEUATgBHAFQASAA=");

    		    srcLayer = layer;

                maxI = srcLayer.Fields.Count - 1;
                for ( i = 0 ; i <= maxI ; i++ ) {
                    // Deleted, hidden and file-format fields are left out; the rest are added in
                    // normalized SQL form.
                    if ( srcLayer.FieldInfo(i).Deleted            ) continue;
                    if ( srcLayer.FieldInfo(i).Hidden             ) continue;
                    if ( srcLayer.FieldInfo(i).FileFormat         ) continue;
                     listing.Add( GisDefs.NormalizedSQLName(srcLayer.FieldInfo(i).NewName) ) ;
                }

                Boolean done = false;

                // The done flag gives the .NET DataTable join priority, so ADO join fields are
                // listed only when no DataTable join exists.
                if ( !done && ( srcLayer.JoinNET != null ) ) {
                    done = true;
                    dt = (DataTable)srcLayer.JoinNET;
                    maxI = dt.Columns.Count - 1 ;
                    for ( i = 0 ; i <= maxI ; i++ ) {
                         if ( GisDefs.JoinFieldInfo(dt.Columns[i].DataType)) 
                             listing.Add( GisDefs.ToJoinFieldName(dt.Columns[i].ColumnName) ) ;
                    }
                }

                if ( !done  && ( srcLayer.JoinADO != null ) ) {
                    maxI = srcLayer.JoinADO.Fields.Count - 1;
                    for ( i = 0 ; i <= maxI ; i++ ) {
                         if ( GisDefs.JoinFieldInfo( srcLayer.JoinADO.Fields[ OleVariantHelper.op_Implicit(i) ] ) ) 
                        	 listing.Add( GisDefs.ToJoinFieldName(srcLayer.JoinADO.Fields[OleVariantHelper.op_Implicit(i)].Name) );
                    }
                } ;
                
				cbField.Font =
					new System.Drawing.Font( cbField.Font.Name,
						cbField.Font.Size, 
						cbField.Font.Style,
						cbField.Font.Unit,
						layer.GdiCharset,
						cbField.Font.GdiVerticalFont );		    
				// Fills the combo in list order and selects the first entry when any exist.
				cbField.Items.Clear();
				for (i = 0; i <= listing.Count - 1; i++)
					cbField.Items.Add(listing.get_Strings(i));
				if (cbField.Items.Count > 0)
					cbField.SelectedIndex = Math.Min(0, cbField.Items.Count - 1);

    		}
    		finally
    		{
    		    listing.Free() ;
    		} ;
			
			// Stacks the value and shape panels exactly on the query panel, so only the visible
			// one shows.
			tabValue.Visible = false;
			tabValue.Left = tabQuery.Left;
			tabValue.Top = tabQuery.Top;
			tabShape.Visible = false;
			tabShape.Left = tabQuery.Left;
			tabShape.Top = tabQuery.Top;
			btnApply.Visible = false;
			// Apply is placed over Next so the two can swap on page 2.
			btnApply.Left = btnNext.Left;
			btnApply.Top = btnNext.Top;

			// Fits the window to one panel plus the button column. With the designer values the
			// size is 449 × 233 (368+73+8 and 8+217+8).
			ClientSize = new System.Drawing.Size(
			                       btnClose.Left + btnClose.Width + tabQuery.Left,
			                       tabQuery.Top + tabQuery.Height + tabQuery.Top);
			UpdateControlStates();
			// Blocks until a handler sets DialogResult or the form is closed.
			System.Windows.Forms.DialogResult result = ShowDialog();
			return result;
		}

		/// <summary>
		/// Records one candidate value for the unique-value legend and returns how many values are
		/// held.
		/// </summary>
		private static int AddUniqueValue([In] TGIS_ControlLegendVectorWiz Self,
			[In] ref StringListHolder rec,
			[In][Elrevia.Vcl.Variant] object e)
		{
			int index = 0;
			string s = VariantHelper.op_Implicit(e);
			
			// Duplicates are ignored: a value already in the holder's list leaves both lists
			// unchanged.
			if (!rec.List.Find(VariantHelper.op_Implicit(e), ref index))
			{
				// No more than 99 distinct values are kept. A new value beyond that sets
				// valueLimitReached instead of being added.
				if (rec.List.Count < 99)
				{
					rec.List.Add(s);
					Self.values.Add(e);
				} 
				else
					Self.valueLimitReached = true;
				
			}
			// The count comes from values, which grows in step with the holder's list.
			return Self.values.Count;
		}

		[ComVisible(false)]
		[System.CLSCompliant(false)]
		public class LegendWizardFactory : Elrevia.Delphi.ClassRef
		{
			public static TGIS_ControlLegendVectorWiz.LegendWizardFactory Instance;

			public LegendWizardFactory()
			{
				// Records the wizard type handle for the ClassRef base.
				FInstanceTypeHandle = typeof(TGIS_ControlLegendVectorWiz).TypeHandle;
			}

			/// <summary>
			/// Creates the shared Instance and forces the wizard's own class constructor to run.
			/// </summary>
			static LegendWizardFactory()
			{
				Instance = new TGIS_ControlLegendVectorWiz.LegendWizardFactory();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
					typeof(TGIS_ControlLegendVectorWiz).TypeHandle);
			}

			public virtual object CreateInstance()
			{
				// Uses the public constructor, so the returned form is fully initialised and ready
				// for Execute.
				object wizard = new TGIS_ControlLegendVectorWiz();
				return wizard;
			}
		}
	}
	#pragma warning restore 1591
}
