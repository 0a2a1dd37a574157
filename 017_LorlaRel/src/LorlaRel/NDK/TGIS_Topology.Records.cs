// The topology engine's own enumerations and working records, under the names its pieces
// (TGIS_Topology.*, LorlaRel.NDK.GisTopology*, PolygonTopology, TopologyCache) use.

using Elrevia.Vcl;
using LorlaRel.NDK;

namespace EdgeKindModel
{
  /// <summary>
  ///   Label of the edge between a vertex and the next one (RightType) or the previous one
  ///   (LeftType): shared with the other graph in the same or the opposite direction, lying
  ///   outside the other graph (Inner) or inside it (Covered); the pending labels are resolved by
  ///   the arc builder.
  /// </summary>
  internal enum ArcLabel : byte
  {
    Unknown,
    SharedSame,
    SharedReverse,
    Inner,
    Covered,
    PendingInner,
    PendingOuter
  }
}

namespace Toggles
{
  /// <summary>Side of a node-edge entry: Off for the arriving edge, On for the leaving one.</summary>
  internal enum ToggleState : byte
  {
    Off,
    On
  }
}

namespace ModeModel
{
  /// <summary>Direction in which a chain is traced: along Last or along Sibling.</summary>
  internal enum EdgeLinkKind : byte
  {
    Forward,
    Backward
  }
}

namespace ArcResultModel
{
  internal struct ArcResult
  {
    public TGIS_Shape Shape;
    public TList Items;
    public Objects.DelphiObject Node;
    public int Position;
  }
}

namespace SplitTypes
{
  internal struct ShapeArcArgs
  {
    public TGIS_Shape Shape;
    public TList Vertices;
  }
}

namespace ay
{
  /// <summary>State of SplitByArc: the split shape, the splitting arc, the arc being built and the result.</summary>
  internal struct BuildContext
  {
    public TGIS_Shape Shape;
    public TGIS_ShapeArc Arc;
    public Links.TopologyNode Node;
    public TObjectList Result;
  }
}

namespace bk
{
  internal struct SplitState
  {
    public Objects.DelphiObject RuubiQy8j;
  }
}

namespace App.Geometry
{
  internal struct RangeState
  {
    public bool RuubiQy8j;
    public int KxrPTtNWU;
    public int VaIn2a5xN;
  }
}

namespace LorlaRel.NDK
{
  internal struct PointBuffer
  {
    public TGIS_Point[] Points;
    public TGIS_Point ExtraPoint;
    public int PointCount;
  }

  internal struct ShapeLists
  {
    public TList Shapes;
    public TList FirstList;
    public TList SecondList;
    public TList ThirdList;
  }

  internal struct OverlayState
  {
    public TGIS_Shape Subject;
    public TGIS_Shape Clip;
    public TGIS_ShapeArc ArcCopy;
    public TGIS_ShapePolygon PolygonCopy;
    public string Message;
    public int CrossingCount;
    public bool StartOpen;
    public bool IsTracked;
  }
}
