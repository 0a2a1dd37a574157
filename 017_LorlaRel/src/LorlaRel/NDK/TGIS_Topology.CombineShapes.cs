/*
 * Combines two shapes under an intersection, difference, union or symmetrical difference rule, for
 * the pairs polygon graph with polygon graph, arc with polygon, arc with arc, points with polygon
 * and point with arc. Each path loads its inputs into the shared FirstGraph and ClipGraph fields,
 * runs ComputeIntersections on them, then either overlays and classifies the arcs or builds edge
 * records, and walks the result to collect output rings, parts or points. The shared fields
 * CombineType, Arcs, Chains, CurrentShape, SecondShape and Tolerance3 carry state between these
 * calls, so the helpers depend on the order used here. Working graphs, lists and link nodes are
 * released before returning, and an empty result is released so the caller receives null.
 */
#pragma warning disable 1587
/// <summary>
/// Unit containing topology class. 
/// </summary>
#pragma warning restore 1587

using System;

namespace LorlaRel.NDK
{
    using LorlaRel.NDK.Units;

    /// <summary>
    /// <para>Topology class. Allows for different types of topology operations on shapes.</para>
    /// </summary>
    public partial class TGIS_Topology : System.IDisposable
    {
        /// <summary>
        /// Overlays two topology graphs and returns a new PolygonTopology holding the selected
        /// rings, or null if none survive or an abort occurs. The incoming graphs are installed in
        /// FirstGraph and ClipGraph for the helper calls, and the previous values are put back
        /// before each of the four returns, so the caller's installed graphs are unchanged
        /// afterwards.
        /// </summary>
        internal object CombineGraphs([System.Runtime.InteropServices.In]object first, [System.Runtime.InteropServices.In]object second, [System.Runtime.InteropServices.In]TGIS_TopologyCombineType combineType)
        {
            Links.TopologyNode node = null;
            object result = null;
            App.Geometry.TopologyCache ring;
            int side = 0;
            // Saved so that the graphs installed before this call can be restored on the abort
            // paths and at the normal exit.
            object savedFirst = FirstGraph;
            object savedClip = ClipGraph;

            FirstGraph = first;
            ClipGraph = second;
            // If this step sets Aborted, nothing has been allocated here yet, so only the saved
            // graphs are restored and FreeLinkItems is not called.
            ComputeIntersections();
            if (Aborted)
            {
                FirstGraph = savedFirst;
                ClipGraph = savedClip;
                return result;
            }
            // The overlay runs in both directions so that each graph's arcs are handled against
            // the other. An abort after either pass frees the link items built so far before
            // restoring the graphs.
            OverlayArcs(FirstGraph, ClipGraph);
            if (Aborted)
            {
                FreeLinkItems(this);
                FirstGraph = savedFirst;
                ClipGraph = savedClip;
                return result;
            }
            OverlayArcs(ClipGraph, FirstGraph);
            if (Aborted)
            {
                FreeLinkItems(this);
                FirstGraph = savedFirst;
                ClipGraph = savedClip;
                return result;
            }

            // The result is created only after both overlays succeed, so every abort path returns
            // null.
            result = new Gis.Topology.PolygonTopology();
            CombineType = combineType;
            // BuildNodeEdges fills Chains from both graphs, and each entry of Chains is itself a
            // TList of edges.
            Chains = new Elrevia.Vcl.TList();
            BuildNodeEdges(FirstGraph);
            BuildNodeEdges(ClipGraph);

            // Angles are computed for all chains in a first pass. A second pass then sorts each
            // chain with CompareFirstKey.
            int chainCount = Chains.Count;
            for (int i = 0; i < chainCount; i++)
            {
                ComputeEdgeAngles(Chains[i] as Elrevia.Vcl.TList);
            }
            chainCount = Chains.Count;
            for (int i = 0; i < chainCount; i++)
            {
                (Chains[i] as Elrevia.Vcl.TList).Sort(new Elrevia.Vcl.TListSortCompare(LorlaRel.NDK.Units.GisTopology.CompareFirstKey));
            }

            // Overlap holds the merged graph while rings are collected. It is cleared and freed
            // after the ring loop.
            Overlap = (FirstGraph as Gis.Topology.PolygonTopology).Merge(ClipGraph as Gis.Topology.PolygonTopology);
            ring = new App.Geometry.TopologyCache();
            Gis.Topology.PolygonTopology combined = result as Gis.Topology.PolygonTopology;

            // Each unvisited arc node may start a ring. IsEdgeSelected decides whether it is used
            // and sets side, where 0 walks from node.Left and any other value walks from
            // node.Right, and AddRingPoints appends into the current ring cache.
            int arcCount = Arcs.Count;
            for (int i = 0; i < arcCount; i++)
            {
                node = Arcs[i] as Links.TopologyNode;
                if (node.Visited) continue;

                if (IsEdgeSelected(node, ref side))
                {
                    if (side == 0) AddRingPoints(node.Left, side, ring); else AddRingPoints(node.Right, side, ring);
                }
                // A ring is kept only if it has at least 3 nodes and an absolute area above
                // Tolerance3. A 2-node ring, or a 4-node ring of area 0, is reset, and the same
                // cache is reused for the next start.
                if (ring.Nodes.Count >= 3)
                {
                    if (System.Math.Abs(ring.Area) > Tolerance3)
                    {
                        // The first accepted ring sets the bounds. Each later ring only widens
                        // them: with bounds XMin 5 and a ring XMin 2, XMin becomes 2, while a ring
                        // XMin of 7 leaves it at 5.
                        if (combined.TotalRings == 0)
                        {
                            combined.Bounds = ring.BoundsExtent;
                        }
                        else
                        {
                            if (combined.Bounds.XMin > ring.BoundsExtent.XMin)
                            {
                                combined.Bounds.XMin = ring.BoundsExtent.XMin;
                            }
                            if (combined.Bounds.XMax < ring.BoundsExtent.XMax)
                            {
                                combined.Bounds.XMax = ring.BoundsExtent.XMax;
                            }
                            if (combined.Bounds.YMin > ring.BoundsExtent.YMin)
                            {
                                combined.Bounds.YMin = ring.BoundsExtent.YMin;
                            }
                            if (combined.Bounds.YMax < ring.BoundsExtent.YMax)
                            {
                                combined.Bounds.YMax = ring.BoundsExtent.YMax;
                            }
                        }
                        // After AddRing a fresh cache is allocated, so the ring now held by
                        // combined is not reset or reused by later iterations.
                        ring.SetRingSource(combined);
                        combined.AddRing(ring);
                        ring = new App.Geometry.TopologyCache();
                    }
                    else ring.Reset();
                }
                else ring.Reset();
            }

            // Every chain list is released through CurrentChain and FreeEdgeList, starting from
            // the last entry, and then the Chains list itself is freed.
            for (int i = Chains.Count - 1; i >= 0; i--)
            {
                CurrentChain = Chains[i] as Elrevia.Vcl.TList;
                FreeEdgeList(CurrentChain);
            }
            Chains.Free();
            (Overlap as Gis.Topology.PolygonTopology).Clear();
            Elrevia.Delphi.TObjectHelper.Free(Overlap);
            // The leftover cache is freed here only when it holds no nodes.
            if (ring.Nodes.Count == 0)
            {
                object ringObject = ring;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref ringObject);
                ring = ringObject as App.Geometry.TopologyCache;
            }
            FreeLinkItems(this);
            // With no rings the result is freed and null is returned. Otherwise it is marked
            // closed, takes FirstGraph's tolerance and snap tolerance, and has its rings sorted
            // with CompareByMagnitude.
            if (combined.RingCount == 0)
            {
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref result);
            }
            else
            {
                combined.IsClosed = true;
                combined.Tolerance = (FirstGraph as Gis.Topology.PolygonTopology).Tolerance;
                combined.SnapTolerance = (FirstGraph as Gis.Topology.PolygonTopology).SnapTolerance;
                combined.Rings.Sort(new Elrevia.Vcl.TListSortCompare(LorlaRel.NDK.Units.GisTopology.CompareByMagnitude));
            }

            FirstGraph = savedFirst;
            ClipGraph = savedClip;
            return result;
        }

        /// <summary>
        /// Clips an arc against a polygon and returns the kept arc pieces as a new arc, or null.
        /// Only the intersection and difference types can keep nodes. Any other type keeps none, so
        /// the empty shape is freed and null is returned.
        /// </summary>
        internal TGIS_Shape CombineArcWithPolygon([System.Runtime.InteropServices.In]TGIS_ShapeArc arc, [System.Runtime.InteropServices.In]TGIS_ShapePolygon polygon, [System.Runtime.InteropServices.In]TGIS_TopologyCombineType combineType)
        {
            ShapeBoxes.ShapeBox box = default(ShapeBoxes.ShapeBox);
            // If the polygon's first part has fewer than 3 points, difference returns a copy of
            // the arc's parts and every other type returns null, without building any graph.
            if (polygon.GetPartSize(0) < 3)
            {
                if (combineType == TGIS_TopologyCombineType.gisTopologyCombineTypeDifference)
                {
                    box.Shape = new TGIS_ShapeArc(null, null, false, 0, null);
                    CopyShapeParts(ref box, arc);
                }
                else box.Shape = null;
                return box.Shape;
            }
            // UpdateToleranceFromExtent is called only after both shapes are installed as
            // CurrentShape and SecondShape.
            CurrentShape = arc;
            SecondShape = polygon;
            UpdateToleranceFromExtent();
            // The arc is built in open mode and the polygon in closed mode. An arc graph with no
            // points is freed and null is returned.
            FirstGraph = new Gis.Topology.PolygonTopology(CurrentShape, this, false, false, Gis.Topology.PolygonTopology.OpenCreateMode.Default);
            if ((FirstGraph as Gis.Topology.PolygonTopology).PointTotal == 0)
            {
                object firstObject = FirstGraph;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref firstObject);
                FirstGraph = firstObject;
                return null;
            }
            // If the polygon graph has no points, both graphs are freed. Difference then returns a
            // full copy of the arc, and every other type returns null.
            ClipGraph = new Gis.Topology.PolygonTopology(polygon, this, false, false, Gis.Topology.PolygonTopology.ClosedCreateMode.Default);
            if ((ClipGraph as Gis.Topology.PolygonTopology).PointTotal == 0)
            {
                object firstObject = FirstGraph;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref firstObject);
                FirstGraph = firstObject;
                object clipObject = ClipGraph;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref clipObject);
                ClipGraph = clipObject;
                if (combineType == TGIS_TopologyCombineType.gisTopologyCombineTypeDifference)
                {
                    return arc.CreateCopy() as TGIS_ShapeArc;
                }
                return null;
            }
            // The output arc uses the input arc's layer and keeps its extent locked while points
            // are added. It is unlocked only if it ends up non-empty.
            box.Shape = new TGIS_ShapeArc(null, null, false, 0, arc.Layer);
            box.Shape.Lock(TGIS_Lock.gisLockExtent);
            CombineType = combineType;
            ComputeIntersections();
            OverlayArcs(FirstGraph, ClipGraph);

            // inPart records whether an output part is open. Opening a part adds
            // node.Left.EndPoint, and every kept node adds node.Right.EndPoint. A part ends at a
            // dropped node or when node.Right.Last equals node.Right. For kept, kept, dropped,
            // kept this gives a 3-point part and then a 2-point part.
            bool inPart = false;
            int arcCount = Arcs.Count;
            for (int i = 0; i < arcCount; i++)
            {
                Links.TopologyNode node = Arcs[i] as Links.TopologyNode;
                bool keep;
                switch (combineType)
                {
                    // Intersection keeps nodes whose Vertex label is anything but Inner, and
                    // difference keeps only Inner nodes.
                    case TGIS_TopologyCombineType.gisTopologyCombineTypeIntersection:
                        keep = node.Vertex != EdgeKindModel.ArcLabel.Inner;
                        break;
                    case TGIS_TopologyCombineType.gisTopologyCombineTypeDifference:
                        keep = node.Vertex == EdgeKindModel.ArcLabel.Inner;
                        break;
                    default:
                        keep = false;
                        break;
                }
                if (keep)
                {
                    if (!inPart)
                    {
                        box.Shape.AddPart();
                        box.Shape.AddPoint(node.Left.EndPoint);
                        inPart = true;
                    }
                    box.Shape.AddPoint(node.Right.EndPoint);
                    if (Object.Equals(node.Right.Last, node.Right))
                    {
                        inPart = false;
                    }
                }
                else inPart = false;
            }

            // Cleanup frees both graphs, each node in Arcs from the end backwards, and then the
            // Arcs list itself.
            object firstGraph = FirstGraph;
            LorlaRel.NDK.Units.GisDefs.FreeObject(ref firstGraph);
            FirstGraph = firstGraph;
            object clipGraph = ClipGraph;
            LorlaRel.NDK.Units.GisDefs.FreeObject(ref clipGraph);
            ClipGraph = clipGraph;
            for (int i = Arcs.Count - 1; i >= 0; i--)
            {
                object item = Arcs[i] as Links.TopologyNode;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref item);
            }
            object arcList = Arcs;
            LorlaRel.NDK.Units.GisDefs.FreeObject(ref arcList);
            Arcs = arcList as Elrevia.Vcl.TList;
            if (box.Shape.IsEmpty)
            {
                object shape = box.Shape;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref shape);
                box.Shape = shape as TGIS_Shape;
            }
            else box.Shape.Unlock();
            return box.Shape;
        }

        /// <summary>
        /// Combines two arcs. Degenerate inputs are answered directly, and the general case is
        /// handed to BuildCombinedRing, whose rings are written out as a new arc on the first arc's
        /// layer.
        /// </summary>
        internal TGIS_Shape CombineArcs([System.Runtime.InteropServices.In]TGIS_ShapeArc first, [System.Runtime.InteropServices.In]TGIS_ShapeArc second, [System.Runtime.InteropServices.In]TGIS_TopologyCombineType combineType)
        {
            ArcResultModel.ArcResult result = default(ArcResultModel.ArcResult);
            result.Shape = null;
            // If the second arc's first part has fewer than 2 points, intersection returns null
            // and every other type returns a copy of the first arc's parts.
            if (second.GetPartSize(0) < 2)
            {
                if (combineType != TGIS_TopologyCombineType.gisTopologyCombineTypeIntersection)
                {
                    result.Shape = new TGIS_ShapeArc(null, null, false, 0, null);
                    CopyShapePartsSecondary(ref result, first);
                }
                return result.Shape;
            }
            CurrentShape = first;
            SecondShape = second;
            UpdateToleranceFromExtent();
            Gis.Topology.PolygonTopology firstTopology = new Gis.Topology.PolygonTopology(first, this, false, false, Gis.Topology.PolygonTopology.OpenCreateMode.Default);
            // If the first arc yields no points, symmetrical difference and union return a copy of
            // the second arc, and intersection and difference return null.
            if (firstTopology.PointTotal == 0)
            {
                object firstObject = firstTopology;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref firstObject);
                firstTopology = firstObject as Gis.Topology.PolygonTopology;
                if (combineType == TGIS_TopologyCombineType.gisTopologyCombineTypeSymmetricalDifference || combineType == TGIS_TopologyCombineType.gisTopologyCombineTypeUnion)
                {
                    result.Shape = new TGIS_ShapeArc(null, null, false, 0, null);
                    CopyShapePartsSecondary(ref result, second);
                }
                return result.Shape;
            }
            Gis.Topology.PolygonTopology secondTopology = new Gis.Topology.PolygonTopology(second, this, false, false, Gis.Topology.PolygonTopology.OpenCreateMode.Default);
            // If the second arc yields no points, both topologies are freed. Intersection then
            // returns null, and every other type returns a copy of the first arc.
            if (secondTopology.PointTotal == 0)
            {
                object firstObject = firstTopology;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref firstObject);
                firstTopology = firstObject as Gis.Topology.PolygonTopology;
                object secondObject = secondTopology;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref secondObject);
                secondTopology = secondObject as Gis.Topology.PolygonTopology;
                if (combineType != TGIS_TopologyCombineType.gisTopologyCombineTypeIntersection)
                {
                    result.Shape = new TGIS_ShapeArc(null, null, false, 0, null);
                    CopyShapePartsSecondary(ref result, first);
                }
                return result.Shape;
            }
            // BuildCombinedRing installs both topologies as FirstGraph and ClipGraph and returns
            // null when no ring results, in which case this method also returns null.
            Gis.Topology.PolygonTopology combined = BuildCombinedRing(firstTopology, secondTopology, combineType) as Gis.Topology.PolygonTopology;
            if (combined != null)
            {
                // The extent stays locked while WriteToShape fills the new arc. combined is
                // released once it has been written.
                result.Shape = new TGIS_ShapeArc(null, null, false, 0, first.Layer);
                result.Shape.Lock(TGIS_Lock.gisLockExtent);
                combined.WriteToShape(ref result.Shape);
                combined.Release();
                result.Shape.Unlock();
            }
            else
            {
                result.Shape = null;
            }
            {
                // Releases whatever FirstGraph and ClipGraph hold at this point, after the
                // combined topology has been written or found empty.
                object firstGraph = FirstGraph;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref firstGraph);
                FirstGraph = firstGraph;
                object clipGraph = ClipGraph;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref clipGraph);
                ClipGraph = clipGraph;
            }
            return result.Shape;
        }

        /// <summary>
        /// Installs both graphs, computes intersections and gathers edge nodes from both graphs
        /// into holder.Cache. It then marks the edges the combine type excludes as visited and
        /// traces rings from the unvisited ones. It returns a PolygonTopology with at least one
        /// ring or null, and frees both graphs before returning.
        /// </summary>
        internal object BuildCombinedRing([System.Runtime.InteropServices.In]object first, [System.Runtime.InteropServices.In]object second, [System.Runtime.InteropServices.In]TGIS_TopologyCombineType combineType)
        {
            Lists.ListHolder holder = default(Lists.ListHolder);
            Objects.DelphiObject link = null;
            Links.TopologyNode node = null;
            App.Geometry.TopologyCache ring = null;
            object result = null;
            FirstGraph = first;
            ClipGraph = second;
            CombineType = combineType;
            ComputeIntersections();
            holder.Cache = new Elrevia.Vcl.TList();
            // Capacity is preset to the combined point count of both graphs, the expected upper
            // size of the edge cache.
            holder.Cache.Capacity = (FirstGraph as Gis.Topology.PolygonTopology).CountPoints() + (ClipGraph as Gis.Topology.PolygonTopology).CountPoints();
            // Both graphs are classified before edge records are built for either one.
            ClassifyRingEdgesFromSecond(ref holder, FirstGraph as Gis.Topology.PolygonTopology);
            ClassifyRingEdgesFromSecond(ref holder, ClipGraph as Gis.Topology.PolygonTopology);
            BuildEdgeRecords(ref holder, FirstGraph as Gis.Topology.PolygonTopology);
            BuildEdgeRecords(ref holder, ClipGraph as Gis.Topology.PolygonTopology);

            int edgeCount = holder.Cache.Count;
            // Intersection marks ClipGraph edges and edges with no Parent. Difference marks
            // ClipGraph edges and edges with a Parent. Symmetrical difference marks only edges
            // with a Parent. Union and any other type mark nothing, so every edge is traced.
            switch (combineType)
            {
                case TGIS_TopologyCombineType.gisTopologyCombineTypeIntersection:
                    for (int i = 0; i < edgeCount; i++)
                    {
                        node = holder.Cache[i] as Links.TopologyNode;
                        if (Object.Equals(node.Left.Bounds, ClipGraph))
                        {
                            node.Visited = true;
                        }
                        else if (node.Parent == null)
                        {
                            node.Visited = true;
                        }
                    }
                    break;
                case TGIS_TopologyCombineType.gisTopologyCombineTypeDifference:
                    for (int i = 0; i < edgeCount; i++)
                    {
                        node = holder.Cache[i] as Links.TopologyNode;
                        if (Object.Equals(node.Left.Bounds, ClipGraph))
                        {
                            node.Visited = true;
                        }
                        else if (node.Parent != null)
                        {
                            node.Visited = true;
                        }
                    }
                    break;
                case TGIS_TopologyCombineType.gisTopologyCombineTypeSymmetricalDifference:
                    for (int i = 0; i < edgeCount; i++)
                    {
                        node = holder.Cache[i] as Links.TopologyNode;
                        if (node.Parent != null)
                        {
                            node.Visited = true;
                        }
                    }
                    break;
            }

            // ring starts as null and is created only when needed, so one cache is reused after a
            // start that yields one node or none.
            Gis.Topology.PolygonTopology combined = new Gis.Topology.PolygonTopology();
            ring = null;
            edgeCount = holder.Cache.Count;
            for (int i = 0; i < edgeCount; i++)
            {
                node = holder.Cache[i] as Links.TopologyNode;
                if (node.Visited) continue;

                // For each unvisited edge, the walk starts at its Left node inside the owning
                // graph. It steps backward through FindPrevBoundaryNode when the link has a target
                // but no owner, and forward through FindNextBoundaryNode when it has an owner but
                // no target. It stops at a visited node, at a return to start or to the link's
                // child, or at any other link shape, and kind holds the last direction taken.
                ModeModel.EdgeLinkKind kind = ModeModel.EdgeLinkKind.Forward;
                holder.Owner = node.Left;
                Gis.Topology.PolygonTopology graph = holder.Owner.Bounds;
                if (ring == null) ring = new App.Geometry.TopologyCache();
                Objects.DelphiObject start = holder.Owner;
                while (holder.Owner.IsActive)
                {
                    link = holder.Owner.Child;
                    if ((link.Target != null) && (link.Owner == null) && (link.Target.Parent == null) && !link.Target.Visited)
                    {
                        holder.Owner = FindPrevBoundaryNode(link, graph);
                        if (Object.Equals(holder.Owner, link.Child)) break;
                        kind = ModeModel.EdgeLinkKind.Backward;
                    }
                    else if ((link.Owner != null) && (link.Target == null) && (link.Owner.Parent == null))
                    {
                        if (link.Owner.Visited) break;
                        holder.Owner = FindNextBoundaryNode(link, graph);
                        if (Object.Equals(holder.Owner, link.Child) || Object.Equals(holder.Owner, start)) break;
                        kind = ModeModel.EdgeLinkKind.Forward;
                    }
                    else break;
                }
                // TraceChain walks from the node the loop stopped on in direction kind. The ring
                // is added only if it holds more than one node, and combined then owns it.
                TraceChain(this, holder.Owner, kind, ring);
                if (ring.Nodes.Count > 1)
                {
                    combined.AddRing(ring);
                    ring = null;
                }
            }
            // A cache left unused after the last start is destroyed. Every cached edge node is
            // then released from the end backwards before the list is freed.
            if (ring != null) ring.DestroyInstance();
            for (int i = holder.Cache.Count - 1; i >= 0; i--)
            {
                (holder.Cache[i] as Links.TopologyNode).ReleaseObject();
            }
            holder.Cache.Free();
            // An empty combined topology is released, so result stays null.
            if (combined.RingCount > 0) result = combined; else combined.Release();
            {
                object firstGraph = FirstGraph;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref firstGraph);
                FirstGraph = firstGraph;
                object clipGraph = ClipGraph;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref clipGraph);
                ClipGraph = clipGraph;
            }
            return result;
        }

        /// <summary>
        /// Filters points by a polygon. Only intersection and difference produce output, and every
        /// other type returns null without building anything. Output is a multipoint for multipoint
        /// input and a point shape otherwise, on the input's layer.
        /// </summary>
        internal TGIS_Shape CombinePointsWithPolygon([System.Runtime.InteropServices.In]TGIS_Shape points, [System.Runtime.InteropServices.In]TGIS_ShapePolygon polygon, [System.Runtime.InteropServices.In]TGIS_TopologyCombineType combineType)
        {
            PointResultModel.ShapeState state = default(PointResultModel.ShapeState);
            state.Shape = null;
            if ((combineType == TGIS_TopologyCombineType.gisTopologyCombineTypeIntersection) || (combineType == TGIS_TopologyCombineType.gisTopologyCombineTypeDifference))
            {
                if (points.ShapeType == TGIS_ShapeType.gisShapeTypeMultiPoint)
                {
                    state.Shape = new TGIS_ShapeMultiPoint(null, null, false, 0, points.Layer);
                }
                else
                {
                    state.Shape = new TGIS_ShapePoint(null, null, false, 0, points.Layer);
                }
                state.Shape.Lock(TGIS_Lock.gisLockExtent);
                FirstGraph = new Gis.Topology.PolygonTopology(polygon, this, false, false, Gis.Topology.PolygonTopology.ClosedCreateMode.Default);
                // One reusable probe object carries each tested point, with start and end both set
                // to that point.
                state.Kind = new Objects.DelphiObject();
                int partCount = points.GetNumParts();
                for (int part = 0; part < partCount; part++)
                {
                    int pointCount = points.GetPartSize(part);
                    state.IsSet = true;
                    for (int index = 0; index < pointCount; index++)
                    {
                        state.Kind.EndPoint = points.GetPoint(part, index);
                        state.Kind.StartPoint = state.Kind.EndPoint;
                        // A point counts as inside the polygon if ContainsPoint is true or,
                        // failing that, if SnapToEdge places it within Tolerance3 of the boundary.
                        // Intersection keeps inside points, and difference keeps the rest, so a
                        // boundary point is dropped by difference.
                        bool inside = (FirstGraph as Gis.Topology.PolygonTopology).ContainsPoint(state.Kind.EndPoint, -1);
                        if (inside)
                        {
                            if (combineType == TGIS_TopologyCombineType.gisTopologyCombineTypeIntersection)
                            {
                                AddPointToPart(ref state);
                            }
                        }
                        else if (combineType == TGIS_TopologyCombineType.gisTopologyCombineTypeIntersection)
                        {
                            if ((FirstGraph as Gis.Topology.PolygonTopology).SnapToEdge(state.Kind, Tolerance3))
                            {
                                AddPointToPart(ref state);
                            }
                        }
                        else
                        {
                            if (!(FirstGraph as Gis.Topology.PolygonTopology).SnapToEdge(state.Kind, Tolerance3))
                            {
                                AddPointToPart(ref state);
                            }
                        }
                    }
                }
                // Frees the probe and the polygon graph. An empty output is freed so null is
                // returned, and a non-empty one is unlocked.
                object kind = state.Kind;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref kind);
                state.Kind = kind as Objects.DelphiObject;
                object firstGraph = FirstGraph;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref firstGraph);
                FirstGraph = firstGraph;
                if (state.Shape.IsEmpty)
                {
                    object shape = state.Shape;
                    LorlaRel.NDK.Units.GisDefs.FreeObject(ref shape);
                    state.Shape = shape as TGIS_Shape;
                }
                else state.Shape.Unlock();
            }
            return state.Shape;
        }

        /// <summary>
        /// Filters points by an arc using only SnapToEdge with Tolerance3 against the arc built in
        /// open mode. Intersection keeps points within tolerance of the arc, difference keeps the
        /// others, and every other type returns null.
        /// </summary>
        internal TGIS_Shape CombinePointWithArc([System.Runtime.InteropServices.In]TGIS_ShapePoint points, [System.Runtime.InteropServices.In]TGIS_ShapeArc arc, [System.Runtime.InteropServices.In]TGIS_TopologyCombineType combineType)
        {
            PointArcResultModel.ShapeRecord record = default(PointArcResultModel.ShapeRecord);
            record.Shape = null;
            if ((combineType == TGIS_TopologyCombineType.gisTopologyCombineTypeIntersection) || (combineType == TGIS_TopologyCombineType.gisTopologyCombineTypeDifference))
            {
                if (points.ShapeType == TGIS_ShapeType.gisShapeTypeMultiPoint)
                {
                    record.Shape = new TGIS_ShapeMultiPoint(null, null, false, 0, points.Layer);
                }
                else
                {
                    record.Shape = new TGIS_ShapePoint(null, null, false, 0, points.Layer);
                }
                record.Shape.Lock(TGIS_Lock.gisLockExtent);
                FirstGraph = new Gis.Topology.PolygonTopology(arc, this, false, false, Gis.Topology.PolygonTopology.OpenCreateMode.Default);
                record.Style = new Objects.DelphiObject();
                int partCount = points.GetNumParts();
                for (int part = 0; part < partCount; part++)
                {
                    int pointCount = points.GetPartSize(part);
                    // Set at the start of each source part, before that part's points are tested.
                    record.IsVisible = true;
                    for (int index = 0; index < pointCount; index++)
                    {
                        record.Style.EndPoint = points.GetPoint(part, index);
                        record.Style.StartPoint = record.Style.EndPoint;
                        if (combineType == TGIS_TopologyCombineType.gisTopologyCombineTypeIntersection)
                        {
                            if ((FirstGraph as Gis.Topology.PolygonTopology).SnapToEdge(record.Style, Tolerance3))
                            {
                                AddPointToArcPart(ref record);
                            }
                        }
                        else
                        {
                            if (!(FirstGraph as Gis.Topology.PolygonTopology).SnapToEdge(record.Style, Tolerance3))
                            {
                                AddPointToArcPart(ref record);
                            }
                        }
                    }
                }
                // Frees the probe and the arc graph. An empty output is freed so the method
                // returns null, and a non-empty one is unlocked.
                object style = record.Style;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref style);
                record.Style = style as Objects.DelphiObject;
                object firstGraph = FirstGraph;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref firstGraph);
                FirstGraph = firstGraph;
                if (record.Shape.IsEmpty)
                {
                    object shape = record.Shape;
                    LorlaRel.NDK.Units.GisDefs.FreeObject(ref shape);
                    record.Shape = shape as TGIS_Shape;
                }
                else record.Shape.Unlock();
            }
            return record.Shape;
        }
    }
}
//==================================== END OF FILE ====================================
