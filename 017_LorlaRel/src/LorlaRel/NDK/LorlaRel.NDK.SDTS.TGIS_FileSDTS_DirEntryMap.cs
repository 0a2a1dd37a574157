/*
 * Holds three integers named Tag, Pos and Len and is embedded in TGIS_FileSDTS_DDRLeader as
 * DirMap. Its type initializer only triggers the GisFileSDTS type initializer.
 */
namespace LorlaRel.NDK
{
	using System;
	using Elrevia.Delphi;
	using LorlaRel.NDK.Units;
	
	#region TGIS_FileSDTS_DirEntryMap
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]public struct TGIS_FileSDTS_DirEntryMap
	{
		public System.Int32 Tag;
		public System.Int32 Pos;
		public System.Int32 Len;
		
		static TGIS_FileSDTS_DirEntryMap()
		{
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFileSDTS).TypeHandle);
		}
	}
	#endregion
}
