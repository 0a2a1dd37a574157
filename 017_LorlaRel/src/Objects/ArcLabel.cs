// How an edge of one ring lies against the other polygon in the overlay of two polygons
// (Objects.DelphiObject.LeftType/RightType, Links.TopologyNode.Vertex), written from the
// topology code that sets and tests it.
namespace EdgeKindModel
{
    internal enum ArcLabel : byte
    {
        /// <summary>Not labelled yet.</summary>
        Unknown = 0,
        None = Unknown,
        /// <summary>The edge's probe point is not inside the other polygon.</summary>
        Inner = 1,
        /// <summary>The edge's probe point lies inside the other polygon.</summary>
        Covered = 2,
        /// <summary>Both rings run along this edge in the same direction.</summary>
        SharedSame = 3,
        /// <summary>Both rings run along this edge in opposite directions.</summary>
        SharedReverse = 4,
        Outer = 5,
        /// <summary>Marked while walking a ring; resolved to Inner or Outer when the arc is taken.</summary>
        PendingInner = 6,
        PendingOuter = 7,
        // The same labels under the names that GisTopology and PolygonTopology use.
        Same = SharedSame,
        Opposite = SharedReverse,
        e0OnNRCFe = Covered,
        erWfSML41 = SharedSame,
        hWWIwocjS = SharedReverse
    }
}
