/*
 * Static helpers of TGIS_Topology that build, label and walk a graph of polygon nodes. Within a
 * ring, each node points to neighbours through Last and Sibling, and a node that points to itself
 * marks an end. Nodes that are joined across rings sit in a circular list through Child, which
 * LinkNodes and UnlinkNode maintain. ClassifyRingEdges labels shared segments, and
 * BuildEdgeRecords then reads those labels to create one TopologyNode per segment. TraceChain
 * follows those records and marks them Visited, so BuildEdgeRecords must run first. BuildTopology
 * splits the rings of FirstGraph into separate arc shapes at active nodes.
 */
namespace LorlaRel.NDK {
using System;
using Elrevia.Delphi;
using Elrevia.Vcl;
using System.Runtime.InteropServices;
using LorlaRel.NDK.Units;
using Objects;
using Links;
using Lists;
using Gis.Topology;
using App.Geometry;
    public partial class TGIS_Topology : System.IDisposable {
/// <summary>
/// Removes b from its circular Child list. For a pair that point at each other, both nodes are
/// cleared and deactivated; in a longer list, only the predecessor is repointed past b.
/// </summary>
private static void UnlinkNode(
    [System.Runtime.InteropServices.In] DelphiObject b)
{
  if (b.Child != null )
    {
      // Two-node list: b.Child.Child being b means removing b leaves its partner alone, so both
      // sides are reset.
      if (object.Equals((object)(b.Child.Child),(object)(b)))
        {
          b.Child.Child = null ;
          b.Child.IsActive = false ;
          b.Child.IsDirty = false ;
          b.Child = null ;
          b.IsActive = false ;
          b.IsDirty = false ;
        }
      else
        {
          // The walk starts two steps ahead of b and follows Child until it reaches the node whose
          // Child is b.
          DelphiObject c ;
          c = b.Child.Child;
          while ( true )
            {
              if ( object.Equals((object)(c.Child),(object)(b))) {
                  c.Child = b .Child;
                  break ;
                } if (object.Equals((object)( c), (object)( b)))
                break;
              c = c.Child;
            }
        }
    }
}

/// <summary>
/// Joins c and e into one circular Child list and marks the nodes that gain a partner as active.
/// LinkCount grows only when two unlinked nodes form a new pair. If c.Child is already e, nothing
/// changes.
/// </summary>
private static void LinkNodes(
    [System.Runtime.InteropServices.In] TGIS_Topology b ,
    [System.Runtime.InteropServices.In] DelphiObject c ,
    [System.Runtime.InteropServices.In] DelphiObject e)
{
  DelphiObject f,i,n,p;
  // Neither node is linked yet: they become a two-node cycle, c to e to c.
  if (c.Child == null && e.Child == null)
    {
      c.IsActive = true ;
      c.Child = e;
      e.IsActive = true ;
      e.Child = c;
      b.LinkCount++;
    }
  else
    {
      if (c.Child == null || !object.Equals((object)(c.Child),(object)(e)))
        {
          // In each branch, p is the node that the predecessor of i must point to afterwards, and
          // f and i seed the search for that predecessor.
          if (c.Child == null)
            {
              // c is unlinked, so it is inserted just before e in e's list: c points to e, and e's
              // predecessor will point to c.
              p = ( c);
              p.IsActive = true ;
              c.Child = e;
              f = ( e);
              i = e;
            }
          else
            {
              if (e.Child == null)
                {
                  // e is unlinked, so it is inserted just before c in c's list.
                  p = ( e);
                  p.IsActive = true ;
                  e.Child = c;
                  f = c;
                  i = c;
                }
              else
                {
                  // Both nodes are linked. If AreLinked returns true, the lists are left
                  // untouched.
                  if ( AreLinked(c ,e)) {
                    return ;
                  }
                  // Two separate lists are merged by exchanging successors: c now points to e, and
                  // e's old predecessor takes c's old successor. For example, lists c→x→c and
                  // e→y→e become c→e→y→x→c.
                  p = c.Child ;
                  c.Child = e;
                  f = e;
                  i = e;
                }
            }
          // Walks from i along Child to find its predecessor, and stops if the walk comes back to
          // where it began.
          n = f;
          while ( !object.Equals((object)(f.Child),(object)(i))) {
              f = f.Child ;
              if (object.Equals((object)(n),(object)(f)))
                break;
            } f.Child = p;
        }
    }
}

/// <summary>
/// Frees every edge list held in Chains, from last to first, through FreeEdgeList, then frees
/// Chains itself. Each list is placed in CurrentChain before FreeEdgeList is called.
/// </summary>
private static void FreePendingLists(
    [System.Runtime.InteropServices.In] TGIS_Topology b)
{
  for (int c = (b.Chains).Count - 1; c >= 0 ;c--){
      b.CurrentChain = (b.Chains[c]) as Elrevia.Vcl.TList ;
      b.FreeEdgeList(b.CurrentChain);
    } b.Chains.Free();
}

/// <summary>
/// Frees every TopologyNode in Arcs, from last to first, and then the Arcs list. Arcs is assigned
/// whatever FreeObject leaves in the reference.
/// </summary>
private static void FreeLinkItems(
    [System.Runtime.InteropServices.In] TGIS_Topology b)
{
  TopologyNode c;
  for (int e = (b.Arcs).Count - 1; e >= 0 ;e--){
      c = (b.Arcs[e]) as TopologyNode ;
      object f = c; LorlaRel.NDK.Units.GisDefs.FreeObject(ref f); c = f as TopologyNode ;
    } object i = b.Arcs; LorlaRel.NDK.Units.GisDefs.FreeObject(ref i); b.Arcs = i as Elrevia.Vcl.TList ;
}

/// <summary>
/// Appends every part of c to b.Shape as a new part, copying its points in order, so a shape with
/// parts of 3 and 4 points adds two parts with 7 points in total.
/// </summary>
private static void CopyShapeParts(
    [System.Runtime.InteropServices.In] ref ShapeBoxes.ShapeBox b ,
    [System.Runtime.InteropServices.In] TGIS_Shape c)
{
  int r=0, e,f,i;
  int n=c.GetNumParts()-1;
  for (i= r; i <= n; i++){ int p=c.GetPartSize(i);
      b.Shape.AddPart();
      int s=0;
      e=p-1;
      for (f=s; f<=e; f++){ b.Shape.AddPoint(c.GetPoint(i ,f)); } } /*for (i...*/
}

/// <summary>
/// For each ring of c, walks the nodes from Items[0] along Last and labels segments that two linked
/// nodes share. The segment between a node and its Sibling gets the node's LeftType and the
/// Sibling's RightType.
/// </summary>
private static void ClassifyRingEdges(
    [System.Runtime.InteropServices.In] ref ArcResultModel.ArcResult b ,
    [System.Runtime.InteropServices.In] PolygonTopology c)
{
  int r=0;
  DelphiObject e;
  int f,i;
  int n=c.TotalRings-1;
  for (int p= r; p <= n; p++){ c.CurrentIndex = p;
      b.Items = c .Current.Nodes;
      // b.Node and b.Position are left on the last node visited and on 0; the caller sees them
      // through the ref.
      b.Node = (b.Items[r]) as DelphiObject ;
      b.Position = r;
      int s=0;
      f=(b.Items).Count-1;
      for (i=s; i<=f; i++){ if (i > 0)
            {
              // A node whose Last is itself ends an open chain, so the walk stops before the count
              // of Items is reached.
              if (object.Equals((object)(b.Node.Last),(object)(b.Node)))
                break ;
              b.Node = b.Node.Last;
            }
          e = b.Node.Child ;
          if (e != null)
            {
              // Same direction: the Sibling neighbours of both linked nodes are also linked, so
              // segment (Sibling, Node) coincides with (e.Sibling, e). The self-Sibling checks
              // skip chain ends, where no segment exists.
              if (object.Equals((object)(b.Node.Sibling.Child),(object)(e.Sibling)))
                {
                  if (!object.Equals((object)(b.Node.Sibling),(object)(b.Node)) && !object.Equals((object)(e.Sibling),(object)(e)))
                    {
                      b.Node.LeftType = EdgeKindModel.ArcLabel.SharedSame;
                      b.Node.Sibling.RightType = EdgeKindModel.ArcLabel.SharedSame;
                      e.LeftType = EdgeKindModel.ArcLabel.SharedSame;
                      e.Sibling.RightType = EdgeKindModel.ArcLabel.SharedSame;
                    }
                }
              else
                {
                  // Reverse direction: Node's Sibling is linked to e's Last, so (Sibling, Node)
                  // coincides with (e, e.Last). Then e's right side and e.Last's left side get the
                  // label.
                  if (object.Equals((object)(b.Node.Sibling.Child),(object)(e.Last)) && !object.Equals((object)(b.Node.Sibling),(object)(b.Node)) && !object.Equals((object)(e.Last),(object)(e)))
                    {
                      b.Node.LeftType = EdgeKindModel.ArcLabel.SharedReverse;
                      b.Node.Sibling.RightType = EdgeKindModel.ArcLabel.SharedReverse;
                      e.RightType = EdgeKindModel.ArcLabel.SharedReverse;
                      e.Last.LeftType = EdgeKindModel.ArcLabel.SharedReverse;
                    }
                }
            } } /*for (i...*/
    } /*for (p...*/
}

/// <summary>
/// Same part-by-part copy as CopyShapeParts, but into the shape of an ArcResult.
/// </summary>
private static void CopyShapePartsSecondary(
    [System.Runtime.InteropServices.In] ref ArcResultModel.ArcResult b ,
    [System.Runtime.InteropServices.In] TGIS_Shape c)
{
  int r=0, e,f,i;
  int n=c.GetNumParts()-1;
  for (i= r; i <= n; i++){ int p=c.GetPartSize(i);
      b.Shape.AddPart();
      int s=0;
      e=p-1;
      for (f=s; f<=e; f++){ b.Shape.AddPoint(c.GetPoint(i ,f)); } } /*for (i...*/
}

/// <summary>
/// Same labelling as ClassifyRingEdges, but each ring's walk starts at Items[1] and index 1, and
/// the current node is kept in b.Owner.
/// </summary>
private static void ClassifyRingEdgesFromSecond(
    [System.Runtime.InteropServices.In] ref ListHolder b ,
    [System.Runtime.InteropServices.In] PolygonTopology c)
{
  int r=0;
  DelphiObject e;
  int f,i;
  int n=c.TotalRings-1;
  for (int p= r; p <= n; p++){ c.CurrentIndex = p;
      b.Items = c .Current.Nodes;
      // Items[1] is read before the loop, so every ring here needs at least two nodes.
      b.Owner = (b.Items[1]) as DelphiObject ;
      int s=1;
      f=(b.Items).Count-1;
      for (i=s; i<=f; i++){ if (i > 1)
            {
              if (object.Equals((object)(b.Owner.Last),(object)(b.Owner)))
                break ;
              b.Owner = b.Owner.Last;
            }
          e = b.Owner.Child ;
          if (e != null)
            {
              if (object.Equals((object)(b.Owner.Sibling.Child),(object)(e.Sibling)))
                {
                  if (!object.Equals((object)(b.Owner.Sibling),(object)(b.Owner)) && !object.Equals((object)(e.Sibling),(object)(e)))
                    {
                      b.Owner.LeftType = EdgeKindModel.ArcLabel.SharedSame;
                      b.Owner.Sibling.RightType = EdgeKindModel.ArcLabel.SharedSame;
                      e.LeftType = EdgeKindModel.ArcLabel.SharedSame;
                      e.Sibling.RightType = EdgeKindModel.ArcLabel.SharedSame;
                    }
                }
              else
                {
                  if (object.Equals((object)(b.Owner.Sibling.Child),(object)(e.Last)) && !object.Equals((object)(b.Owner.Sibling),(object)(b.Owner)) && !object.Equals((object)(e.Last),(object)(e)))
                    {
                      b.Owner.LeftType = EdgeKindModel.ArcLabel.SharedReverse;
                      b.Owner.Sibling.RightType = EdgeKindModel.ArcLabel.SharedReverse;
                      e.RightType = EdgeKindModel.ArcLabel.SharedReverse;
                      e.Last.LeftType = EdgeKindModel.ArcLabel.SharedReverse;
                    }
                }
            } } /*for (i...*/
    } /*for (p...*/
}

/// <summary>
/// Creates one TopologyNode per segment of every ring, from a node f to its Last neighbour i, and
/// adds it to b.Cache. The record is reachable as f.Target, its outgoing edge, and as i.Owner, its
/// incoming edge.
/// </summary>
private static void BuildEdgeRecords(
    [System.Runtime.InteropServices.In] ref ListHolder b ,
    [System.Runtime.InteropServices.In] PolygonTopology c)
{
  int x=0;
  TopologyNode e;
  DelphiObject f,i;
  int n,p,r;
  TopologyNode s;
  int t;
  int w=c.TotalRings-1;
  for (r= x; r <= w; r++){ c.CurrentIndex = r;
      f = (c.Current.Nodes[0]) as DelphiObject ;
      i = f .Last;
      t = (c.Current.Nodes).Count-1;
      int y=0;
      n=t;
      // The first pass uses Nodes[0] and its Last; later passes step forward and stop at an open
      // chain end, where Last points back to the node.
      for (p=y; p<=n; p++){ if (p > 0)
            {
              f = i;
              i = f.Last;
              if (object.Equals((object)(i),(object)(f)))
                break ;
            }
          e = new TopologyNode() ;
          e.Left = f;
          e.Right = i;
          f.Target = e;
          i.Owner = e;
          // The RightType left by the classify methods is copied into Vertex. The record of the
          // coinciding segment is found on the linked node: its outgoing Target for SharedSame,
          // and its incoming Owner for SharedReverse.
          if (f.RightType != EdgeKindModel.ArcLabel.Unknown)
            {
              e.Vertex = f.RightType;
              s = null ;
              if (f.RightType == EdgeKindModel.ArcLabel.SharedSame)
                s = f.Child.Target;
              else
                {
                  if (f.RightType == EdgeKindModel.ArcLabel.SharedReverse)
                    s = f.Child.Owner;
                }
              // Parent is set on both records at once, so whichever of the pair is built second
              // makes the link if the first is already found.
              if (s != null)
                {
                  s.Parent = e ;
                  e.Parent = s;
                }
            }
          b.Cache.Add(e); } } /*for (r...*/
}

/// <summary>
/// Walks from b along Last until an open end, an already visited outgoing edge, or an active node
/// whose linked node's Bounds is c. It returns the node where it stopped, which may be b itself.
/// </summary>
private static DelphiObject FindPrevBoundaryNode(
    [System.Runtime.InteropServices.In] DelphiObject b ,
    [System.Runtime.InteropServices.In] PolygonTopology c)
{
  DelphiObject e ;
  DelphiObject f;
  e = b;
  while ( !object.Equals((object)(e),(object)(e.Last))) {
      // The visited check comes before the step, so the walk never crosses an edge already traced.
      if (e.Target.Visited)
        break ;
      e = e.Last;
      if (e.IsActive)
        {
          if (object.Equals((object)(e.Child.Bounds),(object)(c)))
            break ;
        }
    } f = e;
  return ( f);
}

/// <summary>
/// Mirror of FindPrevBoundaryNode that walks along Sibling and checks the incoming Owner edges
/// instead.
/// </summary>
private static DelphiObject FindNextBoundaryNode(
    [System.Runtime.InteropServices.In] DelphiObject b ,
    [System.Runtime.InteropServices.In] PolygonTopology c)
{
  DelphiObject e ;
  DelphiObject f;
  e = b;
  while ( !object.Equals((object)(e),(object)(e.Sibling))) {
      if (e.Owner.Visited)
        break ;
      e = e.Sibling;
      if (e.IsActive)
        {
          if (object.Equals((object)(e.Child.Bounds),(object)(c)))
            break ;
        }
    } f = e;
  return ( f);
}

/// <summary>
/// Traces one path from c into f.Nodes, adding a new node per point passed. In direction s, it
/// steps along Sibling for Backward or along Last for Forward, and marks each crossed edge, with
/// its shared Parent twin, as Visited. At an active node it jumps through Child to the linked node
/// and goes on from there. It ends when no unvisited edge remains or an inactive end is reached.
/// </summary>
private static void TraceChain(
    [System.Runtime.InteropServices.In] TGIS_Topology b ,
    [System.Runtime.InteropServices.In] DelphiObject c ,
    [System.Runtime.InteropServices.In] ModeModel.EdgeLinkKind e ,
    [System.Runtime.InteropServices.In] TopologyCache f)
{
  DelphiObject i,n;
  bool p;
  PolygonTopology r;
  ModeModel.EdgeLinkKind s;
  i = c;
  s = e;
  // r is the polygon the trace starts in; leaving it, or reaching a node of ClipGraph, counts as a
  // place to change course.
  r = i.Bounds;
  p = false ;
  while ( true ) {
      if (s == ModeModel.EdgeLinkKind.Backward)
        while ( true ) {
            n = new DelphiObject() ;
            n.EndPoint = i.EndPoint;
            f.Nodes.Add(n);
            if (object.Equals((object)(i.Sibling),(object)(i))) break ;
            // When the tracing would stop, only an active node allows a turn: its linked node is
            // asked for an unvisited edge. Otherwise the trace goes on along the same ring.
            if (!object.Equals((object)(i.Bounds),(object)(r)) || object.Equals((object)(i.Bounds),(object)(b.ClipGraph)) || i.Owner.Visited)
              {
                if (i.IsActive)
                  {
                    p = TryGetUnvisitedDirection(i.Child ,ref s);
                    if (p == true ) break ;
                    // Backward has no way onward here, so the whole trace ends, and the points
                    // already added stay in f.
                    return ;
                  }
              }
            i.Owner.Visited = true;
            if (i.Owner.Parent != null)
              i.Owner.Parent .Visited = true;
            i = i.Sibling;
          }
      else
        {
          if (s == ModeModel.EdgeLinkKind.Forward)
            while ( true ) {
                n = new DelphiObject() ;
                n.EndPoint = i.EndPoint;
                f.Nodes.Add(n);
                if (object.Equals((object)(i.Last),(object)(i))) break ;
                if (!object.Equals((object)(i.Bounds),(object)(r)) || object.Equals((object)(i.Bounds),(object)(b.ClipGraph)) || i.Target.Visited)
                  {
                    if (i.IsActive)
                      {
                        p = TryGetUnvisitedDirection(i.Child ,ref s);
                        if (p == true ) break ;
                        // Forward ends only when more than one point has been recorded; a trace
                        // stuck on its first point goes on along its ring.
                        if (f.Nodes.Count > 1)
                          return ;
                      }
                  }
                i.Target.Visited = true;
                if (i.Target.Parent != null)
                  i.Target.Parent .Visited = true;
                i = i.Last;
              } }
      // The inner loop ended at an open end or with a direction chosen; an inactive node has no
      // linked node to jump to, so the trace is complete.
      if (!i.IsActive)
        break ;
      i = i.Child;
      // A direction was already chosen on the linked node, so one edge is crossed and marked at
      // once, and the point reached is recorded by the next inner loop.
      if (p)
        {
          if (s == ModeModel.EdgeLinkKind.Forward)
            {
              i.Target.Visited = true;
              if (i.Target.Parent != null)
                i.Target.Parent .Visited = true;
              i = i.Last;
            }
          else
            {
              i.Owner.Visited = true;
              if (i.Owner.Parent != null)
                i.Owner.Parent .Visited = true;
              i = i.Sibling;
            }
          p = false ;
        }
      else
        {
          // The inner loop reached a chain end. If the linked node is at its Sibling end, only
          // Forward can continue; at its Last end, only Backward can. A visited edge there stops
          // the trace.
          if (object.Equals((object)(i),(object)(i.Sibling)))
            {
              s = ModeModel.EdgeLinkKind.Forward;
              if (i.Target.Visited)
                break ;
              i.Target.Visited = true;
              if (i.Target.Parent != null)
                i.Target.Parent .Visited = true;
              i = i.Last;
            }
          else
            {
              if (object.Equals((object)(i),(object)(i.Last)))
                {
                  s = ModeModel.EdgeLinkKind.Backward;
                  if (i.Owner.Visited)
                    break ;
                  i.Owner.Visited = true;
                  if (i.Owner.Parent != null)
                    i.Owner.Parent .Visited = true;
                  i = i.Sibling;
                }
              else
                {
                  // The linked node lies inside its chain, so the unvisited side is taken, with
                  // Forward preferred.
                  if (!TryGetUnvisitedDirection(i ,ref s))
                    break ;
                  if (s == ModeModel.EdgeLinkKind.Forward)
                    {
                      i.Target.Visited = true;
                      if (i.Target.Parent != null)
                        i.Target.Parent .Visited = true;
                      i = i.Last;
                    }
                  else
                    {
                      i.Owner.Visited = true;
                      if (i.Owner.Parent != null)
                        i.Owner.Parent .Visited = true;
                      i = i.Sibling;
                    }
                  p = false ;
                }
            }
        }
    }
}

/// <summary>
/// Sets c to Forward when b's outgoing Target edge is unvisited, otherwise to Backward when its
/// incoming Owner edge is. It returns false, with c unchanged, when neither edge exists or both are
/// visited.
/// </summary>
private static bool TryGetUnvisitedDirection(
    [System.Runtime.InteropServices.In] DelphiObject b ,
    ref ModeModel.EdgeLinkKind c)
{
  bool e;
  if (b.Target != null && !b.Target.Visited)
    {
      c = ModeModel.EdgeLinkKind.Forward;
      e = true ;
    }
  else
    {
      if (b.Owner != null && !b.Owner.Visited)
        {
          c = ModeModel.EdgeLinkKind.Backward;
          e = true ;
        }
      else e = false ;
    }
  return ( e);
}

/// <summary>
/// IsSet asks for a new part to be opened before the point is added; the flag is then cleared, so
/// later points join the same part.
/// </summary>
private static void AddPointToPart(
    [System.Runtime.InteropServices.In] ref PointResultModel.ShapeState b)
{
  if (b.IsSet) {
      b.Shape.AddPart();
    } b.Shape.AddPoint(b.Kind.StartPoint); b.IsSet = false ;
}

/// <summary>
/// Same rule as AddPointToPart, with IsVisible as the new-part flag and Style.StartPoint as the
/// point.
/// </summary>
private static void AddPointToArcPart(
    [System.Runtime.InteropServices.In] ref PointArcResultModel.ShapeRecord b)
{
  if (b.IsVisible) {
      b.Shape.AddPart();
    } b.Shape.AddPoint(b.Style.StartPoint); b.IsVisible = false ;
}

/// <summary>
/// Same rule again, adding Anchor.
/// </summary>
private static void AddVertexToPart(
    [System.Runtime.InteropServices.In] ref ShapeRecords2.ShapeRecord b)
{
  if (b.IsVisible) {
      b.Shape.AddPart();
    } b.Shape.AddPoint(b.Anchor); b.IsVisible = false ;
}

/// <summary>
/// Finds the first CrossingInfo whose Anchor equals c exactly, with no tolerance, and increments
/// its Index. It returns false when no entry matches.
/// </summary>
private static bool IncrementVertexCount(
    [System.Runtime.InteropServices.In] Elrevia.Vcl.TList b ,
    [System.Runtime.InteropServices.In] TGIS_Point c)
{
  int e,f;
  bool i=false;
  int p=0;
  e=b.Count-1;
  for (f=p; f<=e; f++){ TGIS_Topology.CrossingInfo n ;
      n = (TGIS_Topology.CrossingInfo )b[f];
      if (n.Anchor.X == c.X && n.Anchor.Y == c.Y)
        {
          n.Index++;
          i = true ;
          break ;
        } } /*for (f...*/ return i;
}

/// <summary>
/// Picks the position of the best CrossingInfo: the first with Index above 1 and Weight 0 wins
/// outright. Otherwise the highest Index wins, and on a tie the lower Weight wins. It returns -1
/// for an empty list.
/// </summary>
private static int FindBestCrossing(
    [System.Runtime.InteropServices.In] Elrevia.Vcl.TList b)
{
  int c,e,f,i=-1;
  TGIS_Topology.CrossingInfo n;
  double p=1.7e+308;
  f=0;
  int r=0;
  e=b.Count-1;
  for (c=r; c<=e; c++){ n = (TGIS_Topology.CrossingInfo )b[c];
      if (n.Index > 1 && n.Weight == 0)
        {
          i = c;
          break ;
        }
      // Example: entries (Index 2, Weight 5), (3, 7), (3, 4) give 0 first, then 1 for the higher
      // Index, then 2 for the same Index with the lower Weight.
      if (n.Index > f)
        {
          i = c;
          f = n.Index;
          p = n.Weight;
        }
      else
        {
          if (n.Index == f && n.Weight < p)
            {
              i = c;
              f = n.Index;
              p = n.Weight;
            }
        } } /*for (c...*/ return i;
}

/// <summary>
/// Splits the rings of b.Shape into separate arc copies at the active nodes of its graph and
/// collects them in b.Result. Both graphs are freed on every path, and b.Result is freed when no
/// arc was produced.
/// </summary>
private static void BuildTopology(
    [System.Runtime.InteropServices.In] ref ay.BuildContext b ,
    [System.Runtime.InteropServices.In] TGIS_Topology c)
{
  c.FirstGraph = new PolygonTopology(b.Shape,c,false,false,PolygonTopology.OpenCreateMode.Default);
  // A graph with at most one point cannot give an arc, so it is freed and b.Result is not created.
  if ((c.FirstGraph as PolygonTopology ).PointTotal <= 1)
    {
      object t = c.FirstGraph; LorlaRel.NDK.Units.GisDefs.FreeObject(ref t); c.FirstGraph = t;
    }
  else
    {
      c.ClipGraph = new PolygonTopology(((TGIS_Shape)b.Arc),c,false,false,PolygonTopology.OpenCreateMode.Default);
      if ((c.ClipGraph as PolygonTopology ).PointTotal <= 1)
        {
          object w = c.ClipGraph; LorlaRel.NDK.Units.GisDefs.FreeObject(ref w); c.ClipGraph = w;
          object x = c.FirstGraph; LorlaRel.NDK.Units.GisDefs.FreeObject(ref x); c.FirstGraph = x;
        }
      else
        {
          b.Result = new Elrevia.Vcl.TObjectList(true);
          // Runs only once both graphs have more than one point, and before the rings of
          // FirstGraph are read.
          c.ComputeIntersections();
          // p is the arc being built: a copy of b.Shape, emptied and given one empty part.
          TGIS_ShapeArc p = ((object)(b.Shape.CreateCopy())) as TGIS_ShapeArc;
          p.Reset();
          p.AddPart();
          int f=0, i, r, s, y;
          r=(c.FirstGraph as PolygonTopology ).TotalRings-1;
          int bl=0;
          // f counts the points in the current arc. A split happens at an active node once the arc
          // has at least two points, and that node also starts the next arc.
          for (y=bl; y<=r; y++){ (c.FirstGraph as PolygonTopology ).CurrentIndex = y;
              DelphiObject e = (c.FirstGraph as PolygonTopology ).Current.Nodes[0] as DelphiObject ;
              s=(c.FirstGraph as PolygonTopology ).Current.Nodes.Count-1;
              int by=0;
              for (i=by; i<=s; i++){ if (i > 0)
                    e = e.Last;
                  p.AddPoint(e.EndPoint);
                  f++;
                  // Example: ring A, B, C, D with only B active gives arcs [A, B] and [B, C, D].
                  // An active first node gives no arc of one point, because f is then 1.
                  if (e.IsActive && f > 1)
                    {
                      b.Result.Add(p);
                      p = ((object)(b.Shape.CreateCopy())) as TGIS_ShapeArc;
                      p.Reset();
                      p.AddPart();
                      p.AddPoint(e.EndPoint);
                      f = 1;
                    } } /*for (i...*/
              // At the ring end, an arc of two or more points is kept, and f is reset so the next
              // ring starts fresh.
              if (f > 1)
                {
                  b.Result.Add(p);
                  p = ((object)(b.Shape.CreateCopy())) as TGIS_ShapeArc;
                  p.Reset();
                  p.AddPart();
                  f = 0;
                }
              else
                {
                  // A junction left as the ring's last point starts no arc of the next ring.
                  p.Reset();
                  p.AddPart();
                  f = 0;
                } } /*for (y...*/
          // The last p is never added to b.Result, because each added arc is replaced by a new
          // copy, so it is freed here with both graphs.
          object z = c.ClipGraph; LorlaRel.NDK.Units.GisDefs.FreeObject(ref z); c.ClipGraph = z;
          object @as = c.FirstGraph; LorlaRel.NDK.Units.GisDefs.FreeObject(ref @as); c.FirstGraph = @as;
          object bc = p; LorlaRel.NDK.Units.GisDefs.FreeObject(ref bc); p = bc as TGIS_ShapeArc ;
          if ((b.Result).Count == 0)
            {
              object bd = b.Result; LorlaRel.NDK.Units.GisDefs.FreeObject(ref bd); b.Result = bd as Elrevia.Vcl.TObjectList ;
            }
        }
    }
}
    }
}
