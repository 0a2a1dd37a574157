/*
 * Keeps one TGIS_Shape together with an identifier, an index and a flags integer as one value.
 */
using System ; 
using Elrevia.Delphi ; 
using LorlaRel.NDK ; 
namespace Geometry.Entries
{
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]

	internal struct ShapeEntry
	{
		public int Identifier;
		public int Index;
		public TGIS_Shape Geometry;
		public int Flags;
	}
}
