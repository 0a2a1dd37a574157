/*
 * A plain leader record with a directory-entry map and a three-byte character-set array; the two
 * methods allocate that array and copy it.
 */
namespace LorlaRel.NDK
{
	using System;
	using Elrevia.Delphi;
	using LorlaRel.NDK.Units;
	
	#region TGIS_FileSDTS_DDRLeader
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]public struct TGIS_FileSDTS_DDRLeader
	{
		public System.Int32 RecordLength;
		public byte Interchange;
		public byte LeaderID;
		public byte CodeExtension;
		public System.Int32 FieldControl;
		public System.Int32 DataAddress;
		public byte[] CharacterSet;
		public TGIS_FileSDTS_DirEntryMap DirMap;
		
		static TGIS_FileSDTS_DDRLeader()
		{
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFileSDTS).TypeHandle);
		}
		
		public void  __Initialize__()
		{
			this.CharacterSet = new byte[3];
		}
		public void  CopyCharacterSet()
		{
			// Copies of the struct share one array, so cloning gives this copy its own.
			// CharacterSet must already be non-null, for example after __Initialize__ has run.
			this.CharacterSet = (byte[]) this.CharacterSet.Clone();
		}
	}
	#endregion
}
