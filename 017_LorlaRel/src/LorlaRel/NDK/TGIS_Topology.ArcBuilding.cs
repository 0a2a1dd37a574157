/*
 * Builds and tears down the arc structure of a polygon topology. CreateArcs walks each ring of the
 * first graph along Last links and records one arc per step. SplitEdges gives each clip-graph ring
 * a second, backward chain of copied nodes joined by new arcs, and splices clones into the
 * matching first-graph ring through CloneEndpoint and LinkEndpoints. MergeArcs trims arcs from
 * both ends of clip-graph rings and drops rings left with at most one node. These methods share
 * topology.Arcs and the node fields Target, Owner, Last, Sibling and Child. The remaining helpers
 * release lists, compare shape extents, measure angles and generate rounded polygon outlines.
 */
namespace LorlaRel.NDK
{
    using System;
    using System.Runtime.InteropServices;

    using Elrevia.Vcl;
    using Objects;
    using Links;
    using App.Geometry;
    using Gis.Topology;
    using ReferenceRecords;

    using ArcLabel = EdgeKindModel.ArcLabel;

    /// <summary>
    ///  Creation of topological information.
    /// </summary>
    public partial class TGIS_Topology : IDisposable
    {
        /// <summary>
        ///   For merging arcs. Very slow. - O(n^2). 
        /// </summary>
        static private bool MergeArcs ([In] TGIS_Topology topology)
        {
            // One flag per clip ring. A ring whose flag turns false is removed from clip.Rings
            // only after every ring has been scanned, so indices stay aligned with keepRing during
            // the scan.
            bool[]          keepRing ;   // ring potentially to be deleted
            TopologyCache   ring ;
            DelphiObject    node ;
            int             arcIndex ;
            int             lastIndex ;
            // canMerge turns true once any ring still has two or more nodes when its tail is
            // trimmed. Until then, a ring collapsing on the final index makes the method return
            // false without removing any ring from clip.Rings.
            bool            canMerge = false ;
            // doClean records that at least one ring was marked for removal, so the deletion pass
            // runs only when needed.
            bool            doClean  = false ;

            PolygonTopology clip = topology.ClipGraph as PolygonTopology ;
            int ringCount = clip.TotalRings ;

            // Set all rings to true (included)
            keepRing = new bool[Math.Max(ringCount, 0)] ;
            for (int i = 0; i < ringCount; i++)
                keepRing[i] = true ;

            // Iterate on all rings
            for (int i = 0; i < ringCount; i++)
            {
                clip.CurrentIndex = i ;
                ring = clip.Rings[i] as TopologyCache ;

                // Head trim: repeatedly removes the first node and the arc it starts (its Target)
                // until an active node whose right side is not Inner is reached. An active node
                // that is removed is first detached from its partner through Child.
                while (true)
                {
                    // A ring down to one node cannot hold an arc, so its last node is freed and
                    // the ring is flagged for removal. If this happens on the final ring while no
                    // ring has yet reached the tail trim, the method reports false.
                    if (ring.Nodes.Count <= 1)
                    {
                        if (!canMerge && i == ringCount - 1)
                            return false ;
                        node = ring.Nodes[0] as DelphiObject ;
                        node.Free() ;
                        ring.Nodes.Delete(0) ;
                        keepRing[i] = false ;
                        doClean = true ;
                        break ;
                    }
                    node = ring.Nodes[0] as DelphiObject ;
                    // The head node is made its own Sibling, so the chain left after trimming has
                    // no predecessor in front of it.
                    node.Sibling = node ;
                    if (node.IsActive)
                    {
                        if (node.RightType != ArcLabel.Inner)
                            break ;
                        // Deactivates the partner and clears its Child, so it no longer refers to
                        // a node about to be freed.
                        node.Child.IsActive = false ;
                        node.Child.Child = null ;
                    }
                    // The arc is located by identity in topology.Arcs, released and removed from
                    // the list. The node is then freed and taken out of the ring, so Nodes[0]
                    // becomes the next candidate.
                    arcIndex = topology.Arcs.IndexOf(node.Target) ;
                    node.Target.ReleaseObject() ;
                    topology.Arcs.Delete(arcIndex) ;
                    node.Free() ;
                    ring.Nodes.Delete(0) ;
                }

                if (ring.Nodes.Count != 0)
                {
                    // Tail trim mirrors the head trim from the last node. It removes the arc
                    // ending there (its Owner) until an active node whose left side is Covered is
                    // reached.
                    while (true)
                    {
                        if (ring.Nodes.Count <= 1)
                        {
                            if (!canMerge && i == ringCount - 1)
                                return false ;
                            node = ring.Nodes[0] as DelphiObject ;
                            node.Free() ;
                            ring.Nodes.Delete(0) ;
                            keepRing[i] = false ;
                            doClean = true ;
                            break ;
                        }
                        canMerge = true ;
                        lastIndex = ring.Nodes.Count - 1 ;
                        node = ring.Nodes[lastIndex] as DelphiObject ;
                        // The tail node is made its own Last, marking the end of the trimmed
                        // chain.
                        node.Last = node ;
                        if (node.IsActive)
                        {
                            if (node.LeftType == ArcLabel.Covered)
                                break ;
                            node.Child.IsActive = false ;
                            node.Child.Child = null ;
                        }
                        arcIndex = topology.Arcs.IndexOf(node.Owner) ;
                        node.Owner.ReleaseObject() ;
                        topology.Arcs.Delete(arcIndex) ;
                        node.Free() ;
                        ring.Nodes.Delete(lastIndex) ;
                    }
                }
            }

            // Rings are deleted from the highest index down, so each deletion leaves the lower
            // indices, still used to read keepRing, unchanged, and RingCount is lowered with each
            // one. Example: flags [true, false, false] remove index 2, then index 1, leaving ring
            // 0.
            if (doClean)
                for (int i = ringCount - 1; i >= 0; i--)
                    if (!keepRing[i])
                    {
                        clip.Rings.Delete(i) ;
                        clip.RingCount-- ;
                    }

            // Reached unless the final ring collapsed while no ring had reached the tail trim.
            return true ;
        }

        /// <summary>
        ///   Reverse the second list and concatenate it to the first one.
        /// </summary>
        static private void LinkEndpoints ([In] TGIS_Topology topology, 
                                           [In] Object nodeA, 
                                           [In] Object nodeB) 
        {
            // Child links join connected endpoints into closed cycles, and this method puts nodeA
            // and nodeB on one cycle.
            DelphiObject objA = nodeA as DelphiObject ;
            DelphiObject objB = nodeB as DelphiObject ;

            // Two unlinked nodes become a two-member cycle A→B→A. Only this case raises
            // topology.LinkCount.
            if (objA.Child == null && objB.Child == null)
            {
                objA.IsActive = true ;
                objA.Child    = objB ;
                objB.IsActive = true ;
                objB.Child    = objA ;
                topology.LinkCount++ ;
            }
            else if (objA.Child == null || !Object.Equals(objA.Child, objB))
            {
                DelphiObject node ;
                DelphiObject first ;
                DelphiObject last ;

                // Example: A is unlinked and B is on B→C→B. A.Child becomes B, the walk from B
                // stops at C because C.Child is B, and C.Child becomes A, giving B→C→A→B.
                if (objA.Child == null)
                {
                    node = objA ;
                    node.IsActive = true ;
                    objA.Child    = objB ;
                    first         = objB ;
                    last          = objB ;
                }
                else if (objB.Child == null)
                {
                    // Mirror case: objB joins objA's cycle just before objA.
                    node = objB ;
                    node.IsActive = true ;
                    objB.Child    = objA ;
                    first         = objA ;
                    last          = objA ;
                }
                else
                {
                    // Both nodes are already linked. objA's old successor is kept, objA is
                    // redirected to objB, and objB's predecessor is pointed at that old successor,
                    // joining the two cycles into one.
                    node = objA.Child ;
                    objA.Child    = objB ;
                    first         = objB ;
                    last          = objB ;
                }

                // Finds the node whose Child is last. The walk ends only if last lies on a closed
                // Child cycle reachable from first.
                while (!Object.Equals(first.Child, last))
                    first = first.Child ;

                first.Child = node ;
            }
        }

        /// <summary>
        ///   Create arcs information for every node.
        /// </summary>
        static private void CreateArcs([In] TGIS_Topology topology)
        {
            TopologyNode arc ;
            DelphiObject cur1, cur2 ;

            // Each ring is walked from Nodes[0] along Last, producing at most Nodes.Count arcs. A
            // node whose Last is itself ends the walk early.
            PolygonTopology graph = topology.FirstGraph as PolygonTopology ;
            int ringCount = graph.TotalRings ;
            for (int ringIndex = 0; ringIndex < ringCount; ringIndex++)
            {
                graph.CurrentIndex = ringIndex ;
                cur1 = graph.Current.Nodes[0] as DelphiObject ;
                cur2 = cur1.Last ;
                int nodeCount = graph.Current.Nodes.Count ;
                for (int j = 0; j < nodeCount; j++)
                {
                    if (j > 0)
                    {
                        cur1 = cur2 ;
                        cur2 = cur1.Last ;
                        // A self-referencing Last marks a chain end, so no arc runs from a node to
                        // itself.
                        if (Object.Equals(cur2, cur1))
                            break ;
                    }
                    arc = new TopologyNode() ;
                    arc.Left    = cur1 ;
                    arc.Right   = cur2 ;
                    // Each node records the arc leaving it (Target) and the arc arriving at it
                    // (Owner); these are the fields MergeArcs reads to find the arc to delete.
                    cur1.Target = arc ;
                    cur2.Owner  = arc ;
                    // Labels are settled here. Covered stays Covered, PendingOuter resolves to
                    // Covered, and PendingInner or any other value becomes Inner. The settled
                    // label is written to both ends, so cur1's right side and cur2's left side
                    // agree.
                    if (cur1.RightType == ArcLabel.Covered)
                    {
                        arc.Vertex = ArcLabel.Covered ;
                    }
                    else if (cur1.RightType == ArcLabel.PendingOuter)
                    {
                        arc.Vertex     = ArcLabel.Covered ;
                        cur1.RightType = ArcLabel.Covered ;
                        cur2.LeftType  = ArcLabel.Covered ;
                    }
                    else if (cur1.RightType == ArcLabel.PendingInner)
                    {
                        arc.Vertex     = ArcLabel.Inner ;
                        cur1.RightType = ArcLabel.Inner ;
                        cur2.LeftType  = ArcLabel.Inner ;
                    }
                    else
                    {
                        arc.Vertex     = ArcLabel.Inner ;
                        cur1.RightType = ArcLabel.Inner ;
                        cur2.LeftType  = ArcLabel.Inner ;
                    }
                    topology.Arcs.Add(arc) ;
                }
            }
        }

        /// <summary>
        ///   Connect arc1 and arc2 with a radial road. 
        /// </summary>
        static private void SplitEdges([In] ref ay.BuildContext context, 
                                       [In] TGIS_Topology topology)
        {
            // link carries three nodes between steps: Third is the new copy of the current clip
            // node, Second is its partner in the first graph, and First is a clone spliced next to
            // that partner.
            ReferenceRecord link = default(ReferenceRecord) ;
            DelphiObject node, first, last, prev ;
            int linkIndex ;

            PolygonTopology clip  = topology.ClipGraph  as PolygonTopology ;
            PolygonTopology graph = topology.FirstGraph as PolygonTopology ;
            int ringCount = clip.TotalRings ;
            // For every clip ring, a second chain of node copies is built from the last node back
            // to the first, closed into the loop last → copy(n-1) → … → copy(0) → first. Example:
            // three nodes give four new arcs and three appended copies, so the ring's Nodes list
            // grows to six.
            for (int ringIndex = 0; ringIndex < ringCount; ringIndex++)
            {
                clip.CurrentIndex = ringIndex ;
                // nodeCount is read before the loop because the copies are appended to this same
                // Nodes list.
                int nodeCount = clip.Current.Nodes.Count ;
                first = clip.Current.Nodes[0] as DelphiObject ;
                // first's left side and last's right side are set to Inner, matching the Inner
                // arcs that close the new loop at both ends.
                first.LeftType = ArcLabel.Inner ;
                last = clip.Current.Nodes[nodeCount - 1] as DelphiObject ;
                last.RightType = ArcLabel.Inner ;
                // The opening arc leaves last. Each iteration closes the open arc at the new copy
                // and opens the next arc from that copy.
                context.Node = new TopologyNode() ;
                topology.Arcs.Add(context.Node) ;
                context.Node.Vertex = ArcLabel.Inner ;
                context.Node.Parent = null ;
                context.Node.Left   = last ;
                last.Target = context.Node ;
                prev = last ;
                for (int j = nodeCount - 1; j >= 0; j--)
                {
                    node = clip.Current.Nodes[j] as DelphiObject ;
                    link.Third = new DelphiObject() ;
                    link.Third.Owner    = context.Node ;
                    link.Third.LeftType = context.Node.Vertex ;
                    context.Node.Right = link.Third ;
                    prev.Last = link.Third ;
                    context.Node = new TopologyNode() ;
                    topology.Arcs.Add(context.Node) ;
                    // The final arc, which runs into first, is always Inner. Every other arc takes
                    // the left label of the node being copied.
                    if (j == 0)
                        context.Node.Vertex = ArcLabel.Inner ;
                    else
                        context.Node.Vertex = node.LeftType ;
                    context.Node.Parent = null ;
                    context.Node.Left   = link.Third ;
                    link.Third.Target    = context.Node ;
                    link.Third.RightType = context.Node.Vertex ;
                    clip.Current.Nodes.Add(link.Third) ;
                    link.Third.Bounds     = node.Bounds ;
                    link.Third.Sibling    = prev ;
                    link.Third.IsActive   = node.IsActive ;
                    link.Third.EndPoint   = node.EndPoint ;
                    link.Third.StartPoint = node.StartPoint ;
                    link.Third.StartPoint.X = link.Third.StartPoint.X +
                                              topology.Tolerance3 * 10000 ;
                    // For an active node, the first-graph rings are searched for its partner
                    // (node.Child). linkIndex is the partner's position in the first ring found to
                    // contain it.
                    if (node.IsActive)
                    {
                        linkIndex = 0 ;
                        link.Second = node.Child ;
                        int graphRings = graph.TotalRings ;
                        for (int k = 0; k < graphRings; k++)
                        {
                            graph.CurrentIndex = k ;
                            linkIndex = graph.Current.Nodes.IndexOf(link.Second) ;
                            if (linkIndex >= 0)
                                break ;
                        }
                        // Partner covered on the right only: CloneEndpoint makes a clone that
                        // shares the copy's points. The clone is linked into the partner's
                        // Sibling/Last chain just before the partner, the Covered label is set on
                        // the sides facing each other, and the clone is inserted at the partner's
                        // index so list order follows chain order.
                        if (node.RightType == ArcLabel.Covered &&
                            (node.LeftType == ArcLabel.Inner ||
                             node.LeftType == ArcLabel.PendingInner ||
                             node.LeftType == ArcLabel.PendingOuter))
                        {
                            CloneEndpoint(topology, ref link) ;
                            link.Second.Sibling.Last = link.First ;
                            link.First.Sibling  = link.Second.Sibling ;
                            link.First.Last     = link.Second ;
                            link.Second.Sibling = link.First ;
                            link.Second.LeftType = ArcLabel.Covered ;
                            link.First.RightType = ArcLabel.Covered ;
                            graph.Current.Nodes.Insert(linkIndex, link.First) ;
                        }
                        else if (node.LeftType == ArcLabel.Covered &&
                                 (node.RightType == ArcLabel.Inner ||
                                  node.RightType == ArcLabel.PendingInner ||
                                  node.RightType == ArcLabel.PendingOuter))
                        {
                            CloneEndpoint(topology, ref link) ;
                            link.First.Sibling = link.Second ;
                            link.First.Last    = link.Second.Last ;
                            link.Second.Last.Sibling = link.First ;
                            link.Second.Last = link.First ;
                            link.Second.RightType = ArcLabel.Covered ;
                            link.First.LeftType   = ArcLabel.Covered ;
                            if (linkIndex == graph.Current.Nodes.Count - 1)
                                graph.Current.Nodes.Add(link.First) ;
                            else
                                graph.Current.Nodes.Insert(linkIndex + 1, link.First) ;
                        }
                        else if (node.LeftType  == ArcLabel.Covered &&
                                 node.RightType == ArcLabel.Covered)
                        {
                            link.Third.IsActive = false ;
                            node.IsActive = false ;
                            node.Child.IsActive = false ;
                        }
                        else
                            link.Third.IsActive = false ;
                    }
                    // prev advances, so the next copy is linked after this one through Last and
                    // Sibling.
                    prev = link.Third ;
                }
                // Closes the loop: the last open arc ends at first, which becomes the successor of
                // the final copy.
                context.Node.Right = first ;
                prev.Last     = first ;
                first.Sibling = prev ;
                first.Owner   = context.Node ;
            }
        }

        /// <summary>
        ///   Insert node to radial road.
        /// </summary>
        static private void CloneEndpoint([In] TGIS_Topology topology, 
                                          [In] ref ReferenceRecord link)
        {
            // Requires link.Second and link.Third to be set. The clone takes Bounds from the
            // partner and its points from the copy, is marked active, and joins the copy's Child
            // cycle through LinkEndpoints.
            link.First = new DelphiObject() ;
            link.First.Bounds     = link.Second.Bounds ;
            link.First.EndPoint   = link.Third.EndPoint ;
            link.First.StartPoint = link.Third.StartPoint ;
            link.First.IsActive   = true ;
            LinkEndpoints(topology, link.Third, link.First) ;
        }

        /// <summary>
        ///   Free memory for disconnected rings
        /// </summary>
        static private void ReleasePendingLists([In] TGIS_Topology topology)
        {
            // Every chain is passed to FreeEdgeList, last first, before the Chains list itself is
            // freed.
            for (int i = topology.Chains.Count - 1; i >= 0; i--)
            {
                // Each chain passes through CurrentChain before FreeEdgeList, so with a non-empty
                // Chains list CurrentChain still refers to the chain at index 0 afterwards.
                topology.CurrentChain = topology.Chains[i] as TList ;
                topology.FreeEdgeList(topology.CurrentChain) ;
            }
            topology.Chains.Free() ;
        }

        /// <summary>
        ///   Free memory after arcs.
        /// </summary>
        static private void FreeArcList([In] ref ay.BuildContext context, 
                                        [In] TGIS_Topology topology)
        {
            // Arcs are freed from the end of the list. Each one goes to FreeObject through a local
            // object reference, and the result is written back into context.Node.
            for (int i = topology.Arcs.Count - 1; i >= 0; i--)
            {
                context.Node = topology.Arcs[i] as TopologyNode ;
                object arc = context.Node ;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref arc) ;
                context.Node = arc as TopologyNode ;
            }
            // The list itself is freed the same way, and topology.Arcs takes whatever FreeObject
            // left in the reference, cast back to TList.
            object arcs = topology.Arcs ;
            LorlaRel.NDK.Units.GisDefs.FreeObject(ref arcs) ;
            topology.Arcs = arcs as TList ;
        }

        /// <summary>
        ///   Add shape obstruction point.
        /// </summary>
        static private void AppendPoints ([In] ref PointBuffer buffer,
                                          int index ,
                                          int startIndex ,
                                          [DefaultParameterValue(false)] bool addExtra)
        {
            // Writes begin right after index: ExtraPoint first when addExtra is set, then
            // Points[startIndex .. PointCount-1]; PointCount becomes the position after the last
            // write. Example: index 2, startIndex 5, PointCount 8 and addExtra give Points[3] =
            // ExtraPoint, Points[4..6] = old Points[5..7], and PointCount 7.
            int target = index + 1 ;
            if (addExtra)
            {
                buffer.Points[target] = buffer.ExtraPoint ;
                target++ ;
            }

            // The forward copy reads each source before overwriting it only while target stays at
            // or below i, that is, when index + 1 (plus one more with the extra point) does not
            // exceed startIndex.
            for (int i = startIndex; i < buffer.PointCount; i++)
            {
                buffer.Points[target] = buffer.Points[i] ;
                target++ ;
            }
            buffer.PointCount = target ;
        }

        /// <summary>
        ///   Find the longest input line
        /// </summary>
        static private void FindLargestShape ([In] ref ShapeLists lists,
                                              [In] TGIS_Topology topology)
        {
            // Shape size is the larger of extent width and height. The first shape seeds the
            // maximum, so the list must hold at least one shape, and on a tie the earlier shape
            // stays in topology.CurrentShape.
            topology.CurrentShape = lists.Shapes[0] as TGIS_Shape ;
            double width  = topology.CurrentShape.Extent.XMax - 
                            topology.CurrentShape.Extent.XMin ; 
            double height = topology.CurrentShape.Extent.YMax - 
                            topology.CurrentShape.Extent.YMin ; 
            double maxSize = Math.Max(width, height) ;
            int count = lists.Shapes.Count ;
            for (int i = 1; i < count; i++)
            {
                TGIS_Shape shape = lists.Shapes[i] as TGIS_Shape ;
                width  = shape.Extent.XMax - shape.Extent.XMin ; 
                height = shape.Extent.YMax - shape.Extent.YMin ; 
                double size = Math.Max(width, height) ;
                if (size > maxSize)
                {
                    topology.CurrentShape = shape ;
                    maxSize = size ;
                }
            }
        }

        /// <summary>
        ///   Clear list
        /// </summary>
        static private void FreeListItems (TList list)
        {
            // Non-null items are freed from the end. The list is cleared afterwards because
            // freeing through a local copy does not change the stored entries.
            int count = list.Count ;
            for (int i = count - 1; i >= 0; i--)
            {
                object obj = list[i] ;
                if (obj != null)
                {
                    object item = obj ;
                    LorlaRel.NDK.Units.GisDefs.FreeObject(ref item) ;
                    obj = item ;
                }
            }
            list.Clear() ;
        }

        /// <summary>
        ///   Clean memory after input shape.
        /// </summary>
        static private void ClearAndNotify([In] TGIS_Topology topology, 
                                           [In] ref ShapeLists lists)
        {
            // Each of the three lists, when present, has its items freed from the end; then the
            // list itself is freed and FreeObject's result is stored back into the field.
            if (lists.FirstList != null)
            {
                for (int i = lists.FirstList.Count - 1; i >= 0; i--)
                {
                    object obj = lists.FirstList[i] ;
                    LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj) ;
                }
                object list = lists.FirstList ;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref list) ;
                lists.FirstList = list as TList ;
            }
            if (lists.SecondList != null)
            {
                for (int i = lists.SecondList.Count - 1; i >= 0; i--)
                {
                    object obj = lists.SecondList[i] ;
                    LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj) ;
                }
                object list = lists.SecondList ;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref list) ;
                lists.SecondList = list as TList ;
            }
            if (lists.ThirdList != null)
            {
                for (int i = lists.ThirdList.Count - 1; i >= 0; i--)
                {
                    object obj = lists.ThirdList[i] ;
                    LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj) ;
                }
                object list = lists.ThirdList ;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref list) ;
                lists.ThirdList = list as TList ;
            }
            // Resets the snapped flag and reports through FOnBusy with -1, -1 and the current
            // Aborted state.
            topology.IsSnapped = false ; 
            topology.FOnBusy.Invoke(topology, new 
                              TGIS_BusyEventArgs(-1, -1, topology.Aborted)) ;
        }

        /// <summary>
        ///   Returns vector angle in range 0 .. 2*PI
        /// </summary>
        static private double GetAngleBetween([In] TGIS_Point pointA,
                                              [In] TGIS_Point pointB)
        {
            double result ;

            // Equal X is handled separately: B above A gives PI/2, B below A gives -PI/2 (3*PI/2
            // after the wrap below), and identical points give 0.
            if (pointA.X == pointB.X)
            {
                if (pointA.Y < pointB.Y)
                    result =  Math.PI / 2 ;
                else if (pointA.Y > pointB.Y)
                    result = -Math.PI / 2 ;
                else
                    result = 0 ;
            }
            else
            {
                double dy = pointB.Y - pointA.Y ;
                double dx = pointB.X - pointA.X ;
                // Atan2 yields a value in (-PI, PI]; for example, A(0,0) and B(-1,-1) give
                // -3*PI/4.
                double angle = Math.Atan2(dy, dx) ;
                result = angle ;
            }

            // Adding 2*PI maps negative angles into [0, 2*PI), so -3*PI/4 becomes 5*PI/4.
            if (result < 0)
                result += Math.PI * 2 ;

            return result ;
        }

        // Calculate points of a rounded outline
        static private void BuildCirclePoints ([In] ref ShapeGeometry.PolygonState state)
        {
            // The outline starts at (0, -Scale), straight below the centre.
            TGIS_Point start ;
            start.X = 0 ;
            start.Y = -state.Scale ;
            state.Vertices[0] = start ;

            // Tolerance, MinX, MinY and MaxX serve as scratch values: the quarter-turn angle, the
            // current angle, its sine and its cosine.
            state.Tolerance = Math.PI / 2 ;

            // Rotating the start point by a = (PI/2)*i/VertexCount gives (Scale*sin a, -Scale*cos
            // a), a quarter arc that ends at (Scale, 0) when i = VertexCount. Example with
            // VertexCount 2 and Scale 1: (0,-1), (0.707,-0.707), (1,0).
            for (int i = 1; i <= state.VertexCount; i++)
            {
                state.MinX = state.Tolerance * i / state.VertexCount ;
                state.MinY = Elrevia.Delphi.Units.System.Sin(state.MinX) ;
                state.MaxX = Elrevia.Delphi.Units.System.Cos(state.MinX) ;
                state.Vertices[i].X = start.X * state.MaxX - start.Y * state.MinY ;
                state.Vertices[i].Y = start.X * state.MinY + start.Y * state.MaxX ;
            }

            // Mirrors the first quarter across the X axis in reverse order, continuing to (0,
            // Scale) at index 2*VertexCount. In the example this adds (0.707,0.707) and (0,1).
            for (int i = 1; i <= state.VertexCount; i++)
            {
                state.Vertices[state.VertexCount + i].X =   state.Vertices[state.VertexCount - i].X ;
                state.Vertices[state.VertexCount + i].Y = - state.Vertices[state.VertexCount - i].Y ;
            }

            // Mirrors the vertices below PartIndex across the Y axis to fill indices PartIndex+1
            // .. 2*PartIndex-1. With PartIndex 4 in the example this adds (-0.707,0.707), (-1,0)
            // and (-0.707,-0.707), for eight vertices in all.
            for (int i = 1; i <= state.PartIndex - 1; i++)
            {
                state.Vertices[state.PartIndex + i].X = - state.Vertices[state.PartIndex - i].X ;
                state.Vertices[state.PartIndex + i].Y =   state.Vertices[state.PartIndex - i].Y ;
            }
        }

        /// <summary>
        /// Adds the 2*PartIndex vertices built by BuildCirclePoints to the polygon in reverse index
        /// order, each shifted by StartPoint, then marks the polygon fixed. The vertex array must
        /// hold that many entries.
        /// </summary>
        static private void AddPolygonPoints([In] ref ShapeGeometry.PolygonState state, TGIS_ShapePolygon polygon)
        {
            for (int i = 2 * state.PartIndex - 1; i >= 0; i--)
            {
                TGIS_Point point ;
                point.X = state.Vertices[i].X + state.StartPoint.X ;
                point.Y = state.Vertices[i].Y + state.StartPoint.Y ;
                polygon.AddPoint(point) ;
            }
            polygon.IsFixed = true ;
        }
    }
}
