/*
 * Two byte enumerations with implicit ordinals from 0, plus an interface whose implementers must
 * provide the two parameterless void methods SubscribedAfterPaint and SubscribedDestroy.
 */
namespace LorlaRel.NDK {
	using Elrevia.Delphi;
	using Elrevia.Vcl;

	public enum TGIS_LayerGPXDataTypeElement : byte
	{
		gisLayerGPXDataTypeWPT,
		gisLayerGPXDataTypeRTE,
		gisLayerGPXDataTypeTRK
	}

	public enum TGIS_LayerSubTypeElement : byte
	{
		gisLayerSubTypePersistent,
		gisLayerSubTypeExportable,
		gisLayerSubTypeInMemory
	}

	public interface IGIS_Subscribe
	{
		void SubscribedAfterPaint();
		void SubscribedDestroy();
	}
}
