using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
using RallaRia.RaldaLin.GIS.Spatial.GISBase;
using RallaRia.RaldaLin.GIS.Spatial.Geometry;
using RallaRia.EquipmentInterface.RCD.Common;
using RallaRia.UnitSystem;
using RallaRia.SpatialII.DefaultImplementation;
using RallaRia.RepresentationSystem;
using RallaRia.EquipmentInterface.SpatialCatalog;
using RallaRia.GISGeneral;
using RallaRia.GISGeneral.Interfaces;
using RallaRia.GISBase;
using RallaRia.Utilities.ExtensionsMethods;

namespace RallaRia.PridaLio
{
	/// <summary>
	/// Dialog that exports the selected prescriptions to an output folder.
	/// </summary>
	public class ExportForm : System.Windows.Forms.Form
	{
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.GroupBox _exportGroupBox;
		private System.Windows.Forms.Button _cancelButton;
		private System.Windows.Forms.Button _exportButton;
		private System.Windows.Forms.Button _openFolderDialogButton;
		private System.Windows.Forms.Label _outputFolderLabel;
		private System.Windows.Forms.TextBox _outputFolderTextbox;
		private System.Windows.Forms.FolderBrowserDialog _outputFolderDialog;
		private List<DataGridViewRow> _templateRows;

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// This method is required for Windows Forms designer support.
		/// Do not change the method contents inside the source code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ExportForm));
			this._exportGroupBox = new System.Windows.Forms.GroupBox();
			this._openFolderDialogButton = new System.Windows.Forms.Button();
			this._outputFolderLabel = new System.Windows.Forms.Label();
			this._outputFolderTextbox = new System.Windows.Forms.TextBox();
			this._outputFolderDialog = new System.Windows.Forms.FolderBrowserDialog();
			this._cancelButton = new System.Windows.Forms.Button();
			this._exportButton = new System.Windows.Forms.Button();
			this._exportGroupBox.SuspendLayout();
			this.SuspendLayout();
			// 
			// _exportGroupBox
			// 
			this._exportGroupBox.Controls.Add(this._openFolderDialogButton);
			this._exportGroupBox.Controls.Add(this._outputFolderLabel);
			this._exportGroupBox.Controls.Add(this._outputFolderTextbox);
			this._exportGroupBox.Location = new System.Drawing.Point(12, 12);
			this._exportGroupBox.Name = "_exportGroupBox";
			this._exportGroupBox.Size = new System.Drawing.Size(424, 49);
			this._exportGroupBox.TabIndex = 0;
			this._exportGroupBox.TabStop = false;
			this._exportGroupBox.UseCompatibleTextRendering = true;
			// 
			// _openFolderDialogButton
			// 
			this._openFolderDialogButton.Location = new System.Drawing.Point(355, 14);
			this._openFolderDialogButton.Name = "_openFolderDialogButton";
			this._openFolderDialogButton.Size = new System.Drawing.Size(63, 23);
			this._openFolderDialogButton.TabIndex = 0;
			this._openFolderDialogButton.Text = "&Browse...";
			this._openFolderDialogButton.UseVisualStyleBackColor = true;
			this._openFolderDialogButton.Click += new System.EventHandler(this._openFolderDialogButton_Click);
			// 
			// _outputFolderLabel
			// 
			this._outputFolderLabel.Location = new System.Drawing.Point(6, 16);
			this._outputFolderLabel.Name = "_outputFolderLabel";
			this._outputFolderLabel.Size = new System.Drawing.Size(73, 23);
			this._outputFolderLabel.TabIndex = 15;
			this._outputFolderLabel.Text = "Output Folder";
			this._outputFolderLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// _outputFolderTextbox
			// 
			this._outputFolderTextbox.Location = new System.Drawing.Point(85, 16);
			this._outputFolderTextbox.Name = "_outputFolderTextbox";
			this._outputFolderTextbox.ReadOnly = true;
			this._outputFolderTextbox.Size = new System.Drawing.Size(264, 20);
			this._outputFolderTextbox.TabIndex = 0;
			this._outputFolderTextbox.TabStop = false;
			// 
			// _cancelButton
			// 
			this._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._cancelButton.Image = global::RallaRia.PridaLio.Properties.Resources.Cancel;
			this._cancelButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this._cancelButton.Location = new System.Drawing.Point(346, 67);
			this._cancelButton.Name = "_cancelButton";
			this._cancelButton.Size = new System.Drawing.Size(90, 23);
			this._cancelButton.TabIndex = 2;
			this._cancelButton.Text = "&Cancel";
			this._cancelButton.UseVisualStyleBackColor = true;
			this._cancelButton.Click += new System.EventHandler(this._cancelButton_Click);
			// 
			// _exportButton
			// 
			this._exportButton.Image = global::RallaRia.PridaLio.Properties.Resources.Export;
			this._exportButton.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this._exportButton.Location = new System.Drawing.Point(250, 67);
			this._exportButton.Name = "_exportButton";
			this._exportButton.Size = new System.Drawing.Size(90, 23);
			this._exportButton.TabIndex = 1;
			this._exportButton.Text = "&Export";
			this._exportButton.UseVisualStyleBackColor = true;
			this._exportButton.Click += new System.EventHandler(this._exportButton_Click);
			// 
			// ExportForm
			// 
			this.AcceptButton = this._exportButton;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this._cancelButton;
			this.ClientSize = new System.Drawing.Size(448, 102);
			this.Controls.Add(this._cancelButton);
			this.Controls.Add(this._exportButton);
			this.Controls.Add(this._exportGroupBox);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "ExportForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Export";
			this._exportGroupBox.ResumeLayout(false);
			this._exportGroupBox.PerformLayout();
			this.ResumeLayout(false);
		}
		#endregion

		/// <summary>
		/// Constructor.
		/// </summary>
		public ExportForm()
		{
			InitializeComponent();
			this.Text = Strings.ExportFormText;

			this._outputFolderTextbox.Text = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory);
		}

		/// <summary>
		/// Constructor.
		/// </summary>
		public ExportForm(List<DataGridViewRow> templateRows)
		{
			InitializeComponent();
			this.Text = Strings.ExportFormText;

			this._outputFolderTextbox.Text = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory);
			_templateRows = templateRows;
		}

		/// <summary>
		/// Handler for the _cancelButton.
		/// </summary>
		private void _cancelButton_Click(object sender, EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
		}

		/// <summary>
		/// Handler for the _openFolderDialogButton.
		/// </summary>
		private void _openFolderDialogButton_Click(object sender, System.EventArgs e)
		{
			if (_outputFolderDialog.ShowDialog(this) == DialogResult.OK)
			{
				_outputFolderTextbox.Text = _outputFolderDialog.SelectedPath;
			}
		}

		/// <summary>
		/// Handler for the _exportButton.
		/// </summary> 
		private void _exportButton_Click(object sender, System.EventArgs e)
		{
			// The text box is read-only and starts at the desktop path, so it changes only through
			// the Browse dialog.
			if (_outputFolderTextbox.Text != "")
			{
				// True means the folder already existed or was just created. Export proceeds only
				// while it stays true.
				bool noDirectoryExistsToExport = true;
				if (!Directory.Exists(_outputFolderTextbox.Text))
				{
					// Only DirectoryNotFoundException is handled here. Any other exception from
					// CreateDirectory leaves this handler.
					try
					{
						Directory.CreateDirectory(_outputFolderTextbox.Text);
					}
					catch (DirectoryNotFoundException)
					{
						noDirectoryExistsToExport = false;
						MessageBox.Show(this, Strings.VerifyDirectoryPath, Strings.MessageBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
						_outputFolderTextbox.Focus();
					}
				}

				if (noDirectoryExistsToExport)
				{
					bool isExported;

					//Export the each Prescription to RCD.
					foreach (DataGridViewRow template in _templateRows)
					{
						// Reset for every row, so a failure on one prescription does not skip the
						// rest.
						isExported = true;

						//Check whether the Prescription has already been exported.
						//This check is required because the user may go back to the MainForm and select the Export Button. 
						//Since the ExportForm will load again we would need to check if we have already exported the particular Prescription.
						if (!Program.ProcessedPrescriptions.ContainsKey(template.Cells["chRxName"].Value.ToString()))
						{
							//Export the Prescription. Create a PrescriptionLayer for each Prescription and store in the ProcessedPrescription Dictionary. 
							isExported = ExportPrescription(template);
						}

						// A prescription found in ProcessedPrescriptions keeps isExported true, so
						// its stored layer is written again to the current folder without being
						// converted again.
						if (isExported)
						{
							// Each prescription gets its own catalog holding exactly one layer,
							// stored under the prescription name.
							FieldExportCatalog fieldExportCatalog = new FieldExportCatalog(Program.FieldErid);
							fieldExportCatalog.PrescriptionLayers.Add(Program.ProcessedPrescriptions[template.Cells["chRxName"].Value.ToString()]);
							fieldExportCatalog.StoreGlobalRx(_outputFolderTextbox.Text, template.Cells["chRxName"].Value.ToString());
						}
					}

					// Setting DialogResult to the message box result closes the form. This message
					// is shown even when some prescriptions failed to export.
					DialogResult = MessageBox.Show(this, Strings.ShapeFilesCreated, Strings.MessageBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Information);
				}
			}
			else
			{
				MessageBox.Show(this, Strings.FolderNotSelected, Strings.MessageBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
				_outputFolderTextbox.Focus();
			}
		}

		/// <summary>
		/// Coverts all the Prescriptions that were selected to RCD Format. 
		/// A PrescriptionLayer object is created from the exported data. 
		/// Every PrescriptionLayer is stored in a dictionary by the Prescription Name. 
		/// </summary>
		/// <param name="template">DataGridViewRow that contains all the required properties for each Prescription</param>
		public bool ExportPrescription(DataGridViewRow template)
		{
			bool isExported = true;

			//Open the ShapeFile using SpatialII. 
			RallaRia.RaldaLin.GIS.Spatial.GISBase.ShapeFile prescriptionShapeFile = new RallaRia.RaldaLin.GIS.Spatial.GISBase.ShapeFile(template.Cells["chFileName"].Value.ToString(), true);
			
			//Get all the Geometry for the Prescription File. 
			GeometryObjects prescriptionGeos = prescriptionShapeFile.GetAllGeometries();

			// ProjectGeometry reports an unrecognised coordinate system by throwing
			// ArgumentNullException, and the catch below turns that into the
			// unsupported-coordinates message. Any other ArgumentNullException raised in this
			// block is reported the same way. Opening the shapefile happens before the try, so
			// failures there are not caught here.
			try
			{
				//Unproject if not in Geographic Coordinates.
				ProjectGeometry(ref prescriptionGeos, prescriptionShapeFile);

				//Create PrescriptionLayer 
				PrescriptionLayer prescriptionLayer = new PrescriptionLayer(template, prescriptionShapeFile.Extent);

				//Create dataTable to hold all the data required for the Prescription
				DbaseFieldDescriptor dbasefieldColumn = GetDbaseFieldColumn(template.Cells["chRxColumn"].Value.ToString(), prescriptionShapeFile.DBaseFile.DbaseFieldColumns);
				prescriptionLayer.PrescriptionSpatialDataTable = CreateDataTable(prescriptionGeos, dbasefieldColumn);

				prescriptionLayer.Rates = GetDistinctRates(prescriptionLayer.PrescriptionSpatialDataTable, dbasefieldColumn);

				// Layers with 254 or more distinct rates are rejected with a message and are not
				// stored in ProcessedPrescriptions. Further down, rate indices are written as a
				// byte.
				if (prescriptionLayer.Rates.Count < 254)
				{
					//Convert the PrescriptionLayer to RCD Format.
					EquipmentInterface.SpatialCatalog.PrescriptionLayer convertedPrescription = ConvertPrescription(prescriptionLayer);

					// Remove then Add replaces an existing entry. Add alone throws on a duplicate
					// key, and this method is public, so it can be reached for a name that is
					// already stored.
					if (Program.ProcessedPrescriptions.ContainsKey(template.Cells["chRxName"].Value.ToString()))
					{
						Program.ProcessedPrescriptions.Remove(template.Cells["chRxName"].Value.ToString());
					}
					Program.ProcessedPrescriptions.Add(template.Cells["chRxName"].Value.ToString(), convertedPrescription);
				}
				else
				{
					MessageBox.Show(this.Parent, string.Format(Strings.MaxRatesSupported, template.Cells["chFileName"].Value), Strings.MessageBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
					isExported = false;
				}
			}
			catch (ArgumentNullException)
			{
				MessageBox.Show(this, string.Format(Strings.UnsupportedCordinates, template.Cells["chFileName"].Value), Strings.MessageBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Error);
				isExported = false;
			}

			return isExported;
		}

		/// <summary>
		/// Gets the DbaseFieldDescriptor and returns to the calling method. 
		/// </summary>
		/// <param name="fieldName">FieldName of the DbaseFieldDescriptor</param>
		/// <param name="dbaseColumns">DbaseFieldDescriptor array</param>
		/// <returns>A DbaseFieldDescriptor. Returns an empty DbaseFieldDescriptor if none was found for the given field name.</returns>
		private DbaseFieldDescriptor GetDbaseFieldColumn(string fieldName, DbaseFieldDescriptor[] dbaseColumns)
		{
			// When no column matches, a default-constructed descriptor is returned. The first
			// column with a matching name wins.
			DbaseFieldDescriptor prescriptionColumn = new DbaseFieldDescriptor();
			foreach (DbaseFieldDescriptor dbaseColumn in dbaseColumns)
			{
				if (dbaseColumn.FieldName == fieldName)
				{
					prescriptionColumn = dbaseColumn;
					break;
				}
			}

			return prescriptionColumn;
		}

		/// <summary>
		/// Creates a spatial table with two columns, Rate and Geometry for every Geometry in the Prescription File. 
		/// </summary>
		/// <param name="geos">GeometryObjects for a given file.</param>
		/// <param name="attribute">DbaseFieldDescriptor that contains the rate column information.</param>
		/// <returns>Returns a SpatialDataTable that contains the data for the prescription</returns>
		private SpatialDataTable CreateDataTable(GeometryObjects geos, DbaseFieldDescriptor attribute)
		{
			// The capacity is set to the feature count, one row per geometry.
			SpatialDataTable dataTable = new RallaRia.GISGeneral.SpatialDataTable(geos.Count);
			dataTable.Columns.Add(attribute.FieldName, attribute.FieldType);
			SpatialColumn<byte[]> column = new SpatialColumn<byte[]>();
			column.ColumnName = "Geometry";
			dataTable.Columns.Add(column);

			//Initialize the WKB Format.
			WKBFormat WKBFormatWriter = new WKBFormat();

			dataTable.BeginLoadData();
			// Only the first column (the rate field) is copied from the feature attributes by
			// name. The slot after it receives the WKB bytes, so each row is [rate, geometry].
			int sourceColumnCount = 1;

			foreach (GeometryObject geo in geos)
			{
				object[] rowValues = new object[dataTable.Columns.Count];
				int index = 0;
				// Add each column's data for the current feature to the row value list
				for (; index < sourceColumnCount; index++)
				{
					rowValues[index] = geo.AttributeValues[dataTable.Columns[index].ColumnName];
				}
				//For Geometry we have to get the WKB Format and convert the geometry to WKB Format to get the Byte[].
				rowValues[index] = WKBFormatWriter.WriteGeometryObject(geo);

				dataTable.LoadDataRow(rowValues);
			}
			dataTable.EndLoadData();
			return dataTable;
		}

		/// <summary>
		/// Given a SpatialDataTable and the DbaseFieldDescriptor, returns the distinct Rates for the Prescription 
		/// in apex database format.
		/// </summary>
		/// <param name="prescriptionTable">SpatialDataTable</param>
		/// <param name="dbasefieldColumn">DbaseFieldDescriptor that contains the rate column</param>
		/// <returns>Returns the distinct Rates in the Prescription</returns>
		private List<VariableNumber> GetDistinctRates(SpatialDataTable prescriptionTable, DbaseFieldDescriptor dbasefieldColumn)
		{
			List<ISpatialFilter> spatialFilters = new List<ISpatialFilter>();
			// An empty filter list means no spatial filtering. Rows are made distinct on the rate
			// field alone.
			SpatialDataTable distinctRatesTable = prescriptionTable.SelectDistinct(dbasefieldColumn.FieldName, spatialFilters, null);

			List<VariableNumber> distinctRates = new List<VariableNumber>();
			foreach (SpatialRow spatialRow in distinctRatesTable.Rows)
			{
				Type rateType = prescriptionTable.Columns[dbasefieldColumn.FieldName].DataType;
				object rate = spatialRow[0];
				// Only numeric rate columns are wrapped as VariableNumber. A null rate
				// stays null in the returned list.
				TypeCode rateTypeCode = Type.GetTypeCode(rateType);
				if (rateTypeCode >= TypeCode.SByte && rateTypeCode <= TypeCode.Decimal)
				{
					if (spatialRow[0] != null)
					{
						double dblRate;
						if (rateType == typeof(double))
						{
							dblRate = (double)rate;
						}
						else
						{
							// Other numeric values are converted to double before wrapping.
							dblRate = Convert.ToDouble(rate);
						}

						// Every rate takes the program-wide representation and unit of measure,
						// not any unit read from the shapefile.
						rate = new VariableNumber(Program.CurrentRepresentation, new BaseNumber(dblRate, Program.CurrentUnitOfMeasure));
					}
					else
					{
						rate = null;
					}
				}

				distinctRates.Add((VariableNumber)rate);
			}
			return distinctRates;
		}

		/// <summary>
		/// UnProject all the geometry if the Prescription is in Projected Coordinate System. 
		/// </summary>
		/// <param name="geos">GeometryObjects for the Prescription</param>
		/// <param name="prescriptionShapeFile">ShapeFile for the Prescription</param>
		private void ProjectGeometry(ref GeometryObjects geos, RallaRia.RaldaLin.GIS.Spatial.GISBase.ShapeFile prescriptionShapeFile)
		{
			//Get the CoordinateSystem.
			if (prescriptionShapeFile.ProjectionFile != null)
			{
				//Check for the Projected Coordinates first (example UTM WGS 84, NAD 83, NAD 27)
				if (prescriptionShapeFile.ProjectionFile.IsInProjectedCoordinates)
				{
					//Unproject all the Geometry.
					geos.UnProject(prescriptionShapeFile.ProjectionFile.ProjectedCoordinateSystem.GetProjection());
				}
			}
			//Check the Geometry Values if no CoordinateSystem was identified
			else if (!geos.CheckCoordinateRange(-180, 180, -90, 90))
			{
				//Unknown CS Found.
				throw new ArgumentNullException("InnerException", "Unsupported Coordinate System");
			}
		}

		/// <summary>
		/// This method converts the PrescriptionLayer to RCD Format. 
		/// </summary>
		/// <param name="apexPrescription">Contains ApexWare Information</param>
		/// <returns>RCD Format PrescriptionLayer</returns>
		private EquipmentInterface.SpatialCatalog.PrescriptionLayer ConvertPrescription(PrescriptionLayer apexPrescription)
		{
			EquipmentInterface.SpatialCatalog.PrescriptionLayer rcdPrescription = new EquipmentInterface.SpatialCatalog.PrescriptionLayer();

			//Apex Properties
			rcdPrescription.Erid = apexPrescription.Erid;
			rcdPrescription.SourceNode = apexPrescription.SourceNode;
			rcdPrescription.LastModified = apexPrescription.LastModified;
			rcdPrescription.Name = apexPrescription.Name;

			//Spatial Item 
			rcdPrescription.GeometryType = EquipmentInterface.SpatialCatalog.GeometryType.Rx;
			// The file name is the prescription name, the same name used as the dictionary key and
			// for StoreGlobalRx.
			rcdPrescription.FileName = apexPrescription.Name;

			//DataPlane
			PrescriptionDataValue dataPlane = new PrescriptionDataValue();
			dataPlane.SourceUOM = apexPrescription.PrescriptionValue.SourceUnitOfMeasure.DomainID;
			dataPlane.TargetUOM = apexPrescription.PrescriptionValue.TargetUnitOfMeasure.DomainID;
			dataPlane.VariableRepresentation = apexPrescription.PrescriptionValue.Representation.DomainID;
			dataPlane.DataPlaneID = apexPrescription.PrescriptionValue.ColumnName;//special for Rx, this is linked to the RxName in the RxProducture
			dataPlane.CropInput = apexPrescription.PrescriptionCropInputErid;
			dataPlane.OutOfFieldRate = apexPrescription.DefaultRate;
			dataPlane.LossOfGPSRate = apexPrescription.GPSLossRate;

            // get the logical layer 
			IGisPrescriptionGrid rcdPrescriptionGrid = (IGisPrescriptionGrid)apexPrescription.GetLogicalLayer();

			rcdPrescriptionGrid.EnsureOpened();

			rcdPrescriptionGrid.IsLegacyTarget = false;

			// The same unprojected extent feeds both the MBR and the raster extent below. MBR
			// takes it as YMax, YMin, XMax, XMin, that is north, south, east, west, in arc
			// degrees.
			GisExtent unprojExt = rcdPrescriptionGrid.UnprojectedLayerExtent;

			//MBR for the Spatial Item 
			rcdPrescription.MBR = new MBR(string.Empty, "arcdeg", "arcdeg",
					unprojExt.YMax, unprojExt.YMin, unprojExt.XMax, unprojExt.XMin);

			//Create Spatial Data for the Prescription
			if (rcdPrescriptionGrid.ValidSpatialData)
			{
				// Rates are added in grid order, so the first rate gets index 0, the next index 1,
				// and so on. The cells below store the value from GetCurrentRateIndex against this
				// same numbering.
				byte rateIndex = 0;
				foreach (VariableNumber variable in rcdPrescriptionGrid.Rates)
				{
					//Reading Variable as Double given that the Representation for the Rates is Raw 
					dataPlane.AddRateValue(rateIndex, variable.SourceValue);
					rateIndex++;
					// Stops after index 254 is written, before the byte would wrap from 255 back
					// to 0. At most 255 rate values (indices 0 to 254) reach the data plane.
					if (rateIndex == byte.MaxValue)
					{
						break;
					}
				}

				//Create the Extent using the unprojected coordinates in degrees
				DefSpatialExtent mapExtent = new DefSpatialExtent();

                // create Extents using units of measure
				UnitOfMeasure unitOfMeasure = UnitSystemManager.Instance.UnitOfMeasures["arcdeg"];
				mapExtent.South = new BaseNumber(unprojExt.YMin, unitOfMeasure);
				mapExtent.West = new BaseNumber(unprojExt.XMin, unitOfMeasure);
				mapExtent.North = new BaseNumber(unprojExt.YMax, unitOfMeasure);
				mapExtent.East = new BaseNumber(unprojExt.XMax, unitOfMeasure);

				//Write the Raster File 
                DefRasterGridLayer spatialGrid = new DefRasterGridLayer(mapExtent, rcdPrescriptionGrid.ColumnCount, rcdPrescriptionGrid.RowCount);
				// The Int32 spatial value is created on the grid before the cell loop, and the
				// loop writes rate indices into it.
				dataPlane.SpatialValue = spatialGrid.AddSpatialValueInt32();


                // Start and End bracket the cell iteration. The data plane and raster are attached
                // only after End.
                rcdPrescriptionGrid.Start();


	            while (rcdPrescriptionGrid.MoveNext())
	            {
	                int column = rcdPrescriptionGrid.CurrentColumn;
	                int row = rcdPrescriptionGrid.CurrentRow;
	                // The current cell must be set before assigning Value, because the assignment
	                // goes to whichever cell is current. Cells that are not valid are skipped and
	                // keep whatever the grid holds by default.
	                spatialGrid.SetCurrentCell(column, row);
	                if (rcdPrescriptionGrid.IsCurrentCellValid)
	                {
	                    ((ISpatialValueInt32)dataPlane.SpatialValue).Value = rcdPrescriptionGrid.GetCurrentRateIndex();
	                }
	            }

	            rcdPrescriptionGrid.End();
	            //Add DataPlane and Spatial Layer to the Prescription 
	            rcdPrescription.PrescriptionDataValue = dataPlane;
	            rcdPrescription.PrescriptionRasterLayer = spatialGrid;
			}
			//The above logic will create the RCD Format PrescriptionLayer that contains the rate information for an apex prescription.
			return rcdPrescription;
		}
	}
}
