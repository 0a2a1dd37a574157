/*
 * A modal WinForms dialog that collects one polyline width in the user's preferred unit system and
 * hands it back converted to the unit registered under "m". On load it looks up the
 * equipment-width unit for the current preference system and shows its label beside the numeric
 * box. On OK it wraps the box value in that same unit, converts it, stores the result in
 * PolylineWidth and sets DialogResult to OK. Callers should read PolylineWidth only after the
 * dialog returns OK.
 */
using System;
using System.Windows.Forms;
using RallaRia.RepresentationReference;

using rs = RallaRia.RepresentationSystem;
using us = RallaRia.UnitSystem;

using RallaRia.Preference;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    /// <summary>
    /// Specializes the dialog for entering the polyline width for a polyline when creating one.
    /// </summary>
    public class PolyLineWidthDialog : Form
    {
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Label _labelWidth;
        private System.Windows.Forms.Label _widthUnitsLabel;
        private System.Windows.Forms.Button _buttonOK;
        private System.Windows.Forms.Label _widthLabel;
        /// <summary>
        /// Configured for 0 to 99999 with four decimals, in the preferred unit.
        /// </summary>
        private Xceed.Editors.WinNumericTextBox _widthWinNumericTextBox;
        private string _units = String.Empty;

        /// <summary>
        /// Holds the converted width after OK; stays 0 unless OK is clicked or a caller sets it.
        /// </summary>
        private double _width;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this._labelWidth = new System.Windows.Forms.Label();
            this._widthUnitsLabel = new System.Windows.Forms.Label();
            this._buttonOK = new System.Windows.Forms.Button();
            this._widthLabel = new System.Windows.Forms.Label();
            this._widthWinNumericTextBox = new Xceed.Editors.WinNumericTextBox();
            ((System.ComponentModel.ISupportInitialize)(this._widthWinNumericTextBox)).BeginInit();
            this.SuspendLayout();

            //
            // _labelWidth
            //
            this._labelWidth.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this._labelWidth.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._labelWidth.Location = new System.Drawing.Point(2, 9);
            this._labelWidth.Name = "_labelWidth";
            this._labelWidth.Size = new System.Drawing.Size(236, 19);
            this._labelWidth.TabIndex = 0;
            this._labelWidth.Text = "Enter width for Poly Line";
            this._labelWidth.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;

            //
            // _widthUnitsLabel
            //
            this._widthUnitsLabel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this._widthUnitsLabel.AutoSize = true;
            this._widthUnitsLabel.Location = new System.Drawing.Point(172, 42);
            this._widthUnitsLabel.Name = "_widthUnitsLabel";
            this._widthUnitsLabel.Size = new System.Drawing.Size(35, 13);
            this._widthUnitsLabel.TabIndex = 2;
            this._widthUnitsLabel.Text = "label1";
            this._widthUnitsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;

            //
            // _buttonOK
            //
            this._buttonOK.Location = new System.Drawing.Point(84, 84);
            this._buttonOK.Name = "_buttonOK";
            this._buttonOK.Size = new System.Drawing.Size(69, 28);
            this._buttonOK.TabIndex = 1;
            this._buttonOK.Text = "OK";
            this._buttonOK.UseVisualStyleBackColor = true;
            this._buttonOK.Click += new System.EventHandler(this.ButtonOKClick);

            //
            // _widthLabel
            //
            this._widthLabel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this._widthLabel.AutoSize = true;
            this._widthLabel.Location = new System.Drawing.Point(24, 42);
            this._widthLabel.Name = "_widthLabel";
            this._widthLabel.Size = new System.Drawing.Size(41, 13);
            this._widthLabel.TabIndex = 3;
            this._widthLabel.Text = "Width :";
            this._widthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;

            //
            // _widthWinNumericTextBox
            //
            this._widthWinNumericTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this._widthWinNumericTextBox.BorderStyle = Xceed.Editors.EnhancedBorderStyle.FixedSingle;
            this._widthWinNumericTextBox.Decimals = ((uint)(4u));
            this._widthWinNumericTextBox.DisplayFormatSpecifier = "n";
            this._widthWinNumericTextBox.DropDownButton = null;
            this._widthWinNumericTextBox.DropDownControl.CausesValidation = false;
            this._widthWinNumericTextBox.DropDownControl.Size = new System.Drawing.Size(135, 110);
            this._widthWinNumericTextBox.DropDownControl.TabIndex = 0;

            this._widthWinNumericTextBox.Location = new System.Drawing.Point(67, 42);
            this._widthWinNumericTextBox.MaxValue = 99999;
            this._widthWinNumericTextBox.MinValue = 0;
            this._widthWinNumericTextBox.Name = "_widthWinNumericTextBox";
            this._widthWinNumericTextBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this._widthWinNumericTextBox.Size = new System.Drawing.Size(101, 21);
            this._widthWinNumericTextBox.TabIndex = 0;

            this._widthWinNumericTextBox.TextBoxArea.Name = "";
            this._widthWinNumericTextBox.TextBoxArea.SelectOnFocus = true;
            this._widthWinNumericTextBox.TextBoxArea.TabIndex = 0;
            this._widthWinNumericTextBox.UIStyle = Xceed.UI.UIStyle.Office2003;
            this._widthWinNumericTextBox.Value = 0;

            //
            // PolyLineWidthDialog
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(238, 132);
            this.Controls.Add(this._widthWinNumericTextBox);
            this.Controls.Add(this._widthLabel);
            this.Controls.Add(this._buttonOK);
            this.Controls.Add(this._widthUnitsLabel);
            this.Controls.Add(this._labelWidth);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "PolyLineWidthDialog";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "PolyLine Width Dialog";
            this.Load += new System.EventHandler(this.PolyLineWidthDialogLoad);
            ((System.ComponentModel.ISupportInitialize)(this._widthWinNumericTextBox)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        public PolyLineWidthDialog()
        {
            InitializeComponent();
        }

        public double PolylineWidth
        {
            get
            {
                return _width;
            }
            set
            {
                _width = value;
            }
        }

        public string Units
        {
            get
            {
                return _units;
            }
            set
            {
                _units = value;
            }
        }

        private void PolyLineWidthDialogLoad(object sender, EventArgs e)
        {
            // Overwritten on every load, so a value a caller assigns to Units before showing the
            // dialog is replaced.
            Units = RepresentationInstanceList.vrEquipmentWidth.UnitOfMeasureDefaults[PreferenceManager.Instance.UserPreferences.UnitOfMeasureSystem].UnitOfMeasure.Label;
            _widthUnitsLabel.Text = Units;

            // Set focus to the width text display.
            _widthWinNumericTextBox.Focus();

        }

        private void ButtonOKClick(object sender, EventArgs e)
        {
            // Create a BaseNumber for the pointwidth in the user preference system version:
            // Important!!! The Convert is done with the current culture rather than the system. Otherwise, french systems will fail on the conversion.

            var baseNumberRawValue = new us.BaseNumber(Convert.ToDouble(_widthWinNumericTextBox.Value, System.Globalization.CultureInfo.CurrentCulture.NumberFormat),
                                                        RepresentationInstanceList.vrEquipmentWidth.UnitOfMeasureDefaults[PreferenceManager.Instance.UserPreferences.UnitOfMeasureSystem].UnitOfMeasure);

            // Create a variable number with the width from the dialog box:
            var variableNumber = new rs.VariableNumber(RepresentationInstanceList.vrEquipmentWidth, baseNumberRawValue);

            // Translate to a baseNumber with the desired system version of the unit of measure:
            variableNumber.TargetUnitOfMeasure = us.UnitSystemManager.Instance.UnitOfMeasures["m"];

            // Polyline width
            PolylineWidth = variableNumber.TargetValue;

            // Set the dialog return value to OK:
            DialogResult = DialogResult.OK;
        }

    }
}
