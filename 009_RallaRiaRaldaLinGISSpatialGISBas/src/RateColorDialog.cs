/*
 * Modal dialog that edits the rate and color of a GraphicsProperties object supplied by the
 * caller. The caller sets Properties, and optionally Units, before showing the form. On load, the
 * current color and rate are copied into the controls. OK validates the rate and requires a chosen
 * color; only then are the values written back into that same Properties object and the form
 * closed with DialogResult.OK. Cancel closes without touching Properties. _rateColor records
 * whether a color has been chosen, separately from the label that displays it.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using System.Globalization;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    /// <summary>
    /// Class that provides a SymbologyWindow. The dialog is used to let the user set the symbology of a Shape.
    /// </summary>
    public class RateColorDialog : Form
    {
        #region Private Fields
        /// <summary>
        /// Shared with the caller and changed in place by ReadValues; it must be assigned before
        /// the form loads, because the load handler reads it.
        /// </summary>
        private GraphicsProperties _properties;
        /// <summary>
        /// Plain text shown next to the rate box; no conversion is done with it.
        /// </summary>
        private string _units;

        #endregion

        #region Components
        private System.ComponentModel.IContainer components;

        private Button _buttonSelectColor;
        private Label _labelSelectedColor;
        private Label _labelRate;
        private Label _labelColor;
        private Button _buttonCancel;
        private Button _buttonOK;
        private Label _UOMlabel;
        private Xceed.Editors.WinNumericTextBox _rateTextBox;
        private ErrorProvider _errorProvider;
        #endregion

        /// <summary>
        /// Stays Empty until SetColor finds a defined color or the user picks one; ValidData
        /// refuses to close while it is Empty.
        /// </summary>
        private System.Drawing.Color _rateColor = System.Drawing.Color.Empty;

        #region Constructors

        public RateColorDialog()
        {
            InitializeComponent();

            // Overrides the Transparent background set by InitializeComponent, so no color is
            // shown until SetColor or the picker supplies one.
            this._labelSelectedColor.BackColor = System.Drawing.Color.Empty;
        }

        #endregion

        #region Public Properties

        public GraphicsProperties Properties
        {
            get { return _properties; }
            set { _properties = value; }
        }

        /// <summary>
        /// Set the geometry Map Unit
        /// </summary>
        public string Units
        {
            get { return _units; }
            set { _units = value; }
        }

        #endregion

        #region Private Members

        /// <summary>
        /// Set the geometry selected color
        /// </summary>
        private void SetColor()
        {
            // With no color defined, _rateColor stays Empty, so the user must pick a color before
            // OK succeeds.
            if (!_properties.ColorDefined)
            {
                _labelSelectedColor.Text = String.Empty;
                return;
            }

            _rateColor = _properties.Color;
            _labelSelectedColor.BackColor = _properties.Color;
        }

        /// <summary>
        /// Set the geometry selected rate
        /// </summary>
        private void SetRate()
        {
            // A rate of -1 means no rate and shows an empty box; for example, 2.5 is shown as its
            // current-culture text.
            if (_properties.Rate == -1)
            {
                _rateTextBox.Text = String.Empty;
            }
            else
            {
                _rateTextBox.Text = _properties.Rate.ToString();
            }
        }

        /// <summary>
        /// Reads the values from the dialog
        /// </summary>
        private void ReadValues()
        {
            // An empty box leaves the existing rate unchanged instead of failing the conversion.
            if (_rateTextBox.Text.Length > 0)
            {
                _properties.Rate = Convert.ToDouble(_rateTextBox.Text, CultureInfo.CurrentCulture.NumberFormat);
            }

            {
                // The color and picker paths leave the label text empty; the color is then marked
                // as defined and taken from the label background, which always matches _rateColor
                // after SetColor or a pick.
                if (_labelSelectedColor.Text.Length == 0)
                {
                    _properties.ColorDefined = true;
                    _properties.Color = _labelSelectedColor.BackColor;
                }
            }
        }

        /// <summary>
        /// Checks the dialog box for validations before sending it out to the calling process
        /// </summary>
        /// <returns></returns>
        private bool ValidData()
        {
            object value = null;
            // Parsing goes through the numeric box, so its own number format applies, not Convert.
            bool rate_result = this._rateTextBox.TryParse(this._rateTextBox.Text, out value);

            // Rejects a failed parse, a null result, or a value outside 0 to MaxValue (9999999999,
            // set in InitializeComponent); for example, -3 or 1E11 fails here.
            if (value == null || ((double)value < 0 || (double)value > (double)_rateTextBox.MaxValue) || !rate_result)
            {
                MessageBox.Show(Strings.ValidRateValue, Strings.greenStarApex, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                this._errorProvider.SetError(this._rateTextBox, String.Format(Strings.ValidRateValue));
                _rateTextBox.Focus();
                return false;
            }
            else
            {
                _errorProvider.SetError(_rateTextBox, String.Empty);
            }

            // The rate is checked first, so when both inputs are bad only the rate message
            // appears.
            if (_rateColor == System.Drawing.Color.Empty)
            {
                MessageBox.Show(Strings.ChooseAColor, Strings.greenStarApex, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                _errorProvider.SetError(_labelSelectedColor, Strings.ChooseAColor);
                _buttonSelectColor.Focus();
                return false;
            }
            else
            {
                _errorProvider.SetError(_labelSelectedColor, String.Empty);
            }

            return true;
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Capture mouse button down event
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ButtonOKClick(object sender, System.EventArgs e)
        {
            // Validation runs before ReadValues, so Properties is not changed by a rejected OK.
            // The OK button has no DialogResult of its own, so the form stays open until this line
            // sets one.
            if (ValidData())
            {
                ReadValues();
                this.DialogResult = DialogResult.OK;
            }
        }

        /// <summary>
        /// Event fired when the properties form loads
        /// </summary>
        private void PropertiesDialogLoad(object sender, EventArgs e)
        {
            // Runs once when the form loads, copying Properties into the controls; assigning
            // Properties after this point does not refresh them.
            SetColor();
            SetRate();
            this._UOMlabel.Text = Units;
        }

        /// <summary>
        /// Event method captures the Cancel button down event
        /// </summary>
        /// <param name="sender">the button</param>
        /// <param name="e">the event argument</param>
        private void ButtonCancelClick(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }

        /// <summary>
        /// Select the color button down event
        /// </summary>
        /// <param name="sender">the button</param>
        /// <param name="e">the event argument</param>
        private void ButtonSelectColorClick(object sender, EventArgs e)
        {
            ColorDialog _dialogColor = new ColorDialog();

            // Starts the picker at the color currently displayed. Cancelling the picker changes
            // nothing.
            _dialogColor.Color = _labelSelectedColor.BackColor;
            if (_dialogColor.ShowDialog(this) == DialogResult.OK)
            {
                _rateColor = _dialogColor.Color;
                _labelSelectedColor.BackColor = _dialogColor.Color;
                _labelSelectedColor.Text = String.Empty;

                _errorProvider.SetError(_labelSelectedColor, String.Empty);
            }
        }

        /// <summary>
        /// Deactivate the Color button
        /// </summary>
        public void DeactivateColorButton()
        {
            _buttonSelectColor.Enabled = false;
        }
      
        /// <summary>
        /// activate/deactivate method captures the rateTextBox
        /// </summary>
        public void ActivateRateTextBox(bool enable)
        {
            this._rateTextBox.Enabled = enable;
        }

        /// <summary>
        /// Clean-up any resources being used
        /// </summary>
        /// <param name="disposing">has encompasing object called base.Dispose</param>
        protected override void Dispose(bool disposing)
        {
            // Unhooks the handlers added in InitializeComponent before releasing the component
            // container, and does so only when disposing and the container exists.
            if (disposing && (this.components != null))
            {
                this._buttonSelectColor.Click -= new System.EventHandler(this.ButtonSelectColorClick);
                this._buttonCancel.Click -= new System.EventHandler(this.ButtonCancelClick);
                this._buttonOK.Click -= new System.EventHandler(this.ButtonOKClick);
                this.Load -= new System.EventHandler(this.PropertiesDialogLoad);

                this.components.Dispose();
            }

            base.Dispose(disposing);
        } // Dispose

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RateColorDialog));
            this._buttonSelectColor = new System.Windows.Forms.Button();
            this._labelSelectedColor = new System.Windows.Forms.Label();
            this._labelRate = new System.Windows.Forms.Label();
            this._labelColor = new System.Windows.Forms.Label();
            this._buttonCancel = new System.Windows.Forms.Button();
            this._buttonOK = new System.Windows.Forms.Button();
            this._UOMlabel = new System.Windows.Forms.Label();
            this._rateTextBox = new Xceed.Editors.WinNumericTextBox();
            this._errorProvider = new System.Windows.Forms.ErrorProvider(this.components);
            ((System.ComponentModel.ISupportInitialize)(this._rateTextBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this._errorProvider)).BeginInit();
            this.SuspendLayout();
            // 
            // _buttonSelectColor
            // 
            this._buttonSelectColor.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this._buttonSelectColor.Location = new System.Drawing.Point(197, 65);
            this._buttonSelectColor.Name = "_buttonSelectColor";
            this._buttonSelectColor.Size = new System.Drawing.Size(27, 20);
            this._buttonSelectColor.TabIndex = 1;
            this._buttonSelectColor.Text = "...";
            this._buttonSelectColor.Click += new System.EventHandler(this.ButtonSelectColorClick);
            // 
            // _labelSelectedColor
            // 
            this._labelSelectedColor.BackColor = System.Drawing.Color.Transparent;
            this._labelSelectedColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this._labelSelectedColor.Location = new System.Drawing.Point(106, 65);
            this._labelSelectedColor.Name = "_labelSelectedColor";
            this._labelSelectedColor.Size = new System.Drawing.Size(80, 20);
            this._labelSelectedColor.TabIndex = 11;
            this._labelSelectedColor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // _labelRate
            // 
            this._labelRate.Location = new System.Drawing.Point(13, 26);
            this._labelRate.Name = "_labelRate";
            this._labelRate.Size = new System.Drawing.Size(87, 21);
            this._labelRate.TabIndex = 10;
            this._labelRate.Text = "Rate";
            this._labelRate.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // _labelColor
            // 
            this._labelColor.Location = new System.Drawing.Point(10, 64);
            this._labelColor.Name = "_labelColor";
            this._labelColor.Size = new System.Drawing.Size(90, 21);
            this._labelColor.TabIndex = 9;
            this._labelColor.Text = "Color";
            this._labelColor.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // _buttonCancel
            // 
            this._buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this._buttonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this._buttonCancel.Location = new System.Drawing.Point(179, 112);
            this._buttonCancel.Name = "_buttonCancel";
            this._buttonCancel.Size = new System.Drawing.Size(69, 28);
            this._buttonCancel.TabIndex = 3;
            this._buttonCancel.Text = "Cancel";
            this._buttonCancel.Click += new System.EventHandler(this.ButtonCancelClick);
            // 
            // _buttonOK
            // 
            this._buttonOK.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this._buttonOK.Location = new System.Drawing.Point(87, 112);
            this._buttonOK.Name = "_buttonOK";
            this._buttonOK.Size = new System.Drawing.Size(69, 28);
            this._buttonOK.TabIndex = 2;
            this._buttonOK.Text = "OK";
            this._buttonOK.Click += new System.EventHandler(this.ButtonOKClick);
            // 
            // _UOMlabel
            // 
            this._UOMlabel.AutoSize = true;
            this._UOMlabel.Location = new System.Drawing.Point(194, 34);
            this._UOMlabel.Name = "_UOMlabel";
            this._UOMlabel.Size = new System.Drawing.Size(0, 13);
            this._UOMlabel.TabIndex = 14;
            // 
            // _rateTextBox
            // 
            this._rateTextBox.CausesValidation = false;
            this._rateTextBox.Decimals = 4;
            this._rateTextBox.DisplayFormatSpecifier = "n";
            this._rateTextBox.DropDownButton = null;
            this._rateTextBox.DropDownControl.CausesValidation = false;
            this._rateTextBox.DropDownControl.Size = new System.Drawing.Size(135, 110);
            this._rateTextBox.DropDownControl.TabIndex = 0;
            this._rateTextBox.Location = new System.Drawing.Point(106, 27);
            this._rateTextBox.MaxValue = ((long)(9999999999));
            this._rateTextBox.MinValue = 0;
            this._rateTextBox.Name = "_rateTextBox";
            this._rateTextBox.Size = new System.Drawing.Size(80, 20);
            this._rateTextBox.TabIndex = 0;
            this._rateTextBox.TabStop = true;
            this._rateTextBox.TextBoxArea.CausesValidation = false;
            this._rateTextBox.TextBoxArea.Name = "";
            this._rateTextBox.TextBoxArea.TabIndex = 0;
            this._rateTextBox.UIStyle = Xceed.UI.UIStyle.Office2007Blue;
            // 
            // _errorProvider
            // 
            this._errorProvider.ContainerControl = this;
            this._errorProvider.Icon = ((System.Drawing.Icon)(resources.GetObject("_errorProvider.Icon")));
            // 
            // RateColorDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(280, 163);
            this.Controls.Add(this._rateTextBox);
            this.Controls.Add(this._UOMlabel);
            this.Controls.Add(this._buttonSelectColor);
            this.Controls.Add(this._labelSelectedColor);
            this.Controls.Add(this._labelRate);
            this.Controls.Add(this._labelColor);
            this.Controls.Add(this._buttonCancel);
            this.Controls.Add(this._buttonOK);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "RateColorDialog";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Rate-Color Dialog";
            this.Load += new System.EventHandler(this.PropertiesDialogLoad);
            ((System.ComponentModel.ISupportInitialize)(this._rateTextBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this._errorProvider)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

    } // class
}
