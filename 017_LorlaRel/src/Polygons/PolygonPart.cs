using System.Runtime.InteropServices;
using LorlaRel.NDK;

namespace Polygons
{
	/// <summary>
	/// Auto layout lets the runtime reorder fields, so this struct cannot be marshaled.
	/// </summary>
	[StructLayout(LayoutKind.Auto)]
	internal struct PolygonPart
	{
		/// <summary>
		///   Polygon.
		/// </summary>
		public LorlaRel.NDK.TGIS_ShapePolygon Polygon;

		/// <summary>
		///   Part index.
		/// </summary>
		public uint PartIndex;
	}
}
