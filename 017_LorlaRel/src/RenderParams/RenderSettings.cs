/*
 * Value type that carries one parameter set for each kind of rendered feature. It also holds a
 * current scale, a visibility flag and a minimum and maximum scale, with automatic layout.
 */
namespace RenderParams
{
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using Elrevia.Delphi;
	using LorlaRel.NDK;
	
	[StructLayout(LayoutKind.Auto)]
	internal struct RenderSettings
	{
		static RenderSettings()
		{
		}

		public double Scale;

		public LorlaRel.NDK.TGIS_ParamsLine LineParams;

		public LorlaRel.NDK.TGIS_ParamsArea AreaParams;

		public LorlaRel.NDK.TGIS_ParamsMarker MarkerParams;

		public LorlaRel.NDK.TGIS_ParamsLabel LabelParams;

		public LorlaRel.NDK.TGIS_ParamsChart ChartParams;

		public LorlaRel.NDK.TGIS_ParamsRender RenderParams;

		public bool Visible;

		public double MinScale;

		public double MaxScale;
	}
}
