/*
 * Holds two TGIS_FileCADRG_Map references, a primary and a secondary, together as one value.
 */
using LorlaRel.NDK ; 
namespace Cadrg.Maps
{
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]

	internal struct CadrgMapPair
	{
		public TGIS_FileCADRG_Map PrimaryMap;
		public TGIS_FileCADRG_Map SecondaryMap;
	}
}
