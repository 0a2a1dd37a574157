/*
 * Shows a fixed dialog that loads one grid row describing a prescription template into editing
 * controls, checks the edits, and hands the result back through Program's static TemplateRow and
 * TemplateName fields. The constructor picks one of two modes from the caller's type: a MainForm
 * caller gets an editable template name and an Rx column dropdown, while any other caller gets
 * read-only text for both. Choosing a prescription type sets Program.CurrentCategory and rebuilds
 * the units list. Choosing a unit sets Program.CurrentUnitOfMeasure and enables the two rate
 * boxes. On Done, a MainForm caller's named template is also written to the template list XML in
 * the startup folder, after an overwrite prompt if the name already exists.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using RallaRia.EquipmentInterface.SpatialLibrary;
using RallaRia.RepresentationSystem;
using RallaRia.UnitSystem;

namespace RallaRia.PridaLio
{
    /// <summary>
    /// Edit form.
    /// </summary>
    public class EditForm : Form
    {
        #region Fields

        /// <summary>
        /// The Sender(Mainform or Productform) is the object which invokes this form(edit form).
        /// If sender is Mainform, the Rx Column in Edit form will display a dropdown combobox.
        /// If sender is Productform, the Rx Column will be displayed as a readonly textbox.
        /// </summary>
        private object _sender;

        /// <summary>
        /// The selected DataGridViewRow of the sender(Mainform or Productform).
        /// 
        /// It is used to populate the existing rx column name,prescription type,units, default rate,
        /// and LOG rate in the edit form.
        /// </summary>
        private DataGridViewRow _templateRow;

        /// <summary>
        /// Represents the required components.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// represents the template name list.
        /// </summary>
        private DataSet _templateDataSet = new DataSet("TemplateList");

        /// <summary>
        /// A required label.
        /// </summary>
        private Label _templateNameLabel;

        /// <summary>
        /// A textbox which displays the template name.
        /// </summary>
        private TextBox _templateNameTextBox;

        /// <summary>
        /// Cancel button.
        /// </summary>
        private Button _cancelButton;

        /// <summary>
        /// Done button.
        /// </summary>
        private Button _okButton;

        /// <summary>
        /// A GroupBox which contains the units and rates controls.
        /// </summary>
        private GroupBox _ratesGroupBox;

        /// <summary>
        /// A Label which represents "Loss of GPS rate".
        /// </summary>
        private Label _lossOfGPSRateLabel;

        /// <summary>
        /// A TextBox which is used to display the user input LOG rate .
        /// The default value is 0.0.
        /// Only a number can be input, other strings will cause the
        /// error MessageBox.
        /// </summary>
        private TextBox _lossOfGPSRateTextBox;

        /// <summary>
        /// A Label which represnting "Default rate".
        /// </summary>
        private Label _defaultRateLabel;

        /// <summary>
        /// A ComboBox is used to select the units.
        /// </summary>
        private ComboBox _unitsComboBox;

        /// <summary>
        /// A Label which represents "Units".
        /// </summary>
        private Label _unitsLabel;

        /// <summary>
        /// A TextBox is used to input the Default Rate.
        /// It is greyed-out at the beginning,and the default value is 0.0.
        /// </summary>
        private TextBox _defaultRateTextBox;

        /// <summary>
        /// GroupBox which contains the Rx column textbox or dropdown list and 
        /// prescription type list.
        /// </summary>
        private GroupBox _productGroupBox;

        /// <summary>
        /// A DropdownList which is used to select a Rx column name if the sender is Mainform.
        /// </summary>
        private ComboBox _rxColumnNameComboBox;

        /// <summary>
        /// A Label whose text is "Rx column",shows above the Rx column name.
        /// </summary>
        private Label _rxColumnLabel;

        /// <summary>
        /// A DropdownList which is used to select the prescription type.
        /// </summary>
        private ComboBox _prescriptionTypeComboBox;

        /// <summary>
        /// A Label whose text is "Prescription type",which is show above the
        /// prescription type dropdown list.
        /// </summary>
        private Label _prescriptionTypeLabel;

        /// <summary>
        /// A Label which displays the label of the selected unit.
        /// </summary>
        private Label _symbol2;

        /// <summary>
        /// A Label which displays the label of the selected unit.
        /// </summary>
        private Label _symbol1;
      
        /// <summary>
        /// A Label whose forecolor is red, which indicates the
        /// information is required.
        /// </summary>
        private Label _requireFieldLabel;

        /// <summary>
        /// A TextBox which is used to display the Rx column name.
        /// It is shown instead of the dropdown list if Sender is not Mainform.
        /// </summary>
        private TextBox _rxColumnTextbox;

        /// <summary>
        /// A Label which displays the editing disclaimer.
        /// </summary>
        private Label _disclaimerLabel;
        #endregion

        #region Constructor

        /// <summary>
        /// Initializes a new instance of EditForm class
        /// </summary>
        public EditForm(object sender, DataGridViewRow templateRow)
        {
            // Builds the controls and wires the combo box and button handlers before anything
            // below fills them.
            this.InitializeComponent();
            // Replaces the designer's "Edit" caption with the text from the Strings resources.
            this.Text = Strings.EditFormText;

            // Both are read again by the handlers and helpers, and the sender's type is rechecked
            // on Done and in validation, so the mode stays fixed for the form's life.
            this._sender = sender;
            this._templateRow = templateRow;
            this._disclaimerLabel.Text = Strings.EditingDisclaimer;

            #region Enable or Disable the Rx Column GroupBox.

            // Only a MainForm instance, or a subclass, selects the dropdown mode; any other
            // object, null included, selects the read-only mode.
            if (this._sender is MainForm)
            {
                // The "(Select)" placeholder sits at index 0, and ValidateRow rejects it, so the
                // user must choose a real column.
                this._rxColumnNameComboBox.Items.Add("(Select)");

                // Populate the Rx column into the ComboBox.
                foreach (string s in ((DataGridViewComboBoxCell)templateRow.Cells["chRxColumnList"]).Items)
                {
                    // The loop variable is typed string, so every item in the row's chRxColumnList
                    // cell must be a string. Items are copied in list order after the placeholder.
                    this._rxColumnNameComboBox.Items.Add(s);
                }

                // Starts on the placeholder; PopulateGridViewData later moves it to the row's
                // current column if that name is in the list.
                this._rxColumnNameComboBox.SelectedIndex = 0;
                this._rxColumnNameComboBox.Visible = true;
                this._rxColumnTextbox.Visible = false;

                // The asterisk marks the field as required, matching the legend in
                // _requireFieldLabel.
                this._rxColumnLabel.Text = "* Rx Column";
                // Only this mode lets the name change, and only this mode saves under that name to
                // the template list.
                this._templateNameTextBox.ReadOnly = false;
            }
            else
            {
                this._rxColumnNameComboBox.Visible = false;
                this._rxColumnTextbox.Visible = true;
                // The text box takes the dropdown's place so it lines up with the Rx Column label.
                this._rxColumnTextbox.Location = this._rxColumnNameComboBox.Location;

                this._rxColumnLabel.Text = "Rx Column";
                // Without a MainForm caller, the name cannot be edited and is never written to the
                // file on Done.
                this._templateNameTextBox.ReadOnly = true;
            }
            #endregion
            // Loads existing templates with their schema so the "Template" table and its columns
            // exist for NewRow, Select and WriteXml. The file must be present in the startup
            // folder when the form is built.
            this._templateDataSet.ReadXml(Application.StartupPath + "\\RallaRia.TemplateList.xml", XmlReadMode.ReadSchema);

            // Initialize TemplateRow and TemplateName in Program.
            Program.TemplateRow = null;
            // Clears results from any earlier use of the dialog, so a caller that finds
            // TemplateRow null knows Done never succeeded.
            Program.TemplateName = string.Empty;

            // Selecting the placeholder here raises the type handler, which resets the units list
            // to "(Select)" and, through the units handler, disables and blanks the rate boxes.
            this.PopulatePrescriptionTypes();

            // Must run after the type list exists, because it selects the row's type by searching
            // that list.
            this.PopulateGridViewData();
        }
        #endregion

        #region Events
        /// <summary>
        /// This event is triggered when the cancel button is clicked.
        /// </summary>
        private void _cancelButton_Click(object sender, EventArgs e)
        {
            // The designer already gives this button DialogResult.Cancel. Setting it here as well
            // closes a modal dialog with Cancel and leaves Program.TemplateRow null.
            this.DialogResult = DialogResult.Cancel;
        }

        /// <summary>
        /// This event is triggered when the OK button is clicked.
        /// </summary>
        private void _okButton_Click(object sender, EventArgs e)
        {
            // On failure, ValidateRow has already shown its message and set focus. The dialog
            // stays open because this button has no DialogResult of its own.
            if (this.ValidateRow())
            {
                // NewRow gives a detached row with the table's schema; it joins the table only in
                // the save step below.
                DataRow dr = this._templateDataSet.Tables["Template"].NewRow();

                dr["Templatename"] = this._templateNameTextBox.Text;

                // Reads the Rx column from whichever control the constructor made visible.
                if (this._sender is MainForm)
                {
                    dr["RxColumn"] = this._rxColumnNameComboBox.Text;
                }
                else
                {
                    dr["RxColumn"] = this._rxColumnTextbox.Text;
                }

                // All values are stored as the controls' text. The rates have already been checked
                // to parse and to be non-negative.
                dr["PrescriptionType"] = this._prescriptionTypeComboBox.Text;
                dr["Units"] = this._unitsComboBox.Text;
                dr["DefaultRate"] = this._defaultRateTextBox.Text;
                dr["LossOfGPSRate"] = this._lossOfGPSRateTextBox.Text;

                // These come from Program state set by the two combo box handlers. UOM and
                // UOMLabel read CurrentUnitOfMeasure, which the units handler sets only while a
                // UnitOfMeasure item is selected.
                dr["Category"] = Program.CurrentCategory;
                dr["UOM"] = Program.CurrentUnitOfMeasure.DomainID;
                dr["UOMLabel"] = Program.CurrentUnitOfMeasure.Label;

                // Handed back even when the row is not saved, so a non-MainForm caller still
                // receives the edited values.
                Program.TemplateRow = dr;

                // Save the row in file
                if (this._sender is MainForm && this._templateNameTextBox.Text != string.Empty)
                {
                    // If the user accepted an overwrite in ValidateRow, the old row of this name
                    // was already removed, so this add replaces it rather than duplicating it.
                    this._templateDataSet.Tables["Template"].Rows.Add(dr);
                    // Rewrites the whole file with its schema, so the next ReadXml with ReadSchema
                    // still finds the table layout.
                    this._templateDataSet.WriteXml(Application.StartupPath + "\\RallaRia.TemplateList.xml", XmlWriteMode.WriteSchema);

                    // Set only when a row was saved, so an empty TemplateName tells the caller
                    // nothing was written to the file.
                    Program.TemplateName = this._templateNameTextBox.Text;
                }
                // On a modal form, this closes the dialog and makes ShowDialog return OK.
                this.DialogResult = DialogResult.OK;
            }
        }

        /// <summary>
        /// This event is triggered when prescription type have been changed.
        /// 
        /// The purpose of this event is to populate the correct prescription type
        /// categoty. Then the unit options are also changed according to the
        /// different category.
        /// </summary>
        private void _prescriptionTypeComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The units list is rebuilt on every type change, so a unit picked for an earlier type
            // never carries over.
            this._unitsComboBox.Items.Clear();
            this._unitsComboBox.Items.Add("(Select)");
            // Selecting the placeholder runs the units handler, which clears CurrentUnitOfMeasure
            // and disables the rate boxes until a real unit is chosen.
            this._unitsComboBox.SelectedIndex = 0;

            // Cleared first, so a placeholder choice, or any text the branches below do not match,
            // leaves no stale category.
            Program.CurrentCategory = string.Empty;

            if (this._prescriptionTypeComboBox.Text != "(Select)")
            {
                // Each display text maps to one category key stored with the row; for example,
                // "Seeding by seed count" becomes "SeedingCount". These texts must match the items
                // added in PopulatePrescriptionTypes exactly.
                if (this._prescriptionTypeComboBox.Text == "Chemical by weight")
                {
                    Program.CurrentCategory = "ChemicalMass";
                }
                else if (this._prescriptionTypeComboBox.Text == "Chemical by volume")
                {
                    Program.CurrentCategory = "ChemicalVolume";
                }
                else if (this._prescriptionTypeComboBox.Text == "Fertilizer by weight")
                {
                    Program.CurrentCategory = "FertilizerMass";
                }
                else if (this._prescriptionTypeComboBox.Text == "Fertilizer by volume")
                {
                    Program.CurrentCategory = "FertilizerVolume";
                }
                else if (this._prescriptionTypeComboBox.Text == "Seeding by weight")
                {
                    Program.CurrentCategory = "SeedingMass";
                }
                else if (this._prescriptionTypeComboBox.Text == "Seeding by seed count")
                {
                    Program.CurrentCategory = "SeedingCount";
                }

                // The unit items come from Program.CurrentRepresentation, not from the category
                // set above.
                this.PopulateUnits();
            }
        }

        // When units selected
        /// <summary>
        /// This event is triggered when the unit selection is changed.
        /// 
        /// </summary>
        private void _unitsComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The "(Select)" placeholder is a string, so this test separates it, and an empty
            // selection, from a real unit.
            if (this._unitsComboBox.SelectedItem is UnitOfMeasure)
            {
                Program.CurrentUnitOfMeasure = _unitsComboBox.SelectedItem as UnitOfMeasure;

                // Both rate boxes show the same unit label, since both rates use the chosen unit.
                this._symbol1.Text = this._symbol2.Text = Program.CurrentUnitOfMeasure.Label;

                this._defaultRateTextBox.Enabled = this._lossOfGPSRateTextBox.Enabled = true;
                // Existing text is kept, so rates loaded from the row or typed earlier survive a
                // change of unit; only blank boxes get "0.0".
                if (this._defaultRateTextBox.Text == string.Empty)
                {
                    this._defaultRateTextBox.Text = "0.0";
                }
                if (this._lossOfGPSRateTextBox.Text == string.Empty)
                {
                    this._lossOfGPSRateTextBox.Text = "0.0";
                }
            }
            else
            {
                // With no unit, the rates cannot be entered and are emptied. PopulateGridViewData
                // writes the row's rates after selecting its unit so that this does not wipe them.
                Program.CurrentUnitOfMeasure = null;

                this._defaultRateTextBox.Enabled = this._lossOfGPSRateTextBox.Enabled = false;
                this._defaultRateTextBox.Text = this._lossOfGPSRateTextBox.Text = string.Empty;
                this._symbol1.Text = this._symbol2.Text = string.Empty;
            }
        }

        #endregion

        #region Methods
        /// <summary>
        /// Populates one row in GridView to the Editing form.
        /// </summary>
        private void PopulateGridViewData()
        {
            // Each Value.ToString call in this method expects its cell to hold a value.
            this._templateNameTextBox.Text = this._templateRow.Cells["chTemplateName"].Value.ToString();
            // FindString matches the start of an item's text, ignoring case, and returns -1 when
            // nothing matches, which leaves no type selected. Selecting a type raises its handler,
            // which sets the category and fills the units list searched below.
            this._prescriptionTypeComboBox.SelectedIndex = this._prescriptionTypeComboBox.FindString(this._templateRow.Cells["chPrescriptionType"].Value.ToString());

            if (this._sender is MainForm)
            {
                // FindStringExact matches the whole text, ignoring case; a name not in the list
                // gives -1 and clears the selection.
                this._rxColumnNameComboBox.SelectedIndex = this._rxColumnNameComboBox.FindStringExact(this._templateRow.Cells["chRxColumn"].Value.ToString());
            }
            else
            {
                this._rxColumnTextbox.Text = this._templateRow.Cells["chRxColumn"].Value.ToString();
            }

            // Searches the unit items by their displayed text. This must follow the type
            // selection, because the units list holds only the placeholder until then.
            this._unitsComboBox.SelectedIndex = this._unitsComboBox.FindString(this._templateRow.Cells["chUnits"].Value.ToString());

            // Written after the unit is chosen, because the units handler blanks both boxes
            // whenever no unit is selected.
            this._defaultRateTextBox.Text = this._templateRow.Cells["chDefaultRate"].Value.ToString();
            this._lossOfGPSRateTextBox.Text = this._templateRow.Cells["chLossOfGPSRate"].Value.ToString();
        }

        /// <summary>
        /// Validates if the row is valid.
        /// </summary>
        /// <returns>
        /// True if the row is valid,otherwise false.
        /// </returns>
        private bool ValidateRow()
        {
            // Checks run in a fixed order, and each is skipped once bValid is false, so the user
            // sees only the first problem, with focus on its control.
            bool bValid = true;

            if (this._prescriptionTypeComboBox.Text == "(Select)")
            {
                MessageBox.Show(this, Strings.PrescriptionTypeNotSelected, Strings.MessageBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
                bValid = false;
                this._prescriptionTypeComboBox.Focus();
            }

            // For a non-MainForm caller this dropdown was never filled, so its Text is empty
            // rather than "(Select)" and the check passes.
            if (bValid && this._rxColumnNameComboBox.Text == "(Select)")
            {
                MessageBox.Show(this, Strings.RxColumnNotSelected, Strings.MessageBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
                bValid = false;
                this._rxColumnNameComboBox.Focus();
            }

            if (bValid && this._unitsComboBox.Text == "(Select)")
            {
                MessageBox.Show(this, Strings.UnitsNotSelected, Strings.MessageBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
                bValid = false;
                this._unitsComboBox.Focus();
            }

            if (bValid && this._lossOfGPSRateTextBox.Text == string.Empty)
            {
                MessageBox.Show(this, Strings.GPSLossRateEmpty, Strings.MessageBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
                bValid = false;

                this._lossOfGPSRateTextBox.Focus();
            }

            if (bValid)
            {
                float f1;

                // TryParse uses the current culture. The double.Parse range check below runs only
                // after this succeeds.
                if (!float.TryParse(this._lossOfGPSRateTextBox.Text, out f1))
                {
                    MessageBox.Show(this, Strings.GPSLossRateNotNumeric, Strings.MessageBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    bValid = false;
                    this._lossOfGPSRateTextBox.Focus();
                }
            }

            // Only negative values fail; zero is accepted. For example, "-1" passes the parse
            // check but stops here, while "0" and "0.0" go through.
            if (bValid && double.Parse(this._lossOfGPSRateTextBox.Text) < 0)
            {
                MessageBox.Show(this, string.Format(Strings.NotPositiveNumber, "Loss of GPS rate"), Strings.MessageBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
                bValid = false;

                this._lossOfGPSRateTextBox.Focus();
            }

            if (bValid && this._defaultRateTextBox.Text == string.Empty)
            {
                MessageBox.Show(this, Strings.DefaultRateEmpty, Strings.MessageBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
                bValid = false;

                this._defaultRateTextBox.Focus();
            }

            if (bValid)
            {
                float f2;

                if (!float.TryParse(this._defaultRateTextBox.Text, out f2))
                {
                    MessageBox.Show(this, Strings.DefaultRateNotNumeric, Strings.MessageBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    bValid = false;
                    this._defaultRateTextBox.Focus();
                }
            }

            // Same range rule as for the GPS rate; the message calls this value "Out of Field
            // rate", matching its on-screen label.
            if (bValid && double.Parse(this._defaultRateTextBox.Text) < 0)
            {
                MessageBox.Show(this, string.Format(Strings.NotPositiveNumber, "Out of Field rate"), Strings.MessageBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
                bValid = false;

                this._defaultRateTextBox.Focus();
            }

            // Only a MainForm caller can save, so only it checks for an existing template with the
            // same name.
            if (bValid && this._sender is MainForm)
            {
                // Single quotes are doubled to escape them inside the filter's string literal, so
                // a name like Corn's mix becomes the filter Templatename='Corn''s mix'.
                if (this._templateDataSet.Tables["Template"].Select("Templatename='" + this._templateNameTextBox.Text.Replace("'", "''") + "'").Length == 0)
                {
                    bValid = true; // No templates names was found. All is well.
                }
                else
                {
                    DialogResult result = MessageBox.Show(this, Strings.ConfirmOverWrite,
                        Strings.MessageBoxCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation);

                    if (result == DialogResult.Yes)
                    {
                        DataRow[] deleteRow = this._templateDataSet.Tables["Template"].Select("Templatename='" + this._templateNameTextBox.Text.Replace("'", "''") + "'");
                        // Removes the first match from the in-memory table only. The file changes
                        // when the Done handler adds the new row and rewrites it.
                        this._templateDataSet.Tables["Template"].Rows.Remove(deleteRow[0]);
                        bValid = true;
                    }
                    else if (result == DialogResult.No)
                    {
                        // Declining keeps the existing template and leaves the dialog open so a
                        // new name can be entered.
                        bValid = false;
                        this._templateNameTextBox.Focus(); // so the operator can modify.
                    }
                }
            }

            return bValid;
        }

        /// <summary>
        /// Populates the prescription types into the the dropdown list
        /// </summary>
        private void PopulatePrescriptionTypes()
        {
            // Clearing before adding stops the list from doubling if this is called again; the
            // placeholder goes first, at index 0.
            this._prescriptionTypeComboBox.Items.Clear();
            this._prescriptionTypeComboBox.Items.Add("(Select)");
            this._prescriptionTypeComboBox.SelectedIndex = 0;

            // These six texts must match the comparisons in the type handler exactly, or the
            // category stays empty.
            this._prescriptionTypeComboBox.Items.Add("Chemical by weight");
            this._prescriptionTypeComboBox.Items.Add("Chemical by volume");
            this._prescriptionTypeComboBox.Items.Add("Fertilizer by weight");
            this._prescriptionTypeComboBox.Items.Add("Fertilizer by volume");
            this._prescriptionTypeComboBox.Items.Add("Seeding by weight");
            this._prescriptionTypeComboBox.Items.Add("Seeding by seed count");
        }

        /// <summary>
        /// Populates the units which is determined by the prescription type category.
        /// </summary>
        private void PopulateUnits()
        {
            // The unit system is fixed to the one registered as "umsEnglish".
            UnitOfMeasureSystem ums = UnitSystemManager.Instance.UnitOfMeasureSystems["umsEnglish"];

            // Without a current representation, only the "(Select)" placeholder remains, so no
            // unit can be chosen.
            if (Program.CurrentRepresentation != null)
            {
                // First populate default units
                UnitOfMeasurePreference defaultuom = Program.CurrentRepresentation.UnitOfMeasureDefaults[ums];
                // The default unit follows the placeholder, at index 1.
                this._unitsComboBox.Items.Add(defaultuom.UnitOfMeasure);

                // Then any alternative preferences.
                Hashtable uomp = Program.CurrentRepresentation.UnitOfMeasurePreferences[ums];
                // Alternatives follow in Hashtable enumeration order, which is neither sorted nor
                // insertion-ordered.
                if (uomp != null && uomp.Count > 0)
                {
                    // For each of the alternative units.
                    foreach (DictionaryEntry item in uomp)
                    {
                        UnitOfMeasurePreference uof = item.Value as UnitOfMeasurePreference;
                        // Entries whose value is not a UnitOfMeasurePreference are skipped.
                        if (uof != null)
                        {
                            this._unitsComboBox.Items.Add(uof.UnitOfMeasure);
                        }
                    }
                }
            }
        }
        #endregion

        #region Component Designer generated code
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // The designer's components container is released only on an explicit dispose; the
            // base call then disposes the form and its controls.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(EditForm));
            this._templateNameLabel = new System.Windows.Forms.Label();
            this._templateNameTextBox = new System.Windows.Forms.TextBox();
            this._ratesGroupBox = new System.Windows.Forms.GroupBox();
            this._symbol2 = new System.Windows.Forms.Label();
            this._symbol1 = new System.Windows.Forms.Label();
            this._lossOfGPSRateLabel = new System.Windows.Forms.Label();
            this._lossOfGPSRateTextBox = new System.Windows.Forms.TextBox();
            this._defaultRateLabel = new System.Windows.Forms.Label();
            this._unitsComboBox = new System.Windows.Forms.ComboBox();
            this._unitsLabel = new System.Windows.Forms.Label();
            this._defaultRateTextBox = new System.Windows.Forms.TextBox();
            this._productGroupBox = new System.Windows.Forms.GroupBox();
            this._rxColumnTextbox = new System.Windows.Forms.TextBox();
            this._rxColumnNameComboBox = new System.Windows.Forms.ComboBox();
            this._rxColumnLabel = new System.Windows.Forms.Label();
            this._prescriptionTypeComboBox = new System.Windows.Forms.ComboBox();
            this._prescriptionTypeLabel = new System.Windows.Forms.Label();
            this._requireFieldLabel = new System.Windows.Forms.Label();
            this._disclaimerLabel = new System.Windows.Forms.Label();
            this._cancelButton = new System.Windows.Forms.Button();
            this._okButton = new System.Windows.Forms.Button();
            this._ratesGroupBox.SuspendLayout();
            this._productGroupBox.SuspendLayout();
            this.SuspendLayout();
            // 
            // _templateNameLabel
            // 
            this._templateNameLabel.Location = new System.Drawing.Point(8, 110);
            this._templateNameLabel.Name = "_templateNameLabel";
            this._templateNameLabel.Size = new System.Drawing.Size(115, 23);
            this._templateNameLabel.TabIndex = 21;
            this._templateNameLabel.Text = "Template Name";
            this._templateNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // _templateNameTextBox
            // 
            this._templateNameTextBox.Location = new System.Drawing.Point(132, 113);
            this._templateNameTextBox.Name = "_templateNameTextBox";
            this._templateNameTextBox.Size = new System.Drawing.Size(532, 20);
            this._templateNameTextBox.TabIndex = 2;
            // 
            // _ratesGroupBox
            // 
            this._ratesGroupBox.Controls.Add(this._symbol2);
            this._ratesGroupBox.Controls.Add(this._symbol1);
            this._ratesGroupBox.Controls.Add(this._lossOfGPSRateLabel);
            this._ratesGroupBox.Controls.Add(this._lossOfGPSRateTextBox);
            this._ratesGroupBox.Controls.Add(this._defaultRateLabel);
            this._ratesGroupBox.Controls.Add(this._unitsComboBox);
            this._ratesGroupBox.Controls.Add(this._unitsLabel);
            this._ratesGroupBox.Controls.Add(this._defaultRateTextBox);
            this._ratesGroupBox.Location = new System.Drawing.Point(342, 7);
            this._ratesGroupBox.Name = "_ratesGroupBox";
            this._ratesGroupBox.Size = new System.Drawing.Size(322, 94);
            this._ratesGroupBox.TabIndex = 1;
            this._ratesGroupBox.TabStop = false;
            this._ratesGroupBox.Text = "Rates";
            // 
            // _symbol2
            // 
            this._symbol2.AutoSize = true;
            this._symbol2.Location = new System.Drawing.Point(207, 50);
            this._symbol2.Name = "_symbol2";
            this._symbol2.Size = new System.Drawing.Size(35, 13);
            this._symbol2.TabIndex = 15;
            this._symbol2.Text = "label2";
            // 
            // _symbol1
            // 
            this._symbol1.AutoSize = true;
            this._symbol1.Location = new System.Drawing.Point(207, 73);
            this._symbol1.Name = "_symbol1";
            this._symbol1.Size = new System.Drawing.Size(35, 13);
            this._symbol1.TabIndex = 14;
            this._symbol1.Text = "label1";
            // 
            // _lossOfGPSRateLabel
            // 
            this._lossOfGPSRateLabel.Location = new System.Drawing.Point(20, 41);
            this._lossOfGPSRateLabel.Name = "_lossOfGPSRateLabel";
            this._lossOfGPSRateLabel.Size = new System.Drawing.Size(115, 23);
            this._lossOfGPSRateLabel.TabIndex = 13;
            this._lossOfGPSRateLabel.Text = "* Loss of GPS rate";
            this._lossOfGPSRateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // _lossOfGPSRateTextBox
            // 
            this._lossOfGPSRateTextBox.Enabled = false;
            this._lossOfGPSRateTextBox.Location = new System.Drawing.Point(141, 44);
            this._lossOfGPSRateTextBox.Name = "_lossOfGPSRateTextBox";
            this._lossOfGPSRateTextBox.Size = new System.Drawing.Size(60, 20);
            this._lossOfGPSRateTextBox.TabIndex = 1;
            this._lossOfGPSRateTextBox.Text = "0.0";
            this._lossOfGPSRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // _defaultRateLabel
            // 
            this._defaultRateLabel.Location = new System.Drawing.Point(6, 65);
            this._defaultRateLabel.Name = "_defaultRateLabel";
            this._defaultRateLabel.Size = new System.Drawing.Size(129, 23);
            this._defaultRateLabel.TabIndex = 11;
            this._defaultRateLabel.Text = "* Out of field rate";
            this._defaultRateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // _unitsComboBox
            // 
            this._unitsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._unitsComboBox.FormattingEnabled = true;
            this._unitsComboBox.Location = new System.Drawing.Point(141, 17);
            this._unitsComboBox.Name = "_unitsComboBox";
            this._unitsComboBox.Size = new System.Drawing.Size(175, 21);
            this._unitsComboBox.TabIndex = 0;
            this._unitsComboBox.SelectedIndexChanged += new System.EventHandler(this._unitsComboBox_SelectedIndexChanged);
            // 
            // _unitsLabel
            // 
            this._unitsLabel.Location = new System.Drawing.Point(20, 17);
            this._unitsLabel.Name = "_unitsLabel";
            this._unitsLabel.Size = new System.Drawing.Size(115, 23);
            this._unitsLabel.TabIndex = 9;
            this._unitsLabel.Text = "* Units";
            this._unitsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // _defaultRateTextBox
            // 
            this._defaultRateTextBox.Enabled = false;
            this._defaultRateTextBox.Location = new System.Drawing.Point(141, 68);
            this._defaultRateTextBox.Name = "_defaultRateTextBox";
            this._defaultRateTextBox.Size = new System.Drawing.Size(60, 20);
            this._defaultRateTextBox.TabIndex = 2;
            this._defaultRateTextBox.Text = "0.0";
            this._defaultRateTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // _productGroupBox
            // 
            this._productGroupBox.Controls.Add(this._rxColumnTextbox);
            this._productGroupBox.Controls.Add(this._rxColumnNameComboBox);
            this._productGroupBox.Controls.Add(this._rxColumnLabel);
            this._productGroupBox.Controls.Add(this._prescriptionTypeComboBox);
            this._productGroupBox.Controls.Add(this._prescriptionTypeLabel);
            this._productGroupBox.Location = new System.Drawing.Point(11, 7);
            this._productGroupBox.Name = "_productGroupBox";
            this._productGroupBox.Size = new System.Drawing.Size(322, 76);
            this._productGroupBox.TabIndex = 0;
            this._productGroupBox.TabStop = false;
            this._productGroupBox.Text = "Product";
            // 
            // _rxColumnTextbox
            // 
            this._rxColumnTextbox.Enabled = false;
            this._rxColumnTextbox.Location = new System.Drawing.Point(121, 65);
            this._rxColumnTextbox.Name = "_rxColumnTextbox";
            this._rxColumnTextbox.Size = new System.Drawing.Size(189, 20);
            this._rxColumnTextbox.TabIndex = 23;
            // 
            // _rxColumnNameComboBox
            // 
            this._rxColumnNameComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._rxColumnNameComboBox.FormattingEnabled = true;
            this._rxColumnNameComboBox.Location = new System.Drawing.Point(121, 44);
            this._rxColumnNameComboBox.Name = "_rxColumnNameComboBox";
            this._rxColumnNameComboBox.Size = new System.Drawing.Size(189, 21);
            this._rxColumnNameComboBox.TabIndex = 1;
            // 
            // _rxColumnLabel
            // 
            this._rxColumnLabel.Location = new System.Drawing.Point(19, 42);
            this._rxColumnLabel.Name = "_rxColumnLabel";
            this._rxColumnLabel.Size = new System.Drawing.Size(96, 23);
            this._rxColumnLabel.TabIndex = 5;
            this._rxColumnLabel.Text = "* Rx Column";
            this._rxColumnLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // _prescriptionTypeComboBox
            // 
            this._prescriptionTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this._prescriptionTypeComboBox.FormattingEnabled = true;
            this._prescriptionTypeComboBox.Location = new System.Drawing.Point(121, 17);
            this._prescriptionTypeComboBox.Name = "_prescriptionTypeComboBox";
            this._prescriptionTypeComboBox.Size = new System.Drawing.Size(189, 21);
            this._prescriptionTypeComboBox.TabIndex = 0;
            this._prescriptionTypeComboBox.SelectedIndexChanged += new System.EventHandler(this._prescriptionTypeComboBox_SelectedIndexChanged);
            // 
            // _prescriptionTypeLabel
            // 
            this._prescriptionTypeLabel.Location = new System.Drawing.Point(19, 17);
            this._prescriptionTypeLabel.Name = "_prescriptionTypeLabel";
            this._prescriptionTypeLabel.Size = new System.Drawing.Size(96, 23);
            this._prescriptionTypeLabel.TabIndex = 0;
            this._prescriptionTypeLabel.Text = "* Prescription Type";
            this._prescriptionTypeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // _requireFieldLabel
            // 
            this._requireFieldLabel.ForeColor = System.Drawing.Color.Red;
            this._requireFieldLabel.Location = new System.Drawing.Point(8, 139);
            this._requireFieldLabel.Name = "_requireFieldLabel";
            this._requireFieldLabel.Size = new System.Drawing.Size(115, 23);
            this._requireFieldLabel.TabIndex = 22;
            this._requireFieldLabel.Text = "* Required Fields";
            this._requireFieldLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // _disclaimerLabel
            // 
            this._disclaimerLabel.AutoSize = true;
            this._disclaimerLabel.Location = new System.Drawing.Point(12, 162);
            this._disclaimerLabel.Name = "_disclaimerLabel";
            this._disclaimerLabel.Size = new System.Drawing.Size(0, 13);
            this._disclaimerLabel.TabIndex = 23;
            // 
            // _cancelButton
            // 
            this._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this._cancelButton.Image = global::RallaRia.PridaLio.Properties.Resources.Cancel;
            this._cancelButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this._cancelButton.Location = new System.Drawing.Point(574, 139);
            this._cancelButton.Name = "_cancelButton";
            this._cancelButton.Size = new System.Drawing.Size(90, 23);
            this._cancelButton.TabIndex = 4;
            this._cancelButton.Text = "&Cancel";
            this._cancelButton.UseVisualStyleBackColor = true;
            this._cancelButton.Click += new System.EventHandler(this._cancelButton_Click);
            // 
            // _okButton
            // 
            this._okButton.Image = global::RallaRia.PridaLio.Properties.Resources.check2;
            this._okButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this._okButton.Location = new System.Drawing.Point(478, 139);
            this._okButton.Name = "_okButton";
            this._okButton.Size = new System.Drawing.Size(90, 23);
            this._okButton.TabIndex = 3;
            this._okButton.Text = "&Done";
            this._okButton.UseVisualStyleBackColor = true;
            this._okButton.Click += new System.EventHandler(this._okButton_Click);
            // 
            // EditForm
            // 
            this.AcceptButton = this._okButton;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this._cancelButton;
            this.ClientSize = new System.Drawing.Size(676, 182);
            this.Controls.Add(this._disclaimerLabel);
            this.Controls.Add(this._requireFieldLabel);
            this.Controls.Add(this._templateNameLabel);
            this.Controls.Add(this._templateNameTextBox);
            this.Controls.Add(this._cancelButton);
            this.Controls.Add(this._okButton);
            this.Controls.Add(this._ratesGroupBox);
            this.Controls.Add(this._productGroupBox);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "EditForm";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Edit";
            this._ratesGroupBox.ResumeLayout(false);
            this._ratesGroupBox.PerformLayout();
            this._productGroupBox.ResumeLayout(false);
            this._productGroupBox.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
    }
}
