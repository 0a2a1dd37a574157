/*
 * Event handlers for a WinForms dialog that edits a working copy of a layer's parameter sections,
 * held in paramsList, and writes it back to the layer. Picking a row in layerList points
 * currentSection, Params and pixelSection at that section and reloads every page of controls
 * inside LockUpdates/UnlockUpdates. Add, delete and clear edit paramsList, then call fillEntryList
 * to rebuild the list. ApplyParams and ConfirmDialog both run setGeneral, copy paramsList and the
 * general fields onto the layer and fire the legend's change event. Most control handlers call a
 * cfg...ToDefault check and, when it returns true, the Apply... method for that page.
 */
namespace LorlaRel.NDK {
	using LorlaRel.NDK.Units;
	using System;
	using System.Security;
	using System.Windows.Forms;
	using System.ComponentModel;
	using System.Drawing;
	using Elrevia.Delphi;
	using Elrevia.Vcl;

	public partial class TGIS_ControlLegendForm : System.Windows.Forms.Form {

		/// <summary>
		/// FreeObject takes a ref object, so the field goes through an object local and is cast
		/// back with as, leaving paramsList holding whatever FreeObject leaves in the local.
		/// </summary>
		private void ReleaseParamsList( object b, EventArgs c ) {
			object tmp = paramsList;
			GisDefs.FreeObject( ref tmp );
			paramsList = tmp as TGIS_ParamsList;
		}

		/// <summary>
		/// Closing always runs setGeneral and never cancels the close, whatever started it.
		/// </summary>
		private void HandleFormClosing( object b, CancelEventArgs c ) {
			setGeneral();
			c.Cancel = false;
		}

		private void HandleKeyDown( object b, KeyEventArgs c ) {

			// Escape cancels, F1 raises help, and other keys are ignored here.
			if( c.KeyCode == Keys.Escape ) {
				CancelDialog( b, c );
			}
			else
				if( c.KeyCode == Keys.Return ) {
					// Return inside nameEdit or titleEdit skips ConfirmDialog, so pressing Return
					// while typing a name or title does not confirm the dialog.
					if( !( object.Equals( this.ActiveControl, nameEdit ) ||
						   object.Equals( this.ActiveControl, titleEdit) ) )
					{
						ConfirmDialog( b, c );
					}
				}
				else
					if( c.KeyCode == Keys.F1 ) {
						ShowHelp( b, c );
					}
		}

		private void HandleSectionSelected( object b, System.EventArgs c ) {
			// A negative SelectedIndex means no row is selected, and the handler then does
			// nothing.
			if( layerList.SelectedIndex >= 0 ) {
				// Move-up is enabled only below the first row; for example, row 0 gives Enabled
				// false and ImageIndex -1 (no image), while row 3 gives Enabled true and image 1.
				moveUpButton.Enabled = ( layerList.SelectedIndex ) > ( 0 );
				if( moveUpButton.Enabled ) {
					moveUpButton.ImageIndex = 1;
				}
				else {
					moveUpButton.ImageIndex = -1;
				}
				// The loaders are bracketed by Begin/UnlockUpdates, and UnlockUpdates runs even if a
				// loader throws.
				LockUpdates();
				try {
					// paramsList.Selected is kept equal to the list row, so paramsList[Selected]
					// is the section being edited.
					paramsList.Selected = layerList.SelectedIndex;
					currentSection = paramsList[paramsList.Selected];
					// Both typed views are cleared first, so only the one matching the layer kind
					// is set; with the as casts, a section of the other type, or a layer that is
					// neither vector nor pixel, leaves both null.
					pixelSection = null;
					Params = null;

					if( layer is TGIS_LayerVector ) {
						Params = ( currentSection as TGIS_ParamsSectionVector );
					}
					else
						if( layer is TGIS_LayerPixel ) {
							pixelSection = ( currentSection as TGIS_ParamsSectionPixel );
						}
					// The loaders run in this order, after currentSection, Params and pixelSection
					// are set, and each is handed the form.
					LoadParamsSection( this );
					LoadRenderParams( this );
					LoadLineParams( this );
					LoadFromParams( this );
					LoadLabelParams( this );
					LoadMarkerParams( this );
					getPVars( this );
					getStats( this );
					getGeneration( this );
				}
				finally {
					UnlockUpdates();
				}
			}
		}

		private void SelectParamsTab( object b, System.EventArgs c ) {
			// The page is chosen by paramsTab's TabIndex value, used as the index into legendTabs.
			legendTabs.SelectedIndex = paramsTab.TabIndex ;
		}

		private void DeleteSection( object b, System.EventArgs c ) {
			// With one row or fewer nothing is deleted, so at least one section stays in the list.
			if( layerList.Items.Count > 1 ) {
				// remove selected
				int pos = layerList.SelectedIndex;

				paramsList.Delete();

				// update selection
				int newsel = Math.Min( pos, ( paramsList.Count - 1 ) );
				// The new selection is clamped to the shrunk list; for example, deleting row 3 of
				// 4 gives min(3, 2) = 2, the new last row, while deleting row 1 keeps index 1.
				paramsList.Selected = newsel;
				fillEntryList( b );
			}
		}

		private void ClearSections( object b, System.EventArgs c ) {
			// remove all except first
			for( int i = 1, stop = ( paramsList.Count - 1 ) ; i <= stop ; i ++ ) {
				// stop is fixed from the starting count while Selected is clamped to the shrinking
				// list; with 4 sections, i runs 1, 2, 3 and selects 1, then min(2, 2) = 2, then
				// min(3, 1) = 1.
				paramsList.Selected = Math.Min( i, ( paramsList.Count - 1 ) );
				paramsList.Delete();
			}

			// reset first
			paramsList.Selected = Math.Min( 0, ( paramsList.Count - 1 ) );
			// The remaining section is reset by assigning a freshly built section of the same type
			// onto it, and the temporary is freed afterwards.
			if( paramsList[0] is TGIS_ParamsSectionVector ) {
				TGIS_ParamsSectionVector tmp = new TGIS_ParamsSectionVector();
				( paramsList[0] as TGIS_ParamsSectionVector ).Assign( tmp );
				tmp.Free();
			}
			else
				if( paramsList[0] is TGIS_ParamsSectionPixel ) {
					TGIS_ParamsSectionPixel tmp = new TGIS_ParamsSectionPixel();
					// GridNoValue is copied into the temporary before Assign, so resetting a pixel
					// section keeps that value.
					tmp.Pixel.GridNoValue = ( paramsList[0] as TGIS_ParamsSectionPixel ).Pixel.GridNoValue;
					( paramsList[0] as TGIS_ParamsSectionPixel ).Assign( tmp );
					tmp.Free();
				}
			fillEntryList( b );
		}

		private void AddSection( object b, System.EventArgs c ) {
			// The list is rebuilt after Add so the new section shows up.
			paramsList.Add();
			fillEntryList( b );
		}

		private void ApplyParams( object b, System.EventArgs c ) {
			// setGeneral runs first so that the general-page values are stored in the fields
			// copied below.
			setGeneral();

			// Assign copies the working list into the layer's list, and the form keeps its own
			// paramsList for further editing.
			layer.ParamsList.Assign( paramsList ) ;
			layer.Caption = layerCaption;
			layer.CachedPaint = cachedPaint;
			layer.IncrementalPaint = incrementalPaint;
			layer.LabelsOnTop = labelsOnTop;
			layer.Transparency = layerTransparency;
			layer.Addition = layerAddition;
			layer.Comments = layerComments;
			layer.CodePage = inputCodePage;
			layer.OutCodePage = outputCodePage;
			// IgnoreShapeParams is set only when the layer is a TGIS_LayerVector.
			if( layer is TGIS_LayerVector ) {
				( layer as TGIS_LayerVector ).IgnoreShapeParams = ignoreShapeParams;
			}

			// legendControl can be null; then both the change event and the legend refresh are
			// skipped.
			if( legendControl != null ) {
				legendControl.FireEventLayerParamsChange( this,
													   new TGIS_LayerEventArgs( layer )
													 );
			}

			// Unlike ConfirmDialog, Apply repaints the map viewer and the legend and leaves the
			// dialog open.
			layer.Viewer.Update();
			if( legendControl != null ) {
				legendControl.Update();
			}
		}

		private void CancelDialog( object b, System.EventArgs c ) {
			// Cancel runs setGeneral but writes nothing to the layer.
			setGeneral();
			DialogResult = DialogResult.Cancel;
		}

		private void ConfirmDialog( object b, System.EventArgs c ) {
			setGeneral();

			// Same write-back as ApplyParams without the repaints; setting DialogResult to OK
			// closes a modally shown form.
			layer.ParamsList.Assign( paramsList ) ;
			layer.Caption = layerCaption;
			layer.CachedPaint = cachedPaint;
			layer.IncrementalPaint = incrementalPaint;
			layer.LabelsOnTop = labelsOnTop;
			layer.Transparency = layerTransparency;
			layer.Addition = layerAddition;
			layer.Comments = layerComments;
			layer.CodePage = inputCodePage;
			layer.OutCodePage = outputCodePage;
			if( layer is TGIS_LayerVector ) {
				( layer as TGIS_LayerVector ).IgnoreShapeParams = ignoreShapeParams;
			}

			if( legendControl != null ) {
				legendControl.FireEventLayerParamsChange( this,
													   new TGIS_LayerEventArgs( layer )
													 );
			}

			DialogResult = DialogResult.OK;
		}

		private void ShowHelp( object b, System.EventArgs c ) {
			// Nothing happens without a pOnHelp handler; otherwise the form's Name is passed in
			// the help event arguments.
			if( pOnHelp != null ) {
				pOnHelp( b, new TGIS_HelpEventArgs( this.Name ) );
			}
		}

		private void RunWizard( object b, System.EventArgs c ) {
			// A vector layer opens the vector wizard, a grid pixel layer opens the grid wizard,
			// and any other layer does nothing.
			if( layer is TGIS_LayerVector ) {
				TGIS_ControlLegendVectorWiz wizard = new TGIS_ControlLegendVectorWiz();
				DialogResult res;
				try {
					TGIS_ShapeType stype;
					// The shape type comes from the active tab: marker gives point, arc gives arc,
					// area gives polygon, and any other tab gives unknown.
					if( object.Equals( legendTabs.SelectedTab, markerTab ) ) {
						stype = TGIS_ShapeType.gisShapeTypePoint;
					}
					else
						if( object.Equals( legendTabs.SelectedTab, arcTab ) ) {
							stype = TGIS_ShapeType.gisShapeTypeArc;
						}
						else
							if( object.Equals( legendTabs.SelectedTab, areaTab ) ) {
								stype = TGIS_ShapeType.gisShapeTypePolygon;
							}
							else {
								stype = TGIS_ShapeType.gisShapeTypeUnknown;
							}

					res = wizard.Execute(
						layer as TGIS_LayerVector,
						stype,
						paramsList,
						pOnHelp
					);
				}
				finally {
					// The wizard is freed in finally even if Execute throws; res is read only
					// after that.
					TObjectHelper.Free( wizard );
				}

				// The vector wizard gets the whole paramsList, so on OK the preview and the
				// section list are both rebuilt.
				if( res == DialogResult.OK ) {
					RebuildPreview( null, c );
					fillEntryList( null );
				}
			}
			else
				if( ( layer is TGIS_LayerPixel ) && ( layer as TGIS_LayerPixel ).IsGridImage ) {
					TGIS_ControlLegendGridWiz wizard = new TGIS_ControlLegendGridWiz();
					DialogResult res;
					try {
						res = wizard.Execute( layer as TGIS_LayerPixel, pixelSection, pOnHelp );
					}
					finally {
						TObjectHelper.Free( wizard );
					}

					// The grid wizard works only on pixelSection, so on OK getGeneration reloads
					// that page instead of the section list.
					if( res == DialogResult.OK ) {
						RebuildPreview( null, c );
						getGeneration( null );
					}
				}
		}

		private void RebuildPreview( object b, System.EventArgs c ) {
			TGIS_Shape shp;
			TGIS_LayerVector lv = null;

			// With no sections the preview is left as it is.
			if( paramsList.Count == 0 ) return;

			// The viewer is emptied and hidden while the sample is rebuilt; ShowPreview makes it
			// visible again.
			previewViewer.FullPaint = false;
			previewViewer.Close();
			previewViewer.Visible = false;

			if( object.Equals( legendTabs.SelectedTab, arcTab ) ) {
				lv = new TGIS_LayerVector();
				previewViewer.Add( lv );

				// The arc sample is one diagonal segment from (-2, -2) to (2, 2), with its point
				// edits bracketed by Lock and Unlock.
				shp = lv.CreateShape(TGIS_ShapeType.gisShapeTypeArc);
				shp.Lock(TGIS_Lock.gisLockExtent);
				shp.AddPart();
				shp.AddPoint(GisDefs.GisPoint(-2.0, -2.0));
				shp.AddPoint(GisDefs.GisPoint(2.0, +2.0));
				shp.Unlock();
			}
			else
				if( object.Equals( legendTabs.SelectedTab, markerTab ) ) {
					lv = new TGIS_LayerVector();
					previewViewer.Add( lv );

					shp = lv.CreateShape(TGIS_ShapeType.gisShapeTypePoint);
					shp.Lock(TGIS_Lock.gisLockExtent);
					shp.AddPart();

					// Marker, label and chart tabs each use a single point at the origin.
					shp.AddPoint(GisDefs.GisPoint(0, 0));
					shp.Unlock();
				}
				else
					if( object.Equals( legendTabs.SelectedTab, areaTab ) ) {
						lv = new TGIS_LayerVector();
						previewViewer.Add( lv );

						shp = lv.CreateShape(TGIS_ShapeType.gisShapeTypePolygon);
						shp.Lock(TGIS_Lock.gisLockExtent);
						shp.AddPart();
						// The area sample is a diamond with corners 2 units from the origin,
						// closed by repeating the first point.
						shp.AddPoint(GisDefs.GisPoint(-2, 0));
						shp.AddPoint(GisDefs.GisPoint(0, +2));
						shp.AddPoint(GisDefs.GisPoint(+2, 0));
						shp.AddPoint(GisDefs.GisPoint(0, -2));
						shp.AddPoint(GisDefs.GisPoint(-2, 0));
						shp.Unlock();
					}
					else
						if( object.Equals( legendTabs.SelectedTab, labelTab ) ) {
							lv = new TGIS_LayerVector();
							previewViewer.Add( lv );

							shp = lv.CreateShape(TGIS_ShapeType.gisShapeTypePoint);
							shp.Lock(TGIS_Lock.gisLockExtent);
							shp.AddPart();

							shp.AddPoint(GisDefs.GisPoint(0, 0));
							shp.Unlock();
						}
						else
							if( object.Equals( legendTabs.SelectedTab, chartTab ) ) {
								lv = new TGIS_LayerVector();
								previewViewer.Add( lv );

								shp = lv.CreateShape(TGIS_ShapeType.gisShapeTypePoint);
								shp.Lock(TGIS_Lock.gisLockExtent);
								shp.AddPart();

								shp.AddPoint(GisDefs.GisPoint(0, 0));
								shp.Unlock();
							}
							else
								if( object.Equals( legendTabs.SelectedTab, gridTab ) || object.Equals( legendTabs.SelectedTab, rasterTab ) ) {
									// Grid and raster tabs import a pixel copy of the layer over
									// the overlap of the viewer's visible extent and the layer
									// extent, passing previewViewer.Width as the width argument.
									TGIS_LayerPixel lpv = new TGIS_LayerPixel();
									lpv.ImportLayer(
										layer as TGIS_LayerPixel,
										GisDefs.GisCommonExtent( layer.Viewer.VisibleExtent, layer.Extent ),
										( uint )( previewViewer.Width ),
										0
									);
									// The viewer is closed again before the imported layer is
									// added, so Items[0] is that layer.
									previewViewer.Close();
									previewViewer.Add( lpv );
									// The copy's CurrentPage is matched to the source layer's
									// page.
									if( ( previewViewer.Items[0] as TGIS_LayerPixel ).CurrentPage != ( layer as TGIS_LayerPixel ).CurrentPage ) {
										( previewViewer.Items[0] as TGIS_LayerPixel ).CurrentPage = ( layer as TGIS_LayerPixel ).CurrentPage;
									}
									previewViewer.VisibleExtent = GisDefs.GisCommonExtent( layer.Viewer.VisibleExtent, layer.Extent );
								}

			if( lv != null ) {
				// A hidden 6 by 6 square from (-3, -3) to (3, 3) sets the extent, so FullExtent
				// leaves a margin of 1 unit around samples that reach only to plus or minus 2.
				shp = lv.CreateShape(TGIS_ShapeType.gisShapeTypePolygon);
				shp.Lock(TGIS_Lock.gisLockExtent);
				shp.AddPart();
				shp.AddPoint(GisDefs.GisPoint(-3, -3));
				shp.AddPoint(GisDefs.GisPoint(-3, +3));
				shp.AddPoint(GisDefs.GisPoint(+3, +3));
				shp.AddPoint(GisDefs.GisPoint(+3, -3));
				shp.AddPoint(GisDefs.GisPoint(-3, -3));
				shp.Unlock();
				shp.IsHidden = true;
				previewViewer.FullExtent();
			}
			// ApplyLegendSettings runs for every tab, including a tab for which no sample layer
			// was built.
			ApplyLegendSettings( b );
		}

		private void ShowPreview( object b, System.EventArgs c ) {
			// refreshDepth is raised for the length of the refresh and lowered in finally, so an
			// exception cannot leave it raised.
			refreshDepth++;
			try {
				// The timer is switched off, so each start of the timer gives a single refresh,
				// and LabelsReg is reset before Update.
				refreshTimer.Enabled = false;
				previewViewer.Visible = true;
				previewViewer.LabelsReg.Reset();
				previewViewer.Update();
			}
			finally {
				refreshDepth--;
			}
		}

		private void SetMinScale( object b, System.EventArgs c ) {
			// Sets the minimum just below the current scale, for example 0.001 gives 0.00099, so
			// the current view stays inside the range; SetMaxScale uses 1.01 the same way.
			minScaleSpin.Value = layer.Viewer.ScaleAsFloat * 0.99;
		}

		private void SetMaxScale( object b, System.EventArgs c ) {
			maxScaleSpin.Value = layer.Viewer.ScaleAsFloat * 1.01;
		}

		private void ValidateSqlText( object b, System.EventArgs c ) {
			TGIS_SqlQuery oSQ;
			oSQ = new TGIS_SqlQuery();
			try {
				// A Prepare result of 0 or more turns the text red; a negative result restores the
				// form's colour. The query object is freed in finally.
				if( oSQ.Prepare( sqlComboBox.Text ) >= 0 ) {
					sqlComboBox.ForeColor = Color.Red;
				}
				else {
					sqlComboBox.ForeColor = this.ForeColor;
				}
			}
			finally {
				oSQ.Free();
			}
			// The text is synced and the section applied whatever Prepare returned.
			field2ddSql( sqlComboBox, sqlTextBox );
			ApplyParamsSection( b, c );
		}

		private void HandleSqlSelection( object b, System.EventArgs c ) {
			// Only vector layers sync the SQL field and apply the section; other layers save the
			// control values instead.
			if( layer is TGIS_LayerVector ) {
				sql2ddField( sqlComboBox, sqlTextBox );
				ApplyParamsSection( b, c );
			}
			else {
				SaveControlValues( b, c );
			}
		}

		private void ResetMinScale( object b, System.EventArgs c ) {
			// A minimum of 0 and a maximum of 1.7e+308, close to the largest double, leave the
			// scale range open at both ends.
			minScaleSpin.Value = 0;
		}

		private void ResetMaxScale( object b, System.EventArgs c ) {
			maxScaleSpin.Value = 1.7e+308;
		}

		/// <summary>
		/// These handlers have no body, so any event attached to them has no effect.
		/// </summary>
		private void HandleNoOpA( object b, System.EventArgs c ) {

		}

		private void HandleNoOpB( object b, System.EventArgs c ) {

		}

		private void HandleNoOpC( object b, System.EventArgs c ) {

		}

		private void HandleFillPreview( object b, System.EventArgs c ) {
			// Render parameters are applied only when cfgFOToDefault returns true for the sender.
			if( cfgFOToDefault( b ) ) {
				ApplyRenderParams( b, c );
			}
		}

		private void HandleFillColorSwap( object b, System.EventArgs c ) {
			if( cfgFOToDefault( b ) ) {
				ApplyRenderParams( b, c );
			}
			// object.Equals compares the boxed Tag values, and a mismatch copies the fill colour
			// onto the outline button and applies again; Tag must hold a Color for the cast.
			if( !object.Equals( fillColorButton.Tag, outlineColorButton.Tag ) ) {
				SetButtonColor( outlineColorButton, ( Color )( fillColorButton.Tag ) );
				ApplyRenderParams( b, c );
			}
		}

		private void HandleOutlinePreview( object b, System.EventArgs c ) {
			if( cfgFOToDefault( b ) ) {
				ApplyRenderParams( b, c );
			}
		}

		private void HandleOutlineValue( object b, System.EventArgs c ) {
			if( cfgFOToDefault( b ) ) {
				ApplyRenderParams( b, c );
			}
		}

		private void HandleFillValue( object b, System.EventArgs c ) {
			if( cfgFOToDefault( b ) ) {
				ApplyRenderParams( b, c );
			}
		}

		private void HandleOutlineColorSwap( object b, System.EventArgs c ) {
			if( cfgFOToDefault( b ) ) {
				ApplyRenderParams( b, c );
			}
			if( !object.Equals( fillColorButton.Tag, outlineColorButton.Tag ) ) {
				// Mirror of HandleFillColorSwap: the outline colour is copied onto the fill
				// button.
				SetButtonColor( fillColorButton, ( Color )( outlineColorButton.Tag ) );
				ApplyRenderParams( b, c );
			}
		}

		private void HandleSymbolEditA( object b, System.EventArgs c ) {
			// Each symbol handler runs one check (FO, FI or Value) on the sender and calls
			// ApplyLineSettings only when that check returns true.
			if( cfgFOToDefault( b ) ) {
				ApplyLineSettings( b, c );
			}
		}

		private void HandleSymbolEditB( object b, System.EventArgs c ) {
			if( cfgFIToDefault( b ) ) {
				ApplyLineSettings( b, c );
			}
		}

		private void HandleSymbolEditC( object b, System.EventArgs c ) {
			if( cfgValueToDefault( b ) ) {
				ApplyLineSettings( b, c );
			}
		}

		private void HandleSymbolEditD( object b, System.EventArgs c ) {
			if( cfgFOToDefault( b ) ) {
				ApplyLineSettings( b, c );
			}
		}

		private void HandleSymbolEditE( object b, System.EventArgs c ) {
			if( cfgFIToDefault( b ) ) {
				ApplyLineSettings( b, c );
			}
		}

		private void HandleSizeEditA( object b, System.EventArgs c ) {
			// The size handlers follow the same pattern and call ApplySizeSettings.
			if( cfgFOToDefault( b ) ) {
				ApplySizeSettings( b, c );
			}
		}

		private void HandleSizeEditB( object b, System.EventArgs c ) {
			if( cfgFIToDefault( b ) ) {
				ApplySizeSettings( b, c );
			}
		}

		private void HandleSizeEditC( object b, System.EventArgs c ) {
			if( cfgValueToDefault( b ) ) {
				ApplySizeSettings( b, c );
			}
		}

		private void HandleSizeEditD( object b, System.EventArgs c ) {
			if( cfgFOToDefault( b ) ) {
				ApplySizeSettings( b, c );
			}
		}

		private void HandleSizeEditE( object b, System.EventArgs c ) {
			if( cfgFIToDefault( b ) ) {
				ApplySizeSettings( b, c );
			}
		}

		private void HandleSizeEditF( object b, System.EventArgs c ) {
			if( cfgValueToDefault( b ) ) {
				ApplySizeSettings( b, c );
			}
		}

		private void HandleOpacityEditA( object b, System.EventArgs c ) {
			// The opacity handlers follow the same pattern and call ApplyOpacitySettings.
			if( cfgFOToDefault( b ) ) {
				ApplyOpacitySettings( b, c );
			}
		}

		private void HandleOpacityEditB( object b, System.EventArgs c ) {
			if( cfgValueToDefault( b ) ) {
				ApplyOpacitySettings( b, c );
			}
		}

		private void HandleOpacityEditC( object b, System.EventArgs c ) {
			if( cfgFIToDefault( b ) ) {
				ApplyOpacitySettings( b, c );
			}
		}

		private void HandleOpacityEditD( object b, System.EventArgs c ) {
			if( cfgFOToDefault( b ) ) {
				ApplyOpacitySettings( b, c );
			}
		}

		private void HandleOpacityEditE( object b, System.EventArgs c ) {
			if( cfgFIToDefault( b ) ) {
				ApplyOpacitySettings( b, c );
			}
		}

		private void HandleColorEditA( object b, System.EventArgs c ) {
			if( cfgFOToDefault( b ) ) {
				ApplyColorSettings( b, c );
			}
		}

		private void HandleColorEditB( object b, System.EventArgs c ) {
			if( cfgFIToDefault( b ) ) {
				ApplyColorSettings( b, c );
			}
		}

		private void HandleColorEditC( object b, System.EventArgs c ) {
			// This handler uses the colour check; the other colour handlers use the FO or FI
			// check.
			if( cfgColorToDefault( b ) ) {
				ApplyColorSettings( b, c );
			}
		}

		private void HandleColorEditD( object b, System.EventArgs c ) {
			if( cfgFOToDefault( b ) ) {
				ApplyColorSettings( b, c );
			}
		}

		private void HandleColorEditE( object b, System.EventArgs c ) {
			if( cfgFIToDefault( b ) ) {
				ApplyColorSettings( b, c );
			}
		}

		private void HandleAttributeComboSelect1( object b, System.EventArgs c ) {
			// For each numbered pair, selecting in the combo calls field2ddSql and editing the
			// text calls sql2ddField; both then call ApplyAttributeSettings.
			field2ddSql( attributeCombo1, attributeEdit1 );
			ApplyAttributeSettings( b, c );
		}

		private void HandleAttributeEditText1( object b, System.EventArgs c ) {
			sql2ddField( attributeCombo1, attributeEdit1 );
			ApplyAttributeSettings( b, c );
		}

		private void HandleAttributeComboSelect6( object b, System.EventArgs c ) {
			field2ddSql( attributeCombo6, attributeEdit6 );
			ApplyAttributeSettings( b, c );
		}

		private void HandleAttributeComboSelect2( object b, System.EventArgs c ) {
			field2ddSql( attributeCombo2, attributeEdit2 );
			ApplyAttributeSettings( b, c );
		}

		private void HandleAttributeEditText2( object b, System.EventArgs c ) {
			sql2ddField( attributeCombo2, attributeEdit2 );
			ApplyAttributeSettings( b, c );
		}

		private void HandleNoOpD( object b, System.EventArgs c ) {
		}

		private void HandleAttributeComboSelect3( object b, System.EventArgs c ) {
			field2ddSql( attributeCombo3, attributeEdit3 );
			ApplyAttributeSettings( b, c );
		}

		private void HandleAttributeEditText3( object b, System.EventArgs c ) {
			sql2ddField( attributeCombo3, attributeEdit3 );
			ApplyAttributeSettings( b, c );
		}

		private void HandleAttributeComboSelect4( object b, System.EventArgs c ) {
			field2ddSql( attributeCombo4, attributeEdit4 );
			ApplyAttributeSettings( b, c );
		}

		private void HandleAttributeEditText4( object b, System.EventArgs c ) {
			sql2ddField( attributeCombo4, attributeEdit4 );
			ApplyAttributeSettings( b, c );
		}

		private void HandleAttributeComboSelect5( object b, System.EventArgs c ) {
			field2ddSql( attributeCombo5, attributeEdit5 );
			ApplyAttributeSettings( b, c );
		}

		private void HandleAttributeEditText5( object b, System.EventArgs c ) {
			sql2ddField( attributeCombo5, attributeEdit5 );
			ApplyAttributeSettings( b, c );
		}

		private void HandleAttributeEditText6( object b, System.EventArgs c ) {
			sql2ddField( attributeCombo6, attributeEdit6 );
			ApplyAttributeSettings( b, c );
		}

		private void HandleAttributeComboSelect7( object b, System.EventArgs c ) {
			field2ddSql( attributeCombo7, attributeEdit7 );
			ApplyAttributeSettings( b, c );
		}

		private void HandleAttributeEditText7( object b, System.EventArgs c ) {
			sql2ddField( attributeCombo7, attributeEdit7 );
			ApplyAttributeSettings( b, c );
		}

		private void HandleAttributeComboSelect8( object b, System.EventArgs c ) {
			field2ddSql( attributeCombo8, attributeEdit8 );
			ApplyAttributeSettings( b, c );
		}

		private void HandleAttributeEditText8( object b, System.EventArgs c ) {
			sql2ddField( attributeCombo8, attributeEdit8 );
			ApplyAttributeSettings( b, c );
		}

		private void ResetThresholds( object b, System.EventArgs c ) {
			// Five spins are zeroed and three checks are cleared while updates are locked, and
			// UnlockUpdates runs in finally even if a setter throws.
			LockUpdates();
			try {
				thresholdSpin1.Value = 0;
				thresholdSpin2.Value = 0;
				thresholdSpin3.Value = 0;
				thresholdSpin4.Value = 0;
				thresholdSpin5.Value = 0;
				optionCheck1.Checked = false;
				optionCheck2.Checked = false;
				optionCheck3.Checked = false;
			} finally {
				UnlockUpdates();
				// Runs after UnlockUpdates so it sees the reset values.
				wamapsEnter( this, c );
			}
		}

		private void HandleListRefresh( object b, System.EventArgs c ) {
			// The value list is applied only when cfgFOToDefault returns true.
			if( cfgFOToDefault( b ) ) {
				ApplyValueList( b, c );
			}
		}

		private void DrawSectionItem(
		    object b, DrawItemEventArgs c
		) {
			// Index -1 is passed for an empty list, and nothing is drawn then.
			if( c.Index != -1 ) {
				TGIS_Tokenizer tok;
				double startValue, endValue;
				System.Drawing.Rectangle theRect;
				System.Drawing.Color clr = Color.White;

				startValue = 0.0;
				endValue = 0.0;
				string s1 = "";

				tok = new TGIS_Tokenizer();
				try {
					// The row text is split on commas with '"' as the quote; fields that are
					// missing keep 0.0, 0.0, white and an empty label.
					tok.ExecuteEx( valueList.Items[c.Index].ToString( ),',', '"' );

					if( tok.Result.Count > 0 ) {
						startValue = GisDefs.DotStrToFloat( tok.Result.get_Strings( 0 ) );
					}
					if( tok.Result.Count > 1 ) {
						endValue = GisDefs.DotStrToFloat( tok.Result.get_Strings( 1 ) );
					}
					if( tok.Result.Count > 2 ) {
						// ParamColor falls back to clWhite, and the TColor it returns is converted
						// through FromWin32.
						clr = ColorTranslator.FromWin32( ( int ) ( GisParams.ParamColor( tok.Result.get_Strings( 2 ), TColor.clWhite ) ) );
					}
					if( tok.Result.Count > 3 ) {
						s1 = tok.Result.get_Strings( 3 );
					}
				}
				finally {
					tok.Free();
				}

				c.DrawBackground();

				Brush aBrush = ( new SolidBrush( c.ForeColor ) );
				try {
					// Each text column starts at the editor control's offset inside valueList, one
					// pixel to the left, so the columns line up with the spins and the label edit.
					theRect = new System.Drawing.Rectangle( ( ( firstColumnSpin.Left - valueList.Left - 1 ) ), ( c.Bounds.Top ), ( secondColumnSpin.Left - valueList.Left ), ( c.Bounds.Bottom ) );
					c.Graphics.DrawString( GisDefs.DotFloatToStr( startValue ), c.Font, aBrush, theRect );
					theRect = new System.Drawing.Rectangle( ( ( secondColumnSpin.Left - valueList.Left - 1 ) ), ( c.Bounds.Top ), ( labelEdit.Left - valueList.Left ), ( c.Bounds.Bottom ) );
					c.Graphics.DrawString( GisDefs.DotFloatToStr( endValue ), c.Font, aBrush, theRect );
					theRect = new System.Drawing.Rectangle( ( ( labelEdit.Left - valueList.Left - 1 ) ), ( c.Bounds.Top ), ( c.Bounds.Right ), ( c.Bounds.Bottom ) );
					c.Graphics.DrawString( s1, valueList.Font, aBrush, theRect );
					theRect = new System.Drawing.Rectangle( ( c.Bounds.Left ), ( c.Bounds.Top ), ( firstColumnSpin.Left - valueList.Left ), ( c.Bounds.Bottom ) );
					// A fixed string is drawn in the swatch column before the swatch itself is
					// painted over it.
					c.Graphics.DrawString( TextHelpers.DecodeBase64Unicode( "IAA=" ), c.Font, aBrush, theRect );
				}
				finally {
					object tmp = aBrush;
					// The brush is freed in finally via the same ref-object pattern, even if
					// drawing throws.
					GisDefs.FreeObject( ref tmp );
					aBrush = tmp as Brush;
				}
				{
					// Colour swatch inset: with Left 0, Top 16, Bottom 32 and the first spin
					// offset 40, this gives x 2, y 17, width 40-4-2 = 34 and height 31-17 = 14.
					theRect = new System.Drawing.Rectangle( ( ( c.Bounds.Left ) + 2 ), ( ( c.Bounds.Top ) + 1 ), ( ( ( firstColumnSpin.Left - valueList.Left ) - 4 ) - ( ( c.Bounds.Left ) + 2 ) ), ( ( ( c.Bounds.Bottom - 1 ) ) - ( ( ( c.Bounds.Top - 1 ) ) + 2 ) ) );
					aBrush = new SolidBrush( clr );
					try {
						c.Graphics.FillRectangle( aBrush, theRect );
					}
					finally {
						object tmp = aBrush;
						GisDefs.FreeObject( ref tmp );
						aBrush = tmp as Brush;
					}
					// The focus rectangle is drawn last so it stays on top of the swatch.
					c.DrawFocusRectangle();
				}
			}
		}

		private void InsertItem( object b, System.EventArgs c ) {
			// The selected row is duplicated above itself; with no selection the first row is
			// duplicated; an empty list gets one blank row, which is selected.
			if( valueList.SelectedIndex >= 0 ) {
				valueList.Items.Insert( valueList.SelectedIndex, valueList.Items[valueList.SelectedIndex] );
			}
			else {
				if( valueList.Items.Count > 0 ) {
					valueList.Items.Insert( 0, valueList.Items[0] );
				}
				else {
					valueList.Items.Add( "" );
					valueList.SelectedIndex = 0;
				}
			}
			ApplyValueList( b, c );
		}

		private void RemoveItem( object b, System.EventArgs c ) {
			int pos = valueList.SelectedIndex;

			// With no selection, pos is -1, so nothing is removed and min(-1, ...) keeps the
			// selection cleared.
			if( pos >= 0 ) {
				valueList.Items.RemoveAt( pos );
			}

			// update selection
			int newsel = Math.Min( pos, ( valueList.Items.Count - 1 ) );
			// For example, removing row 2 of 3 selects min(2, 1) = 1, and removing the only row
			// gives min(0, -1) = -1.
			valueList.SelectedIndex = newsel;

			ApplyValueList( b, c );
		}

		private void ClearItems( object b, System.EventArgs c ) {
			valueList.Items.Clear();
			// The section's value list is reapplied after clearing, just as after insert and
			// remove.
			ApplyValueList( b, c );
		}

		protected override void Dispose( bool Disposing ) {
			if( Disposing ) {
				// components are disposed only on explicit disposal, while paramsList is freed on
				// both paths before base.Dispose runs.
				if( components != null ) {
					components.Dispose();
				}
			}
			object tmp = paramsList;
			GisDefs.FreeObject( ref tmp );
			paramsList = tmp as TGIS_ParamsList;
			base.Dispose( Disposing );
		}


	}
}
