using LorlaRel.NDK;

namespace PointHolders {
	/// <summary>
	/// The object that holds one point of a TGIS_PointList (the list stores objects): Add and
	/// Insert wrap the point, getItem and setItem read and change mhZ1V3lo0.
	/// </summary>
	internal class PointListItem {
		public TGIS_Point mhZ1V3lo0;

		public PointListItem( TGIS_Point _point ) {
			mhZ1V3lo0 = _point;
		}
	}
}
