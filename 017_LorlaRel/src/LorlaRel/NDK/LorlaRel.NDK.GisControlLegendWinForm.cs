/*
 * Adjusts the legend-editing form's controls for the selected tab and rebuilds the preview layer's
 * parameters to match. ApplyLegendSettings first stops the refresh timer and shows or hides the
 * layer-list controls. Then, only when the preview viewer holds something, it copies the selected
 * parameter set into the preview layer and overrides values for the active tab. It restarts the
 * timer in that case too.
 */
namespace LorlaRel.NDK
{
	using System;
	#region -> Using <-

	using System.Drawing;
	using System.Drawing.Drawing2D;
	using System.Windows.Forms;
	using System.Resources;

	#endregion -> Using <-

	/// <summary>
	///   Winforms form for legend editing.
	/// </summary>
	public partial class TGIS_ControlLegendForm : System.Windows.Forms.Form
	{
		#region Internal routines

		/// <summary>
		/// Control visibility depends only on the tab. The preview update also needs layer,
		/// paramsList and Params, which hold the edited layer and its parameter sets.
		/// </summary>
		internal void ApplyLegendSettings(
			Object b
        )
		{
			int n ;
			string list = null ;

			// The timer is off for the whole update and is switched back on only when a preview
			// exists, so an empty preview leaves it stopped.
			refreshTimer.Enabled = false ;

			if ( object.Equals( legendTabs.SelectedTab, generalTab ) )
            {
				primaryButton.Visible      = false ;
				moveUpButton.Visible       = false ;
				CiwPREG8lP.Visible         = false ;
				layerList.Visible          = false ;
				chartEnableCheck.Visible   = false ;
			}
			else
            {
				primaryButton.Visible      = true ;
				moveUpButton.Visible       = true ;
				CiwPREG8lP.Visible         = true ;
				layerList.Visible          = true ;
				// The chart check box is offered only when the edited layer is a vector layer.
				chartEnableCheck.Visible   = layer is LorlaRel.NDK.TGIS_LayerVector ;
			}

			if ( !previewViewer.IsEmpty )
            {
				refreshTimer.Enabled = true ;

				TGIS_LayerAbstract previewLayer = previewViewer.Items[0] as TGIS_LayerAbstract ;
				// The preview's first item is taken as its layer, and the selected parameter set
				// is assigned onto it before any tab-specific override.
				previewLayer.Params.Assign( (MarshalByRefObject)paramsList[paramsList.Selected] );

				if ( previewLayer is LorlaRel.NDK.TGIS_LayerPixel )
                    ( previewLayer as TGIS_LayerPixel ).Params.Pixel.GridNoValue = 32768 ;

				TGIS_ParamsSectionVector param = null ;
				// The preview layer's params are viewed as vector params only when the edited
				// layer is a vector layer.
				if ( layer is LorlaRel.NDK.TGIS_LayerVector )
					param = previewLayer.Params as TGIS_ParamsSectionVector ;

				// The arc, marker and area tabs clear labels and charts. Each property whose
				// default check box is checked gets a fixed preview value.
				if ( object.Equals( legendTabs.SelectedTab, arcTab ) )
                {
					param.Labels.Value = "" ;
					param.Labels.Field = "" ;

					if ( ColorDefaultCheckBox.Checked )
						param.Line.Color = System.Drawing.Color.Gray ;
					if ( WidthDefaultCheckBox.Checked )
						param.Line.Width = -3 ;
					if ( OutlineColorDefaultCheckBox.Checked )
						param.Line.OutlineColor = System.Drawing.Color.Black ;
					if ( OutlineWidthDefaultCheckBox.Checked )
						param.Line.OutlineWidth = 1 ;

					param.Render.Chart = "" ;
                    param.Chart.Values = "" ;
                }
				else
                if ( object.Equals( legendTabs.SelectedTab, markerTab ) )
                {
					param.Labels.Value = "" ;
					param.Labels.Field = "" ;

					if ( LNiSphFcqo.Checked )
						param.Marker.Color =        System.Drawing.Color.Gray ;
					if ( ZkRSW2eShb.Checked )
						param.Marker.Size       = -5 ;
					if ( elHI4ileb1.Checked )
						param.Marker.OutlineColor = System.Drawing.Color.Black ;
					if ( j4pSzdvqkc.Checked )
						param.Marker.OutlineWidth = 1 ;

					param.Render.Chart = "" ;
                    param.Chart.Values = "" ;
                }
				else
                if ( object.Equals( legendTabs.SelectedTab, areaTab ) )
                {
					param.Labels.Value = "" ;
					param.Labels.Field = "" ;

					if ( hS3ST1oRRG.Checked )
						param.Area.Color = System.Drawing.Color.Gray ;
					if ( dmv.Checked )
						param.Area.OutlineColor = System.Drawing.Color.Black ;
					if ( OE1SOxXJq6.Checked )
						param.Area.OutlineWidth = 1 ;

					param.Render.Chart = "" ;
                    param.Chart.Values = "" ;
                }
				else
                if ( object.Equals( legendTabs.SelectedTab, labelTab ) )
                {
					param.Marker.Size = 0 ;
					param.Labels.Position = TGIS_LabelPositions.gisLabelPositionMiddleCenter ;
					param.Labels.Value    = param.Labels.Value ;
					// When either the label value or the label field is set, the value becomes a
					// fixed sample text.
					if ( !string.IsNullOrEmpty( param.Labels.Value ) || !string.IsNullOrEmpty( param.Labels.Field ) )
                        param.Labels.Value = TextHelpers.DecodeBase64Unicode( "MQAyADMANAANAAoANAA1ADYANwA5ADAA" ) ;
					// Follow-aligned labels get a clear pattern, no outline and a rotation of π/4
					// (45 degrees).
					if ( param.Labels.Alignment == TGIS_LabelAlignment.gisLabelAlignmentFollow )
                    {
						param.Labels.Pattern = TGIS_BrushStyle.gisBsClear ;
						param.Labels.OutlineWidth = 0 ;
						param.Labels.Rotate = Math.PI / 4 ;
					}

					if ( QH4IOl89g9.Checked )
						param.Labels.Color           = System.Drawing.Color.Gray ;
					if ( bOjI7NScg4.Checked )
						param.Labels.OutlineColor      = System.Drawing.Color.Black ;
					if ( dnf.Checked )
						param.Labels.OutlineWidth        = 1 ;

					param.Render.Chart = "" ;
					param.Chart.Values = list;

				}
				else
                if ( object.Equals( legendTabs.SelectedTab, chartTab ) )
                {
					param.Marker.Size = 0 ;
					list = TextHelpers.DecodeBase64Unicode( "MAA6ADAA" ) ;
					if ( Params.Render.ChartObj != null )
                    {
						// One piece is appended per chart entry from index 2 to Count-1, choosing
						// the piece by whether the entry is null. With Count 5, entries 2, 3 and 4
						// add three pieces.
						for ( n = 2 ; n <= Params.Render.ChartObj.Count - 1 ; n++ )
						{
							if ( Params.Render.ChartObj[n] != null )
                                list = list + TextHelpers.DecodeBase64Unicode( "OgAxAA==" );
							else
                                list = list + TextHelpers.DecodeBase64Unicode( "OgA=" );
						};
					}

					param.Render.Chart = "" ;
					param.Chart.Values = list;
					// This exact size is replaced by minus half the preview width. For example, a
					// width of 200 gives -100.
					if ( param.Chart.Size == -268435455 )
						param.Chart.Size = -( previewViewer.Width / 2 ) ;
				}

				if ( layer is LorlaRel.NDK.TGIS_LayerVector )
				{
					TGIS_ParamsSectionVector vparam = previewLayer.Params as TGIS_ParamsSectionVector ;
					// The query is emptied on the preview's vector params.
					vparam.Query = "" ;
				}

				TGIS_ParamsSection param2 = previewLayer.Params ;
				// Minimum 0 and maximum 1.7e308 leave the zoom and scale limits wide open for the
				// preview.
				param2.MinZoom = 0 ;
				param2.MaxZoom = 1.7e308 ;
				param2.MinScale = 0 ;
				param2.MaxScale = 1.7e308 ;
			}
		}

		#endregion Internal routines
	}
}
