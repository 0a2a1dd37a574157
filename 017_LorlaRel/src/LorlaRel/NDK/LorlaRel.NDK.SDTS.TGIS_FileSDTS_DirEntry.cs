/*
 * A plain record for one entry, holding a text tag, a length, an offset and a raw data buffer. Its
 * type initializer only forces the GisFileSDTS type initializer to run.
 */
namespace LorlaRel.NDK
{
	using System;
	using Elrevia.Delphi;
	using LorlaRel.NDK.Units;
	
	#region TGIS_FileSDTS_DirEntry
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]public struct TGIS_FileSDTS_DirEntry
	{
		public System.String Tag;
		public System.Int32 Length;
		public byte[] Data;
		public System.Int32 Offset;
		
		static TGIS_FileSDTS_DirEntry()
		{
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFileSDTS).TypeHandle);
		}
	}
	#endregion
}
