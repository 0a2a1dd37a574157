/*
 * Gathers label settings side by side: TGIS_ParamsLabel parameters, row and column counts, a TRect
 * area with a margin, a viewer, numeric values such as rotation, padding, scale, opacity and
 * vertical offset, and the label text with its alignment. Auto layout means the runtime picks the
 * field order, so the struct cannot be marshaled to unmanaged code.
 */
using System.Runtime.InteropServices;
using Elrevia.Vcl;
using LorlaRel.NDK;

namespace LabelStyles {
	[StructLayout(LayoutKind.Auto)]
	internal struct LabelStyleRecord {
		public TGIS_ParamsLabel      Params;
		public double                Spacing;
		public int                   Rows;
		public int                   Columns;
		public TRect                 Area;
		public int                   Margin;
		public TGIS_Viewer           Viewer;
		public double                Rotation;
		public double                Padding;
		public int                   Priority;
		public double                Scale;
		public double                Opacity;
		public int                   Weight;
		public double                OffsetY;
		public string                Text;
		public TGIS_LabelAlignment   Alignment;

		static LabelStyleRecord(){
		}
	}
}
