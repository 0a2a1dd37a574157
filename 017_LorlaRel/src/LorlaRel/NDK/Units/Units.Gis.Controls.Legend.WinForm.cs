/*
 * Cleans up menu-style captions and opens the layer properties dialog for a layer. The static
 * constructor first initializes every legend sub-form and helper type the dialog relies on.
 * GisShowLayerProperties builds a TGIS_ControlLegendForm and runs it. On OK it refreshes the
 * layer's viewer and, if one is given, the legend, and it always frees the form.
 */
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Elrevia.Delphi;

namespace LorlaRel.NDK.Units {
	public sealed class GisControlLegendWinForm {
		/// <summary>
		/// Pulls in the symbol, bitmap, vector-wizard and grid-wizard forms, among others. Several
		/// of these force this class's own initialization in return. When such a cycle meets a type
		/// already initializing on this thread, the runtime skips it rather than waiting.
		/// </summary>
		static GisControlLegendWinForm() {
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisControlLegendWinForm).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Math).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewerWnd).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewerBmp).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerVector).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLayerPixel).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisGDI).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisParams).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisControlVarious).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisSymbol).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisControlLegend).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisSqlQuery).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisControlLegendSYMWinForm).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisControlLegendBMPWinForm).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisControlLegendVectorWizWFrm).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisControlLegendGridWizWFrm).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ADOInt).TypeHandle);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLabelsArea).TypeHandle);
			EnsureInitialized();
		}

		/**
		 * <summary>
		 *   Checks and corrects label for desired use.
		 * </summary>
		 * 
		 * <param name="_label">
		 *  label value
		 * </param> 
		 * 
		 * <returns>
		 *  checked value
		 * </returns> 
		 */
		public static string PrepareLabel(string _label) {
			// Only the first ampersand is removed. "Save &As" becomes "Save As", and "A&&B"
			// becomes "A&B". A null label throws when IndexOf is called.
			int pos = _label.IndexOf('&');
			string res;
			
			// When no ampersand is found, the same string instance is returned. An empty string
			// comes back empty.
			if (pos != -1)
				res = _label.Remove(pos, 1);
			else
				res = _label;
			return res;
		}

		/**
		 * <summary>
		 *   Shows the layer properties control.
		 * </summary>
		 * 
		 * <param name="_layer">
		 *  layer for which the properties should be shown
		 * </param> 
		 * <param name="_legend">
		 *  legend in which the legend entry actions will impact
		 * </param> 
		 * <param name="_onhelp">
		 *   Help event 
		 * </param>
		 */
		public static DialogResult GisShowLayerProperties(
			[In] TGIS_LayerAbstract _layer,
			[In] TGIS_ControlLegend _legend,
			[In] TGIS_HelpEvent _onhelp
		) {
			TGIS_ControlLegendForm frm;
			DialogResult res;
			
			// The form is created per call and owned by this method alone.
			frm = new TGIS_ControlLegendForm();
			try {
				res= frm.Execute(_layer, _legend, _onhelp);
				// Processes pending window messages after the dialog closes and before the viewer
				// and legend are redrawn.
				Application.DoEvents();
				// Cancel or any other result leaves the viewer and legend untouched. The result is
				// still returned to the caller.
				if (res == DialogResult.OK) {
					_layer.Viewer.Update();
					// The legend is optional. The layer, however, must have a Viewer when the
					// dialog returns OK.
					if (_legend != null)
						_legend.Update();
				}
			} finally {
				// Runs even when Execute or an update throws, so the form is released on every
				// path.
				TObjectHelper.Free(frm);
			}
			return res;
		}

		/// <summary>
		/// An empty body. Calling it only ensures the static constructor above has completed.
		/// </summary>
		public static void EnsureInitialized() {}
	}
}
