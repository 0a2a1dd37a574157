/*
 * Describes one field: a raw byte name, a one-character type code, a length, an offset, a format
 * and a text value. The parseSingle methods read Name, DataType and Format, and overwrite Value in
 * place.
 */
namespace LorlaRel.NDK
{
	using System;
	using Elrevia.Delphi;
	using LorlaRel.NDK.Units;
	
	#region TGIS_FileSDTS_DDAField
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]public struct TGIS_FileSDTS_DDAField
	{
		public byte[] Name;
		public AnsiChar DataType;
		public System.Int32 Length;
		public System.Int32 Offset;
		public System.String Format;
		public System.String Value;
		
		static TGIS_FileSDTS_DDAField()
		{
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFileSDTS).TypeHandle);
		}
	}
	#endregion
}
