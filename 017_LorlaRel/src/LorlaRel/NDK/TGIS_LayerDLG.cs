namespace LorlaRel.NDK
{
	// The kernel's DLG (Digital Line Graph) vector file layer, a file layer held in memory like the
	// other vector file layers. The unit GisLayerDLG holds its attribute code tables; no caller in this
	// build opens a DLG file, so the class carries no reader of its own.
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerDLG")]
	public class TGIS_LayerDLG : TGIS_LayerVector
	{
		public TGIS_LayerDLG()
			: base()
		{
			this.FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent | TGIS_LayerSubType.gisLayerSubTypeInMemory;
		}
	}
}
