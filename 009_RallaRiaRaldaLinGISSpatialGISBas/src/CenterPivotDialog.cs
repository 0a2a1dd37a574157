/*
 * Asks the user how a center pivot circle should be placed: drawn by hand, or from a typed
 * latitude, longitude and radius. The caller builds the dialog with a units label, assigns
 * MapExtent, shows it modally and, on DialogResult.OK, reads LatLongChecked; only when that is
 * true have Latitude, Longitude and Radius been filled from the boxes. OK in lat/long mode runs
 * ValidateData, which projects the point with CoordinateProjection.LLtoUTM, checks it against
 * MapExtent and then checks the radius, marking the failing box with the ErrorProvider and keeping
 * the dialog open. Manual mode closes at once without reading the boxes.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using RallaRia.Preferences;
using RallaRia.GISGeneral;
using System.Globalization;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    /// <summary>
    /// Dialog to center the pivot circle either manually or using lat long.
    /// </summary>
    public class CenterPivotDialog : Form
    {
        /// <summary>
        /// Set only by a successful OK in lat/long mode; otherwise they keep their earlier values,
        /// which are zero for a fresh dialog.
        /// </summary>
        private double _latitude;
        private double _longitude;
        private double _radius;
        /// <summary>
        /// True only after OK closed the dialog in lat/long mode; OK in manual mode resets it to
        /// false.
        /// </summary>
        private Boolean _latLongChecked = false;
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.RadioButton _radioButtonManual;
        private System.Windows.Forms.RadioButton _radioButtonLatLong;
        private System.Windows.Forms.Button _buttonOK;
        private System.Windows.Forms.Button _buttonCancel;
        private System.Windows.Forms.Label _labelLatitude;
        private System.Windows.Forms.Label _labelLongitude;
        private System.Windows.Forms.Label _labelRadius;
        private Xceed.Editors.WinNumericTextBox _latitudeTextBox;
        private System.Windows.Forms.GroupBox _groupLatLong;
        private Xceed.Editors.WinNumericTextBox _longitudeTextBox;
        private Xceed.Editors.WinNumericTextBox _radiusTextBox;
        private System.Windows.Forms.Label _labelRadiusUnits;
        /// <summary>
        /// Projected bounds the typed point must fall inside; ValidateData reads it without a null
        /// check, so it must be assigned before OK is pressed in lat/long mode.
        /// </summary>
        private GisExtent _mapExtent;
        /// <summary>
        /// One provider serves all three boxes; SetError with an empty string removes the icon from
        /// a box.
        /// </summary>
        private ErrorProvider _errorProvider = new ErrorProvider();

        public CenterPivotDialog(string units)
        {
            // Must run first, because the units label is created inside InitializeComponent; the
            // units text is only shown beside the radius box.
            InitializeComponent();
            _labelRadiusUnits.Text = units;
        }

        /// <summary>
        /// LatLongChecked
        /// </summary>
        public Boolean LatLongChecked
        {
            get { return _latLongChecked; }
        }

        /// <summary>
        /// Latitude 
        /// </summary>
        public double Latitude
        {
            get { return _latitude; }
        }

        /// <summary>
        /// Longitude
        /// </summary>
        public double Longitude
        {
            get { return _longitude; }
        }

        /// <summary>
        /// Radius
        /// </summary>
        public double Radius
        {
            get { return _radius; }
        }

        /// <summary>
        /// MapExtent
        /// </summary>
        public GisExtent MapExtent
        {
            get { return _mapExtent; }
            set { _mapExtent = value; }
        }

        /// <summary>
        /// Event handler for the OK button clicked.
        /// </summary>
        private void ButtonOKClick(object sender, System.EventArgs e)
        {
            // Lat/long mode closes only when ValidateData passes; on failure no DialogResult is
            // set and the dialog stays open with the error icon showing.
            if (_radioButtonLatLong.Checked)
            {
                if (ValidateData())
                {
                    _latLongChecked = true;
                    // ValidateData has already stored both values from the same boxes, so these
                    // reads give the same numbers; Radius is set only inside ValidateData.
                    _latitude = Convert.ToDouble((_latitudeTextBox.Value), CultureInfo.CurrentCulture.NumberFormat);
                    _longitude = Convert.ToDouble(_longitudeTextBox.Value, CultureInfo.CurrentCulture.NumberFormat);
                    DialogResult = DialogResult.OK;
                    Close();
                }
            }
            else
            {
                // Manual mode skips validation and leaves Latitude, Longitude and Radius
                // untouched.
                _latLongChecked = false;
                DialogResult = DialogResult.OK;
                Close();
            }
        }

        /// <summary>
        /// Event handler for the Cancel button clicked.
        /// </summary>        
        private void ButtonCancelClick(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }

        /// <summary>
        /// Event handler for the Lat Long radio button changed.
        /// </summary>
        private void RadioButtonLatLongCheckedChanged(object sender, EventArgs e)
        {
            // CheckedChanged fires both when the button gains and when it loses its check, so only
            // the gaining case acts here; the manual handler disables the group in the other case.
            if (_radioButtonLatLong.Checked)
            {
                _groupLatLong.Enabled = true;
                _latitudeTextBox.Focus();
            }
        }

        /// <summary>
        /// Event handler for the Manual radio button changed.
        /// </summary>
        private void RadioButtonManualCheckedChanged(object sender, EventArgs e)
        {
            if (_radioButtonManual.Checked)
            {                
                _groupLatLong.Enabled = false;                
            }
        }

        /// <summary>
        /// Event handler for the Form Load.
        /// </summary>
        private void CenterPivotDialogLoad(object sender, EventArgs e)
        {
            // Starts the form in lat/long mode, so the group is enabled and the cursor sits in the
            // latitude box.
            _radioButtonLatLong.Checked = true;
            _latitudeTextBox.Focus();
        }

        /// <summary>
        /// Validate data.
        /// </summary>
        private Boolean ValidateData()
        {
            // Both latitude and longitude must have text, and the extent test then runs on them.
            if (_latitudeTextBox.Text.Trim().Length > 0 && _longitudeTextBox.Text.Trim().Length > 0)
            {
                // The projection runs once and both axis checks use its result: Y is compared with
                // the extent's Y bounds for latitude, and X with its X bounds for longitude.
                double latitude = Convert.ToDouble(_latitudeTextBox.Value, CultureInfo.CurrentCulture.NumberFormat);
                double longitude = Convert.ToDouble(_longitudeTextBox.Value, CultureInfo.CurrentCulture.NumberFormat);

                CoordinateProjection coordinateProjection = new CoordinateProjection();
                Coordinate calculatedCoordinate = coordinateProjection.LLtoUTM(latitude, longitude);

                // Checks stop at the first failure: if Y lies below YMin, only latitude gets the
                // icon and neither longitude nor radius is checked, so their old icons stay until
                // a later OK reaches them.
                if (calculatedCoordinate.Y < MapExtent.YMin || calculatedCoordinate.Y > MapExtent.YMax)
                {
                    _errorProvider.SetError(_latitudeTextBox, Strings.LatitudeOutOfMapExtent);
                    return false;
                }
                else
                {
                    // Clears any icon left by an earlier failed OK before moving on.
                    _errorProvider.SetError(_latitudeTextBox, "");
                    _latitude = Convert.ToDouble(_latitudeTextBox.Value, CultureInfo.CurrentCulture.NumberFormat);
                }

                if (calculatedCoordinate.X < MapExtent.XMin || calculatedCoordinate.X > MapExtent.XMax)
                {
                    _errorProvider.SetError(_longitudeTextBox, Strings.LongitudeOutOfMapExtent);
                    return false;
                }
                else
                {
                    _errorProvider.SetError(_longitudeTextBox, "");
                    _longitude = Convert.ToDouble(_longitudeTextBox.Value, CultureInfo.CurrentCulture.NumberFormat);
                }
            }
            else
            {
                // An empty field would be read as zero, a center never entered, so the first empty
                // one gets the error icon and OK is turned away.
                if (_latitudeTextBox.Text.Trim().Length == 0)
                {
                    // When both boxes are empty only latitude is marked; longitude is marked on a
                    // later OK once latitude has text.
                    _errorProvider.SetError(_latitudeTextBox, Strings.LatitudeOutOfMapExtent);
                }
                else
                {
                    _errorProvider.SetError(_longitudeTextBox, Strings.LongitudeOutOfMapExtent);
                }
                return false;
            }

            // An empty radius is turned away as well, since it would give a pivot of radius 0.
            if (_radiusTextBox.Text.Trim().Length > 0)
            {
                // The box accepts -5000 to 5000, so this test narrows the accepted radius to above
                // 0 and at most 5000; for example 0 or -12 is rejected and 250 passes.
                if (Convert.ToDouble(_radiusTextBox.Value, CultureInfo.CurrentCulture.NumberFormat) <= 0)
                {
                    _errorProvider.SetError(_radiusTextBox, Strings.NotAValidRadius);
                    return false;
                }
                else
                {
                    _errorProvider.SetError(_radiusTextBox, "");
                    _radius = Convert.ToDouble(_radiusTextBox.Text, CultureInfo.CurrentCulture.NumberFormat);
                }
            }
            else
            {
                _errorProvider.SetError(_radiusTextBox, Strings.NotAValidRadius);
                return false;
            }
            // Reaching here means all three checks passed and _latitude, _longitude and _radius
            // hold the entered values.
            return true;
        }

        /// <summary>
        /// Cleans up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // The container is disposed only on an explicit Dispose call with disposing true and
            // only when it is non-null; the base form always runs its own cleanup afterwards.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this._radioButtonManual = new System.Windows.Forms.RadioButton();
            this._radioButtonLatLong = new System.Windows.Forms.RadioButton();
            this._buttonOK = new System.Windows.Forms.Button();
            this._buttonCancel = new System.Windows.Forms.Button();
            this._labelLatitude = new System.Windows.Forms.Label();
            this._labelLongitude = new System.Windows.Forms.Label();
            this._labelRadius = new System.Windows.Forms.Label();
            this._latitudeTextBox = new Xceed.Editors.WinNumericTextBox();
            this._groupLatLong = new System.Windows.Forms.GroupBox();
            this._labelRadiusUnits = new System.Windows.Forms.Label();
            this._radiusTextBox = new Xceed.Editors.WinNumericTextBox();
            this._longitudeTextBox = new Xceed.Editors.WinNumericTextBox();
            ((System.ComponentModel.ISupportInitialize)(this._latitudeTextBox)).BeginInit();
            this._groupLatLong.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this._radiusTextBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this._longitudeTextBox)).BeginInit();
            this.SuspendLayout();
            // 
            // _radioButtonManual
            // 
            this._radioButtonManual.AutoSize = true;
            this._radioButtonManual.Location = new System.Drawing.Point(14, 21);
            this._radioButtonManual.Name = "_radioButtonManual";
            this._radioButtonManual.Size = new System.Drawing.Size(122, 17);
            this._radioButtonManual.TabIndex = 6;
            this._radioButtonManual.TabStop = true;
            this._radioButtonManual.Text = "Draw Pivot Manually";
            this._radioButtonManual.UseVisualStyleBackColor = true;
            this._radioButtonManual.CheckedChanged += new System.EventHandler(this.RadioButtonManualCheckedChanged);
            // 
            // _radioButtonLatLong
            // 
            this._radioButtonLatLong.AutoSize = true;
            this._radioButtonLatLong.Checked = true;
            this._radioButtonLatLong.Location = new System.Drawing.Point(14, 44);
            this._radioButtonLatLong.Name = "_radioButtonLatLong";
            this._radioButtonLatLong.Size = new System.Drawing.Size(256, 17);
            this._radioButtonLatLong.TabIndex = 5;
            this._radioButtonLatLong.TabStop = true;
            this._radioButtonLatLong.Text = "Draw Pivot using Latitude, Longitude and Radius";
            this._radioButtonLatLong.UseVisualStyleBackColor = true;
            this._radioButtonLatLong.CheckedChanged += new System.EventHandler(this.RadioButtonLatLongCheckedChanged);
            // 
            // _buttonOK
            // 
            this._buttonOK.Location = new System.Drawing.Point(152, 204);
            this._buttonOK.Name = "_buttonOK";
            this._buttonOK.Size = new System.Drawing.Size(62, 30);
            this._buttonOK.TabIndex = 3;
            this._buttonOK.Text = "OK";
            this._buttonOK.UseVisualStyleBackColor = true;
            this._buttonOK.Click += new System.EventHandler(this.ButtonOKClick);
            // 
            // _buttonCancel
            // 
            this._buttonCancel.Location = new System.Drawing.Point(233, 204);
            this._buttonCancel.Name = "_buttonCancel";
            this._buttonCancel.Size = new System.Drawing.Size(62, 30);
            this._buttonCancel.TabIndex = 4;
            this._buttonCancel.Text = "Cancel";
            this._buttonCancel.UseVisualStyleBackColor = true;
            this._buttonCancel.Click += new System.EventHandler(this.ButtonCancelClick);
            // 
            // _labelLatitude
            // 
            this._labelLatitude.AutoSize = true;
            this._labelLatitude.Location = new System.Drawing.Point(7, 25);
            this._labelLatitude.Name = "_labelLatitude";
            this._labelLatitude.Size = new System.Drawing.Size(48, 13);
            this._labelLatitude.TabIndex = 7;
            this._labelLatitude.Text = "Latitude:";
            // 
            // _labelLongitude
            // 
            this._labelLongitude.AutoSize = true;
            this._labelLongitude.Location = new System.Drawing.Point(7, 56);
            this._labelLongitude.Name = "_labelLongitude";
            this._labelLongitude.Size = new System.Drawing.Size(57, 13);
            this._labelLongitude.TabIndex = 8;
            this._labelLongitude.Text = "Longitude:";
            // 
            // _labelRadius
            // 
            this._labelRadius.AutoSize = true;
            this._labelRadius.Location = new System.Drawing.Point(7, 87);
            this._labelRadius.Name = "_labelRadius";
            this._labelRadius.Size = new System.Drawing.Size(43, 13);
            this._labelRadius.TabIndex = 9;
            this._labelRadius.Text = "Radius:";
            // 
            // _latitudeTextBox
            // 
            this._latitudeTextBox.DataType = typeof(decimal);
            this._latitudeTextBox.Decimals = 16;
            this._latitudeTextBox.DisplayFormatSpecifier = "g";
            this._latitudeTextBox.DropDownButton = null;
            this._latitudeTextBox.DropDownControl.CausesValidation = false;
            this._latitudeTextBox.DropDownControl.Size = new System.Drawing.Size(135, 110);
            this._latitudeTextBox.DropDownControl.TabIndex = 0;
            this._latitudeTextBox.Location = new System.Drawing.Point(97, 19);
            this._latitudeTextBox.MaxValue = new decimal(new int[] { 90, 0, 0, 0});
            this._latitudeTextBox.MinValue = new decimal(new int[] { 90, 0, 0, -2147483648});
            this._latitudeTextBox.Name = "_latitudeTextBox";
            this._latitudeTextBox.Size = new System.Drawing.Size(119, 23);
            this._latitudeTextBox.TabIndex = 0;
            this._latitudeTextBox.TabStop = true;
            this._latitudeTextBox.TextBoxArea.Name = "";
            this._latitudeTextBox.TextBoxArea.SelectOnFocus = true;
            this._latitudeTextBox.TextBoxArea.TabIndex = 0;
            // 
            // _groupLatLong
            // 
            this._groupLatLong.Controls.Add(this._labelRadiusUnits);
            this._groupLatLong.Controls.Add(this._radiusTextBox);
            this._groupLatLong.Controls.Add(this._longitudeTextBox);
            this._groupLatLong.Controls.Add(this._labelLatitude);
            this._groupLatLong.Controls.Add(this._labelLongitude);
            this._groupLatLong.Controls.Add(this._latitudeTextBox);
            this._groupLatLong.Controls.Add(this._labelRadius);
            this._groupLatLong.Location = new System.Drawing.Point(14, 73);
            this._groupLatLong.Name = "_groupLatLong";
            this._groupLatLong.Size = new System.Drawing.Size(306, 115);
            this._groupLatLong.TabIndex = 13;
            this._groupLatLong.TabStop = false;
            // 
            // _labelRadiusUnits
            // 
            this._labelRadiusUnits.AutoSize = true;
            this._labelRadiusUnits.Location = new System.Drawing.Point(228, 87);
            this._labelRadiusUnits.Name = "_labelRadiusUnits";
            this._labelRadiusUnits.Size = new System.Drawing.Size(0, 13);
            this._labelRadiusUnits.TabIndex = 10;
            // 
            // _radiusTextBox
            // 
            this._radiusTextBox.Decimals = 4;
            this._radiusTextBox.DisplayFormatSpecifier = "g";
            this._radiusTextBox.DropDownButton = null;
            this._radiusTextBox.DropDownControl.CausesValidation = false;
            this._radiusTextBox.DropDownControl.Size = new System.Drawing.Size(135, 110);
            this._radiusTextBox.DropDownControl.TabIndex = 0;
            this._radiusTextBox.Location = new System.Drawing.Point(97, 77);
            this._radiusTextBox.MaxValue = 5000;
            this._radiusTextBox.MinValue = -5000;
            this._radiusTextBox.Name = "_radiusTextBox";
            this._radiusTextBox.Size = new System.Drawing.Size(119, 23);
            this._radiusTextBox.TabIndex = 2;
            this._radiusTextBox.TabStop = true;
            this._radiusTextBox.TextBoxArea.Name = "";
            this._radiusTextBox.TextBoxArea.TabIndex = 0;
            // 
            // _longitudeTextBox
            // 
            this._longitudeTextBox.DataType = typeof(decimal);
            this._longitudeTextBox.Decimals = 16;
            this._longitudeTextBox.DisplayFormatSpecifier = "g";
            this._longitudeTextBox.DropDownButton = null;
            this._longitudeTextBox.DropDownControl.CausesValidation = false;
            this._longitudeTextBox.DropDownControl.Size = new System.Drawing.Size(135, 110);
            this._longitudeTextBox.DropDownControl.TabIndex = 0;
            this._longitudeTextBox.Location = new System.Drawing.Point(97, 48);
            this._longitudeTextBox.MaxValue = new decimal(new int[] { 180, 0, 0, 0});
            this._longitudeTextBox.MinValue = new decimal(new int[] { 180, 0, 0, -2147483648});
            this._longitudeTextBox.Name = "_longitudeTextBox";
            this._longitudeTextBox.Size = new System.Drawing.Size(119, 23);
            this._longitudeTextBox.TabIndex = 1;
            this._longitudeTextBox.TabStop = true;
            this._longitudeTextBox.TextBoxArea.Name = "";
            this._longitudeTextBox.TextBoxArea.TabIndex = 0;
            // 
            // CenterPivotDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(344, 260);
            this.Controls.Add(this._radioButtonLatLong);
            this.Controls.Add(this._groupLatLong);
            this.Controls.Add(this._buttonCancel);
            this.Controls.Add(this._buttonOK);
            this.Controls.Add(this._radioButtonManual);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "CenterPivotDialog";
            this.ShowIcon = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Center Pivot Dialog";
            this.Load += new System.EventHandler(this.CenterPivotDialogLoad);
            ((System.ComponentModel.ISupportInitialize)(this._latitudeTextBox)).EndInit();
            this._groupLatLong.ResumeLayout(false);
            this._groupLatLong.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this._radiusTextBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this._longitudeTextBox)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion
    }
}
