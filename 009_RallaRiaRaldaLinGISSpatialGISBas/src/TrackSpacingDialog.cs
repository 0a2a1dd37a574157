/*
 * Modal form that lets the user enter one track spacing value in the unit the user's preferences
 * choose for track spacing. A caller sets TrackSpacing before showing the form and reads it back
 * afterwards; the getter rebuilds the value from the number last read from the text box. OK closes
 * with OK only for a non-negative entry, and Cancel closes with Cancel.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Resources;
using Xceed.UI;

using RallaRia.UnitSystem;
using RallaRia.RepresentationSystem;
using RallaRia.Preference;
using RallaRia.RepresentationReference;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
	public class TrackSpacingDialog : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _trackSpacingLabel;
		private System.Windows.Forms.Button _cancelButton;
		private System.Windows.Forms.Button _oKButton;
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.Label _uomLabel;
		private System.Windows.Forms.Label _EnterTrackSpacingLabel;
		private Xceed.Editors.WinNumericTextBox _trackSpacingTextBox;
		private double _trackSpacingValue;
		private VariableNumber _trackSpacing;

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this._trackSpacingLabel = new System.Windows.Forms.Label();
			this._cancelButton = new System.Windows.Forms.Button();
			this._oKButton = new System.Windows.Forms.Button();
			this._uomLabel = new System.Windows.Forms.Label();
			this._EnterTrackSpacingLabel = new System.Windows.Forms.Label();
			this._trackSpacingTextBox = new Xceed.Editors.WinNumericTextBox();
			((System.ComponentModel.ISupportInitialize)(this._trackSpacingTextBox)).BeginInit();
			this.SuspendLayout();
			// 
			// _trackSpacingLabel
			// 
			this._trackSpacingLabel.Location = new System.Drawing.Point(35, 53);
			this._trackSpacingLabel.Name = "_trackSpacingLabel";
			this._trackSpacingLabel.Size = new System.Drawing.Size(87, 21);
			this._trackSpacingLabel.TabIndex = 10;
			this._trackSpacingLabel.Text = "Track Spacing";
			this._trackSpacingLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// _cancelButton
			// 
			this._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._cancelButton.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this._cancelButton.Location = new System.Drawing.Point(145, 99);
			this._cancelButton.Name = "_cancelButton";
			this._cancelButton.Size = new System.Drawing.Size(69, 28);
			this._cancelButton.TabIndex = 8;
			this._cancelButton.Text = "Cancel";
			this._cancelButton.Click += new System.EventHandler(this.CancelButtonClick);
			// 
			// _oKButton
			// 
			this._oKButton.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this._oKButton.Location = new System.Drawing.Point(53, 99);
			this._oKButton.Name = "_oKButton";
			this._oKButton.Size = new System.Drawing.Size(69, 28);
			this._oKButton.TabIndex = 7;
			this._oKButton.Text = "OK";
			this._oKButton.Click += new System.EventHandler(this.OkButtonClick);
			// 
			// _uomLabel
			// 
			this._uomLabel.AutoSize = true;
			this._uomLabel.Location = new System.Drawing.Point(216, 61);
			this._uomLabel.Name = "_uomLabel";
			this._uomLabel.Size = new System.Drawing.Size(0, 13);
			this._uomLabel.TabIndex = 14;
			// 
			// _EnterTrackSpacingLabel
			// 
			this._EnterTrackSpacingLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this._EnterTrackSpacingLabel.Location = new System.Drawing.Point(49, 9);
			this._EnterTrackSpacingLabel.Name = "_EnterTrackSpacingLabel";
			this._EnterTrackSpacingLabel.Size = new System.Drawing.Size(159, 21);
			this._EnterTrackSpacingLabel.TabIndex = 15;
			this._EnterTrackSpacingLabel.Text = "Enter the Track Spacing";
			this._EnterTrackSpacingLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// _trackSpacingTextBox
			// 
			this._trackSpacingTextBox.Decimals = 4;
			this._trackSpacingTextBox.DisplayFormatSpecifier = "n";

			((Xceed.Editors.WinTextBox)this._trackSpacingTextBox).DropDownButton = null;
			this._trackSpacingTextBox.DropDownControl.CausesValidation = false;
			this._trackSpacingTextBox.DropDownControl.Size = new System.Drawing.Size(135, 110);
			this._trackSpacingTextBox.DropDownControl.TabIndex = 0;
			this._trackSpacingTextBox.Location = new System.Drawing.Point(129, 54);
			this._trackSpacingTextBox.MaxValue = (long) 9999999999;
			this._trackSpacingTextBox.MinValue = 0;
			this._trackSpacingTextBox.Name = "_trackSpacingTextBox";
			this._trackSpacingTextBox.Size = new System.Drawing.Size(75, 21);
			this._trackSpacingTextBox.TabIndex = 16;
			this._trackSpacingTextBox.TextBoxArea.Name = "";
			this._trackSpacingTextBox.TextBoxArea.TabIndex = 0;
			((Xceed.UI.ThemedScrollableControl)this._trackSpacingTextBox).UIStyle = ((Xceed.UI.UIStyle)(1));

			// 
			// TrackSpacingDialog
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(281, 163);
			this.Controls.Add(this._trackSpacingTextBox);
			this.Controls.Add(this._EnterTrackSpacingLabel);
			this.Controls.Add(this._uomLabel);
			this.Controls.Add(this._trackSpacingLabel);
			this.Controls.Add(this._cancelButton);
			this.Controls.Add(this._oKButton);
			this.Location = new System.Drawing.Point(300, 250);
			this.MaximizeBox = false;
			this.Name = "TrackSpacingDialog";
			this.Text = "Track Spacing Dialog";
			((System.ComponentModel.ISupportInitialize)(this._trackSpacingTextBox)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion

		public TrackSpacingDialog()
		{
			InitializeComponent();
			LoadCultureText();
		}

		public VariableNumber TrackSpacing
		{
			set
			{
				_trackSpacingValue = value.TargetValue;
				_trackSpacing = value;
			}

			// Each read builds a new VariableNumber from _trackSpacingValue in TrackSpacingUOM and
			// replaces _trackSpacing, so the object given to the setter is not the one returned.
			get
			{
				VariableRepresentation trackSpacingVarRep = RepresentationInstanceList.vrTrackSpacing;
				_trackSpacing = new VariableNumber(trackSpacingVarRep, new BaseNumber(_trackSpacingValue,TrackSpacingUOM));
				_trackSpacing.SetTarget(PreferenceManager.Instance.UserPreferences.UnitOfMeasureSystem);
			
				return _trackSpacing;
			}
		}

		/// <summary>
		/// Looks up the default unit that the track spacing representation has for the user's
		/// current unit-of-measure system; the same lookup supplies the text of _uomLabel.
		/// </summary>
		public UnitOfMeasure TrackSpacingUOM
		{
			get
			{
				VariableRepresentation trackSpacingVarRep = RepresentationInstanceList.vrTrackSpacing;
				UnitOfMeasurePreference unitPref = trackSpacingVarRep.UnitOfMeasureDefaults[PreferenceManager.Instance.UserPreferences.UnitOfMeasureSystem];
				return unitPref.UnitOfMeasure;
			}
		}
			
		private void OkButtonClick(object sender, System.EventArgs e)
		{
			if(ValidData())
			{
				ReadValues();
				// Empty text gives -1 in ReadValues, so this branch asks whether to go on without
				// a value; OK in the message box closes the dialog with Cancel, while Cancel
				// leaves it open for editing.
				if(_trackSpacingValue < 0)
				{
					if(DialogResult.OK == MessageBox.Show(Strings.TrackSpacingValueNotPresent,Strings.TrackSpacingConfirmDialog,MessageBoxButtons.OKCancel))
					{
						DialogResult = DialogResult.Cancel;
						return;
					}
				}
				else
				{
					DialogResult = DialogResult.OK;
				}
			}
			return;
		}

		private void CancelButtonClick(object sender, System.EventArgs e)
		{
			DialogResult = DialogResult.Cancel;
		}

		private void ReadValues()
		{
			if(_trackSpacingTextBox.Text != string.Empty)
				_trackSpacingValue = Convert.ToDouble(_trackSpacingTextBox.Text);
			else
				_trackSpacingValue = -1;
		}

		private bool ValidData()
		{
			if(Convert.ToDouble(_trackSpacingTextBox.Value) < 0)
				return false;
			return true;
		}

		/// <summary>
		/// Replaces the designer's fixed English texts with those from Strings and shows the unit
		/// label; it runs after InitializeComponent so that the controls exist.
		/// </summary>
		private void LoadCultureText()
		{
			this.Text = Strings.TrackSpacingDialog;
			_EnterTrackSpacingLabel.Text = Strings.EnterTrackSpacing;
			_trackSpacingLabel.Text = Strings.TrackSpacing;
			_uomLabel.Text = TrackSpacingUOM.Label;
			_oKButton.Text = Strings.Ok;
			_cancelButton.Text = Strings.Cancel;
		}
	}
}
