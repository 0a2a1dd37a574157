/*
 * A plain record that groups a tag, a field-control string, a raw byte name and an array of field
 * descriptors. Its type initializer only forces the GisFileSDTS type initializer to run.
 */
namespace LorlaRel.NDK
{
	using System;
	using Elrevia.Delphi;
	using LorlaRel.NDK.Units;
	
	#region TGIS_FileSDTS_DDAEntry
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]public struct TGIS_FileSDTS_DDAEntry
	{
		public System.String Tag;
		public System.String FieldControl;
		public byte[] Name;
		public TGIS_FileSDTS_DDAField[] Fields;
		
		static TGIS_FileSDTS_DDAEntry()
		{
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFileSDTS).TypeHandle);
		}
	}
	#endregion
}
