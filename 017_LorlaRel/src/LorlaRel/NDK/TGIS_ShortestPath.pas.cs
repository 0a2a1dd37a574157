/*
 * Builds a road graph from the arc shapes of a vector layer and finds least-cost routes on it.
 * AddLink turns each arc into an edge whose two end nodes are found or created, either by an id
 * read from the shape or by exact position through an R-tree; each edge stores a forward cost, a
 * reverse cost and a link type 0..9. LoadTheData clears the graph and adds every arc. StartPos and
 * StopPos snap a point to the nearest node and then run two steps: ComputeShortestPaths, a
 * Dijkstra search that records each node's cost and arrival link, and BuildPathLinks, which walks
 * those arrival links back from the end node into the ordered links list. Search state lives on
 * the shared node and edge objects, so a path exists only after both endpoints are set on the
 * current graph.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using Elrevia.Vcl;
using ObjectModel;
using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
    /// <summary>
    ///   Shortest path algorithm implementation
    /// </summary>
    [TUnitName("LorlaRel.NDK.GisShortestPath")]
    public class TGIS_ShortestPath
        : IDisposable
    {
        #region private fields
        /// <summary>
        /// Field name whose value becomes the Name of each path link; it is read when the path is
        /// built, not when links are added.
        /// </summary>
        internal String roadNameAttribute;
        /// <summary>
        /// When non-empty, the named field supplies an arc's cost in AddLink and its Length in
        /// BuildPathLinks; when empty, the shape's geometric length is used for both.
        /// </summary>
        internal String roadLengthAttribute;
        /// <summary>
        /// Multipliers indexed by a link's type (0..9), applied to every traversal cost during the
        /// search; a negative product makes the link impassable.
        /// </summary>
        internal double[] costModifiers = new double[10];
        internal TGIS_LayerVector layer;                                        // layer with road links
        /// <summary>
        /// Finished path, ordered from start to end, because BuildPathLinks inserts each part at
        /// index 0 while walking backwards.
        /// </summary>
        internal TList links;                                                   // list of TGIS_ShortestPathLink objects
        internal TGIS_Extent extent;                                            // generated path extent
        /// <summary>
        /// Half the number of compass sectors; InternalClcCmp divides the circle into 2*N sectors,
        /// and 0 disables the relative turn calculation.
        /// </summary>
        internal int compassBlocks;                                             // number of compass blocks
        /// <summary>
        /// Sum of link costs along the last built path; it is reset at the start of each
        /// BuildPathLinks call.
        /// </summary>
        internal double totalCost;                                              // total cost of generated path
        /// <summary>
        /// Holds its own link objects, which InternalClearPath and Dispose free alongside the main
        /// path list.
        /// </summary>
        internal TList pendingLinks;                                            // list of TGIS_ShortestPathLink objects
        /// <summary>
        ///   OnPath event.
        /// </summary>
        protected internal TGIS_LinkEvent FOnPath;
        /// <summary>
        ///   OnLinkCost event.
        /// </summary>
        protected internal TGIS_LinkCostEvent FOnLinkCost;
        /// <summary>
        ///   OnLinkType event.
        /// </summary>
        protected internal TGIS_LinkTypeEvent FOnLinkType;
        /// <summary>
        /// Optional viewer used for busy/progress display and for HourglassShake, which can abort
        /// loading or searching early.
        /// </summary>
        internal TGIS_Viewer viewer;

        internal TList nodes;                                                   // list of map nodes
        internal TGIS_RTree spatialIndex;                                       // map elements (nodes) r-tree
        internal TList edges;                                                   // list of map links
        /// <summary>
        /// Last auto-assigned node id; ReleaseGraph resets it to 0, so ids restart at 1 for each
        /// new graph.
        /// </summary>
        internal int nodeCounter;                                               // uid for building a map
        /// <summary>
        /// Node chosen by StartPos; it is cleared whenever the graph is reloaded or updated.
        /// </summary>
        internal object startNode;                                              // start position in the map
        internal object endNode;                                                // stop position in the map
        /// <summary>
        ///   True if disposed.
        /// </summary>
        protected internal bool Disposed_;
        #endregion

        #region constructors

        /// <summary>
        ///   Default constructor
        /// </summary>
        public TGIS_ShortestPath(
            [In] TGIS_Viewer _viewer
            )
        {
            // default cost modifiers
            for (int i = 0; i < 10; ++i)
                costModifiers[i] = 1;

            // May be null; every viewer call below is guarded, and UpdateTheData does no work
            // without a viewer.
            viewer = _viewer;

            // default 'compass' value
            compassBlocks = 4;

            // The path lists live for the object's lifetime; InternalClearPath empties them and
            // only Dispose releases the lists themselves.
            links = new TList();
            pendingLinks = new TList();
            startNode = null;
            endNode = null;

            // Default field name for road names; it can be replaced through RoadName.
            roadNameAttribute = TextHelpers.DecodeBase64Unicode("bgBhAG0AZQA=");
            // Empty by default, so link costs start as geometric shape lengths.
            roadLengthAttribute = "";
        }
        #endregion

        #region private and internal methods

        /// <summary>
        /// Out-of-range indices return 0 rather than throwing, so the indexer reads 0 for any type
        /// outside 0..9.
        /// </summary>
        protected internal double get_CostModifier(
            int _idx
            )
        {
            if ((_idx >= 0) && (_idx <= 9))
                return costModifiers[_idx];
            else
                return 0;
        }

        protected internal void set_CostModifier(
            int _idx,
            [In] double _value
            )
        {
            // Writes outside 0..9 are silently ignored.
            if ((_idx >= 0) && (_idx <= 9))
                costModifiers[_idx] = _value;
        }

        protected internal int getItemsCount()
        {
            return links.Count;
        }

        protected internal TGIS_ShortestPathLink getItems(
            int _idx
            )
        {
            // The "as" cast yields null if an entry is not a path link; an index out of range is
            // left to the list to reject.
            return links[_idx] as TGIS_ShortestPathLink;
        }

        /// <summary>
        /// Frees every path link object in both lists, walking from the last index down to 0, and
        /// then empties the lists. The lists themselves are kept for reuse.
        /// </summary>
        internal void InternalClearPath()
        {
            Int32 k;

            // The do-while loop is entered only when the list has at least one item, so an empty
            // list is a no-op.
            k = links.Count - 1;
            if (k >= 0)
                do
                {
                    (links[k] as TGIS_ShortestPathLink).Free();
                    --k;
                } while (k != -1);
            links.Clear();

            k = pendingLinks.Count - 1;
            if (k >= 0)
                do
                {
                    (pendingLinks[k] as TGIS_ShortestPathLink).Free();
                    --k;
                } while (k != -1);
            pendingLinks.Clear();
        }

        /// <summary>
        /// Frees the spatial index, every node and every edge, and releases the node and edge
        /// lists. Node ids restart afterwards, so nodes from an earlier graph must not be reused.
        /// </summary>
        internal void ReleaseGraph()
        {
            int i;
            DelphiObject tmpNode;
            Graph.EnvelopeBounds tmpLink;
            object obj;

            nodeCounter = 0;

            // The index is freed but the field is left as is; LoadTheData assigns a fresh index
            // before anything is added.
            if (spatialIndex != null)
                spatialIndex.Free();

            if (nodes != null)
            {
                for (i = 0; i <= nodes.Count - 1; i++)
                {
                    tmpNode = nodes[i] as DelphiObject;
                    tmpNode.FreeInstance();
                }

                // FreeObject takes its argument by reference, so the list passes through obj, and
                // whatever FreeObject leaves there is written back to the field.
                obj = nodes;
                GisDefs.FreeObject(ref obj);
                nodes = obj as TList;
            }

            if (edges != null)
            {
                for (i = 0; i <= edges.Count - 1; i++)
                {
                    tmpLink = edges[i] as Graph.EnvelopeBounds;
                    tmpLink.FreeInstance();
                }

                obj = edges;
                GisDefs.FreeObject(ref obj);
                edges = obj as TList;
            }
        }

        /// <summary>
        /// Pre-increments the counter, so the first generated id is 1 and generated ids are always
        /// positive.
        /// </summary>
        internal int NextNodeId()
        {
            nodeCounter++;
            return nodeCounter;
        }

        /// <summary>
        /// Looks up a node at exactly this point through a zero-size R-tree query, so coincident
        /// arc endpoints share one node and become connected. The R-tree stores each node's index
        /// in nodes, so the hit is used directly as a list index. Each call increments the node's
        /// Tag, so Tag counts how many link ends were attached to it.
        /// </summary>
        internal object FindOrCreateNodeAt(
            [In] TGIS_Point _ptg
            )
        {
            DelphiObject nNode;
            int i;

            i = spatialIndex.FindFirst(
                GisDefs.GisExtent(
                    _ptg.X, _ptg.Y,
                    _ptg.X, _ptg.Y
                ),
                -1
                );

            if (i >= 0)
            {
                // map entry exist
                nNode = nodes[i] as DelphiObject;
                // The counter is bumped on reuse as well as on creation, so a node joining three
                // arcs ends with Tag 3.
                ++nNode.Tag;
                return nNode as object;
            }
            else
            {
                // create new map entry
                nNode = new DelphiObject();

                nNode.Kind = NextNodeId();
                nNode.Location = _ptg;

                nodes.Add(nNode);
                // The value stored is the index the node just received in nodes, which keeps
                // R-tree hits and list positions in step.
                spatialIndex.Insert(
                    GisDefs.GisExtent(
                        nNode.Location.X, nNode.Location.Y,
                        nNode.Location.X, nNode.Location.Y
                    ),
                    nodes.Count - 1          // store the map index in the 'rtree'
                );

                ++nNode.Tag;
                return nNode as object;
            }
        }

        /// <summary>
        /// Finds a node by explicit id when the arc carries a positive one, and otherwise falls
        /// back to position matching. With an id, arcs meet wherever their ids agree, even if their
        /// coordinates differ.
        /// </summary>
        internal object FindOrCreateNode(
            [In] TGIS_Point _ptg,
            [In] int _node_uid
            )
        {
            Int32 i;
            DelphiObject nNode;

            // An id of 0 or less, including the 0 that AddLink substitutes when the id field
            // cannot be read, means match by position.
            if (_node_uid <= 0)
                return FindOrCreateNodeAt(_ptg);

            // look-up for an existing entry
            for (i = 0; i <= nodes.Count - 1; i++)
                if ((nodes[i] as DelphiObject).Kind == _node_uid)
                {
                    nNode = nodes[i] as DelphiObject;
                    ++nNode.Tag;
                    return nNode as object;
                }

            // create new entry
            nNode = new DelphiObject();

            nNode.Kind = _node_uid;
            nNode.Location = _ptg;

            nodes.Add(nNode);
            // Id-based nodes are also put in the R-tree so that StartPos and StopPos can snap to
            // them.
            spatialIndex.Insert(
                GisDefs.GisExtent(
                    nNode.Location.X, nNode.Location.Y,
                    nNode.Location.X, nNode.Location.Y
                ),
                nodes.Count - 1          // store the map index in the 'rtree'
            );
            ++nNode.Tag;

            return nNode as object;
        }

        /// <summary>
        /// Runs Dijkstra from startNode. It repeatedly takes the open node with the lowest
        /// accumulated cost (Scale), closes it, and relaxes its incident links. A node whose cost
        /// improves records the link it was reached by in Envelope, which is what BuildPathLinks
        /// walks afterwards. The search stops when the end node is closed, when the open list
        /// empties, or when the viewer asks to abort.
        /// </summary>
        internal void ComputeShortestPaths()
        {
            DelphiObject tNode;                      // current test node
            DelphiObject adjacentNode;
            Graph.EnvelopeBounds link;
            TList OpenList;                          // reached but not yet closed nodes
            int i, pos;                              // index of node with the lowest cost
            double f, cost, score;
            object obj;

            // The old path is discarded first, so an early return below leaves an empty path
            // rather than a stale one.
            InternalClearPath();

            if ((startNode == null) || (endNode == null))
            {
                return;
            }

            // Extent starts as "no world" and is widened per link in BuildPathLinks.
            extent = GisDefs.GisNoWorld();

            // initialize nodes and links in map
            for (i = 0; i <= nodes.Count - 1; i++)
                GisShortestPath.InitializeLinkCostOptions(nodes[i] as DelphiObject);

            for (i = 0; i <= edges.Count - 1; i++)
                GisShortestPath.ClearLinkTypeFlag(edges[i] as Graph.EnvelopeBounds);

            // add start point
            OpenList = new TList();
            // The start node is seeded with cost 0 and the Open state; every other node must enter
            // the list through the relaxation step.
            OpenList.Add(startNode);

            (startNode as DelphiObject).Scale = 0;
            (startNode as DelphiObject).Options = RouteModel.LinkCostMode.Open;

            while (OpenList.Count > 0)
            {
                // Polling the viewer lets a user abort; the loop then exits and whatever costs
                // were reached so far remain.
                if (viewer != null)
                    if (viewer.HourglassShake())
                        break;

                // find smallest cost and remove it from the OpenList
                tNode = OpenList[0] as DelphiObject;
                f = tNode.Scale;
                pos = 0;

                // Linear scan for the minimum, so each step costs time in proportion to the open
                // list size; ties keep the earliest-added node.
                for (i = 1; i <= OpenList.Count - 1; i++)
                {
                    tNode = OpenList[i] as DelphiObject;
                    if (tNode.Scale < f)
                    {
                        f = tNode.Scale;
                        pos = i;
                    }
                }

                tNode = OpenList[pos] as DelphiObject;
                OpenList.Remove(tNode);
                // Once closed, a node's cost is final, and later relaxations skip it.
                tNode.Options = RouteModel.LinkCostMode.Closed;

                // The end is recognised by id (Kind), not by reference, so the search stops as
                // soon as that node leaves the open list.
                if (tNode.Kind == (endNode as DelphiObject).Kind)
                    break;

                for (i = 0; i <= tNode.Items.Count - 1; i++)
                {
                    link = tNode.Items[i] as Graph.EnvelopeBounds;
                    link.visited = true;

                    // A link stores its two ends in arc direction; the neighbour is whichever end
                    // is not the current node.
                    if (Object.Equals(link.intExtNode1, tNode))
                        adjacentNode = link.intExtNode2;
                    else
                        adjacentNode = link.intExtNode1;

                    if (adjacentNode.Options == RouteModel.LinkCostMode.Closed)
                        continue;

                    // Going toward node2 follows the arc's drawn direction and uses the forward
                    // cost vf; going toward node1 uses the reverse cost vr.
                    if (Object.Equals(link.intExtNode2, adjacentNode))
                        cost = link.vf;
                    else
                        cost = link.vr;

                    // Example: vf 100 on a type-3 link with modifier 1.5 gives 150; a modifier of
                    // -1 gives -100, and the next test skips the link entirely.
                    cost *= costModifiers[link.followed];
                    if (cost < 0)
                        continue;

                    score = tNode.Scale + cost;

                    // The node only improves if the new total is strictly lower, so on equal cost
                    // the first arrival link is kept.
                    if (score < adjacentNode.Scale)
                    {
                        adjacentNode.Scale = score;
                        adjacentNode.Envelope = link;

                        // Only nodes in the default state are queued; an already open node just
                        // has its cost and arrival link lowered in place.
                        if (adjacentNode.Options == default(RouteModel.LinkCostMode))
                        {
                            adjacentNode.Options = RouteModel.LinkCostMode.Open;
                            OpenList.Add(adjacentNode);
                        }
                    }
                }
            }

            // The temporary open list is emptied and freed; the nodes themselves belong to the
            // graph.
            OpenList.Clear();
            obj = OpenList;
            GisDefs.FreeObject(ref obj);
            OpenList = obj as TList;
        }

        /// <summary>
        /// Walks the arrival links (Envelope) from endNode back to startNode, inserting a path link
        /// at index 0 for each step, so links ends up ordered from start to end. Output lags the
        /// walk by one step: tmpPathNextPart holds the previously visited shape's layer, uid, name
        /// and course, and the next iteration turns it into a stored part. That part receives the
        /// turn (compass), cost and length computed in that next step. The shape reached last is
        /// emitted after the loop with compass 0.
        /// </summary>
        internal void BuildPathLinks()
        {
            Graph.EnvelopeBounds vNode;
            TGIS_ShortestPathLink tmpPathPart;
            TGIS_ShapeArc shp;
            int i;
            DelphiObject tNode;
            double c1;
            double angle;
            bool isEnd;

            // Working buffer for the held shape; its Layer being null means no shape is held yet,
            // and it is always freed in finally.
            TGIS_ShortestPathLink tmpPathNextPart = new TGIS_ShortestPathLink();
            try
            {
                if ((startNode == null) || (endNode == null))
                {
                    return;
                }

                // initialize links on map
                for (i = 0; i <= edges.Count - 1; i++)
                    (edges[i] as Graph.EnvelopeBounds).isProcessed = false;

                // reset path length
                totalCost = 0;

                // take end node
                tNode = endNode as DelphiObject;

                // Sentinel meaning "no previous angle"; the angle < 100 test below tells it apart
                // from any real radian value.
                angle = 1.7e+308; // no previous angle yet
                tmpPathNextPart.Layer = null;
                // Assumes ComputeShortestPaths reached the end node; otherwise the first missing
                // Envelope stops the walk.
                while (!Object.Equals(tNode, startNode))
                {
                    if (viewer != null)
                        if (viewer.HourglassShake())
                            break;

                    // get the lowest total cost link in path from start point to 'tNode'
                    vNode = tNode.Envelope;
                    // A node without an arrival link means the end was not reached from the start,
                    // so building stops and keeps whatever parts were inserted so far.
                    if (vNode == null)
                    {
                        return;
                    }

                    // mark as passed by
                    vNode.isProcessed = true;

                    // check if we enter from start or exit out from arc element
                    isEnd = (!Object.Equals(vNode.intExtNode1, tNode));

                    // get next node from map
                    if (Object.Equals(vNode.intExtNode1, tNode))
                        tNode = vNode.intExtNode2;
                    else
                        tNode = vNode.intExtNode1;

                    // The edge keeps only the source layer and uid, so the arc shape is fetched
                    // again here to get its extent, angles and attributes.
                    shp = vNode.from_shp.GetShape(vNode.from_shp_uid) as TGIS_ShapeArc;

                    // expand total cost
                    totalCost = totalCost + vNode.vf;

                    // Grows the path extent to the union of all link extents walked.
                    extent = GisDefs.GisMaxExtent(shp.Extent, Extent);

                    // for rendering the compass use the reverse angle of the previous path
                    // and compute current angle in relation to it
                    if (CompassBlocks > 0)
                    {
                        // the first link has no previous angle
                        if (angle < 100)
                            c1 = angle - shp.GetAngle(isEnd);
                        else
                            c1 = 0;

                        if (c1 > Math.PI)
                            c1 = c1 - 2 * Math.PI;
                        if (c1 < -Math.PI)
                            c1 = 2 * Math.PI + c1;
                    }
                    else
                        c1 = shp.GetAngle(isEnd);

                    // for the next loop get
                    angle = shp.GetAngle(!isEnd) - Math.PI;

                    // On the first link, only the held buffer is filled and nothing is emitted
                    // yet.
                    if (tmpPathNextPart.Layer == null)
                    {
                        tmpPathNextPart.Layer = shp.Layer;
                        tmpPathNextPart.Uid = shp.Uid;

                        tmpPathNextPart.Name = Convert.ToString(shp.GetField(roadNameAttribute));
                        tmpPathNextPart.Course
                            = shp.GetAngle(isEnd);
                        tmpPathNextPart.Compass
                            = InternalClcCmp(this, c1);

                    }
                    else
                    {
                        tmpPathPart = new TGIS_ShortestPathLink();
                        tmpPathPart.Layer = tmpPathNextPart.Layer;
                        tmpPathPart.Uid = tmpPathNextPart.Uid;
                        tmpPathPart.Name = tmpPathNextPart.Name;
                        tmpPathPart.Course = tmpPathNextPart.Course;
                        tmpPathPart.Compass = InternalClcCmp(this, c1);
                        // Cost is overwritten just below, according to the walking direction:
                        // reverse cost vr when entering at node2, forward cost vf otherwise.
                        tmpPathPart.Cost = vNode.vf;

                        if (isEnd == true)
                            tmpPathPart.Cost = vNode.vr;
                        else
                            tmpPathPart.Cost = vNode.vf;

                        // CostModified applies the same type multiplier that the search used.
                        tmpPathPart.CostModified
                            = tmpPathPart.Cost * costModifiers[vNode.followed];

                        tmpPathNextPart.Layer = shp.Layer;
                        tmpPathNextPart.Uid = shp.Uid;
                        tmpPathNextPart.Name = Convert.ToString(shp.GetField(roadNameAttribute));
                        tmpPathNextPart.Course = shp.GetAngle(isEnd);

                        // Length is taken from the length field if one is configured, or from
                        // geometry, except for shapes whose TagInternal is 2, which get 0.
                        if (shp.TagInternal != 2)
                        {
                            if (!String.IsNullOrEmpty(roadLengthAttribute))
                                tmpPathPart.Length = Convert.ToDouble(shp.GetField(roadLengthAttribute));
                            else
                                tmpPathPart.Length = shp.Length();
                        }
                        else
                        {
                            tmpPathPart.Length = 0;
                        }

                        // Insertion at index 0 turns the backward walk into start-to-end order.
                        links.Insert(0, tmpPathPart);

                        // if event assigned prepare output
                        if (FOnPath != null)
                            FOnPath(
                                this,
                                new TGIS_LinkEventArgs(
                                    shp,
                                    !Object.Equals(vNode.intExtNode1, tNode),
                                    (tNode.Tag > 2)
                                )
                            );
                    }
                }

                // prepare the last PathPart (n-th PathPart + first PathNextPart)
                if (tmpPathNextPart.Layer != null)
                {
                    // The held shape is the link leaving the start node; it gets compass 0, no
                    // cost is assigned to it, and it becomes item 0.
                    tmpPathPart = new TGIS_ShortestPathLink();
                    tmpPathPart.Layer = tmpPathNextPart.Layer;
                    tmpPathPart.Uid = tmpPathNextPart.Uid;
                    tmpPathPart.Name = tmpPathNextPart.Name;
                    tmpPathPart.Course = tmpPathNextPart.Course;
                    tmpPathPart.Compass = 0;
                    links.Insert(0, tmpPathPart);
                }


                // If no link widened the extent, such as a start equal to the end, the path extent
                // falls back to the whole layer's extent.
                if (GisDefs.GisIsNoWorld(Extent))
                    extent = Layer.Extent;
            }
            finally
            {
                tmpPathNextPart.Free();
            }
        }
        #endregion

        #region Public Methods

        /// <inheritdoc/>
        public virtual void Dispose()
        {
            // The Disposed_ flag makes repeated calls do nothing.
            object obj;

            if (!Disposed_)
            {
                // Link objects are freed before their lists, and the graph is released last.
                InternalClearPath();

                obj = links;
                GisDefs.FreeObject(ref obj);
                links = obj as TList;

                obj = pendingLinks;
                GisDefs.FreeObject(ref obj);
                pendingLinks = obj as TList;

                ReleaseGraph();

                Disposed_ = true;
            }
        }

        /// <summary>
        ///   Build a map.
        /// </summary>
        /// <param name="_layer">
        ///   layer containing tracks
        ///  </param>
        public void LoadTheData(
            [In] TGIS_LayerVector _layer
            )
        {
            // Rebuilds the graph from the layer: the old graph is released, every arc shape is
            // added through AddLink, and each added shape is tagged 999. UpdateTheData then runs
            // to pick up any arcs still untagged. Start and end are cleared, so the caller must
            // set both again to get a path. A null layer leaves the graph empty.
            TGIS_Shape shp;
            int lShapesCount;
            bool lAbort = false;

            // clear map if any
            ReleaseGraph();

            layer = _layer;

            if (Layer != null)
            {
                // create r-tree for map
                spatialIndex = new TGIS_RTree("");
                nodes = new TList();
                edges = new TList();

                // if running with a Viewer prepare a busy info and hourglass
                if (viewer != null)
                    viewer.BusyPrepare(this, GisResource.GIS_RS_BUSY_ROUTE_BUILD);

                // The busy display opened above is released in finally even if loading throws.
                try
                {
                    // take all map shapes (nodes), prepare the map
                    if (viewer != null)
                        lShapesCount = layer.GetLastUid();
                    else
                        lShapesCount = 1;

                    // Iterates over the whole world extent with an empty filter, so every shape in
                    // the layer is visited.
                    Layer.MoveFirst(GisDefs.GisWholeWorld(), "");
                    while (!Layer.Eof())
                    {
                        shp = Layer.Shape();
                        if (viewer != null)
                        {
                            viewer.BusyShake(this, shp.Uid, lShapesCount, ref lAbort);
                            // A user abort stops loading, leaving a partial graph built from the
                            // arcs already added.
                            if (lAbort) break;
                        }

                        // Points, polygons and other non-arc shapes are skipped; only arcs become
                        // links.
                        if (shp is TGIS_ShapeArc)
                        {
                            AddLink(
                                shp as TGIS_ShapeArc
                            );
                            // marked as probed, so UpdateTheData below does not add it again
                            shp.TagInternal = 999;
                        }

                        Layer.MoveNext();
                    }

                    UpdateTheData();
                }
                finally
                {
                    if (viewer != null)
                        viewer.BusyRelease(this);
                }

                startNode = null;
                endNode = null;
            }
        }

        /// <summary>
        ///   Update map data based on the assigned layer. Earlier added
        ///   shapes not available in assigned layer will not be removed from
        ///   map.
        /// </summary>
        public void UpdateTheData()
        {
            // Adds arcs from the assigned layer whose TagInternal is 2 or less, then tags them 999
            // so they are not added twice. Links already in the graph are never removed. Because
            // the layer is only taken when a viewer exists, without a viewer this only clears
            // start and end.
            TGIS_LayerVector lLayer;
            TGIS_ShapeArc vShp;

            // if running with a Viewer prepare a busy info and hourglass
            if (viewer != null)
                viewer.BusyPrepare(this, GisResource.GIS_RS_BUSY_ROUTE_UPDATE);

            try
            {
                // find all shapes not probed to insert into the map
                if (viewer != null)
                    lLayer = layer;
                else
                    lLayer = null;

                if (lLayer != null)
                {
                    lLayer.MoveFirst(GisDefs.GisWholeWorld(), "");
                    while (!lLayer.Eof())
                    {
                        if (viewer != null)
                            if (viewer.HourglassShake())
                                break;

                        vShp = lLayer.Shape() as TGIS_ShapeArc;
                        // Shapes tagged 999 by an earlier load or update are skipped here.
                        if ((vShp != null) && (vShp.TagInternal <= 2))
                        {
                            AddLink(
                                vShp
                            );
                            vShp.TagInternal = 999;
                        }

                        lLayer.MoveNext();
                    }
                }

                // Endpoints are cleared, because the graph may have changed under the previous
                // path.
                startNode = null;
                endNode = null;
            }
            finally
            {
                if (viewer != null)
                    viewer.BusyRelease(this);
            }
        }

        /// <summary>
        ///   Add link to the map.
        /// </summary>
        /// <param name="_shp">
        ///   shape added
        ///  </param>
        public void AddLink(
            [In] TGIS_ShapeArc _shp
            )
        {
            // Creates one edge for an arc. Its two ends are resolved from the arc's first point
            // (part 0) and its last point (last point of the last part), matched by the id fields
            // or by position. The edge stores forward and reverse costs, possibly changed by the
            // LinkCost event, and a link type chosen by the LinkType event. Arcs of zero length
            // are ignored.
            TGIS_Point pts;
            TGIS_Point pte;
            DelphiObject node;
            Graph.EnvelopeBounds tmpLink;
            double distance; // cost in direction forward
            double rdistance; // cost in direction reverse
            int loc;
            int id1, id2;

            if (_shp.Length() == 0)
                return;

            // Lazy creation lets AddLink be called directly, without LoadTheData.
            if (spatialIndex == null)
                spatialIndex = new TGIS_RTree("");

            if (nodes == null)
                nodes = new TList();

            if (edges == null)
                edges = new TList();

            // The edge is registered before its nodes are resolved; a failure afterwards leaves it
            // in edges, where ReleaseGraph still frees it.
            tmpLink = new Graph.EnvelopeBounds();
            edges.Add(tmpLink);

            // The lock is held only while reading the end points and the id fields.
            _shp.Lock(TGIS_Lock.gisLockProjection);
            pts = _shp.GetPoint(0, 0);
            try
            {
                // A missing or non-numeric id field becomes 0, which makes FindOrCreateNode match
                // this end by position.
                id1 = Convert.ToInt32(_shp.GetField(TextHelpers.DecodeBase64Unicode("bgBvAGQAZQBBADEA")));
            }
            catch (Exception)
            {
                id1 = 0;
            }

            pte = _shp.GetPoint(_shp.GetNumParts() - 1, _shp.GetPartSize(_shp.GetNumParts() - 1) - 1);
            try
            {
                id2 = Convert.ToInt32(_shp.GetField(TextHelpers.DecodeBase64Unicode("bgBvAGQAZQBCADEA")));
            }
            catch (Exception)
            {
                id2 = 0;
            }
            _shp.Unlock();

            node = FindOrCreateNode(pts, id1) as DelphiObject;
            tmpLink.intExtNode1 = node;
            // Each node lists its incident edges in Items, which is the adjacency the search
            // iterates over.
            node.Items.Add(tmpLink);

            node = FindOrCreateNode(pte, id2) as DelphiObject;
            tmpLink.intExtNode2 = node;
            node.Items.Add(tmpLink);

            if (!String.IsNullOrEmpty(roadLengthAttribute))
                distance = Convert.ToDouble(_shp.GetField(roadLengthAttribute)); // user defined Field value as a cost
            else
                distance = _shp.Length();

            // Both directions start with the same cost, unless the LinkCost handler changes one.
            rdistance = distance;

            // get costs modifiers if avail
            if (FOnLinkCost != null)
            {
                TGIS_LinkCostEventArgs arg = new TGIS_LinkCostEventArgs(_shp, distance, rdistance);
                try
                {
                    FOnLinkCost(this, arg);
                }
                finally
                {
                    // The handler's values are read in finally, so costs are taken from the
                    // argument even if the handler throws.
                    distance = arg.Cost;
                    rdistance = arg.RevCost;
                    arg.Free();
                }
            }

            // Default link type 0, whose modifier starts at 1.
            loc = 0;
            if (FOnLinkType != null)
            {
                TGIS_LinkTypeEventArgs arg = new TGIS_LinkTypeEventArgs(_shp, loc);
                try
                {
                    FOnLinkType(this, arg);
                }
                finally
                {
                    loc = arg.LinkType;
                    arg.Free();
                }
            }

            tmpLink.vf = distance;
            tmpLink.vr = rdistance;

            // A type above 9 is not stored, so the edge keeps its default type.
            if (loc <= 9)
                tmpLink.followed = (uint)loc;

            // The source is stored as layer plus uid rather than the shape object; BuildPathLinks
            // fetches the shape again through them.
            tmpLink.from_shp_uid = _shp.Uid;
            tmpLink.from_shp = _shp.Layer;

            tmpLink.visited = false;
        }

        /// <summary>
        ///   Defines the start point for path generation.
        ///   If start or end positions redefined then path will be recalculated.
        /// </summary>
        /// <param name="_ptg">
        ///   start point coordinates
        ///  </param>
        /// <param name="_prec">
        ///   precision of hiting the node
        ///  </param>
        public void StartPos(
            [In] TGIS_Point _ptg,
            [In] double _prec
            )
        {

            // Picks the graph node nearest to _ptg within a square of half-side _prec. For
            // example, (10,10) with precision 5 searches (5,5)-(15,15). It then recomputes the
            // path, so moving only the start still yields a fresh route. If no node lies in the
            // square, the previous start is kept.
            if (Layer != null)
            {
                int i;
                double d, dist;
                dist = 1.7e+308;

                // The R-tree returns node indices that fall inside the box; FindNext walks the
                // rest of the matches.
                i = spatialIndex.FindFirst(
                    GisDefs.GisExtent(
                        _ptg.X - _prec, _ptg.Y - _prec,
                        _ptg.X + _prec, _ptg.Y + _prec
                    ),
                    -1
                );

                if (i >= 0)
                {
                    do
                    {
                        d = GisDefs.GisPoint2Point((nodes[i] as DelphiObject).Location, _ptg);

                        // Strictly-less keeps the first of equally distant nodes.
                        if (d < dist)
                        {
                            dist = d;
                            startNode = nodes[i] as DelphiObject;
                        }

                        i = spatialIndex.FindNext();
                    } while (i >= 0);
                }

                // if running with a Viewer prepare a busy info
                if (viewer != null)
                    viewer.BusyPrepare(this, GisResource.GIS_RS_BUSY_ROUTE_FIND);
                try
                {
                    // Search must precede building, because BuildPathLinks reads the Envelope
                    // links that the search leaves on each node.
                    ComputeShortestPaths();
                    BuildPathLinks();
                }
                finally
                {
                    if (viewer != null)
                        viewer.BusyRelease(this);
                }
            }
        }

        /// <summary>
        ///   Defines the stop point for path generation.
        ///   If start or end positions redefined then path will be recalculated.
        /// </summary>
        /// <param name="_ptg">
        ///   stop point coordinates
        ///  </param>
        /// <param name="_prec">
        ///   precision of hiting the node
        ///  </param>
        public void StopPos(
            [In] TGIS_Point _ptg,
            [In] double _prec
            )
        {
            // Same snapping and recomputation as StartPos, but it sets endNode; if no node lies
            // within _prec, the previous end is kept.
            if (Layer != null)
            {
                int i;
                double d, dist;
                dist = 1.7e+308;

                i = spatialIndex.FindFirst(
                    GisDefs.GisExtent(
                        _ptg.X - _prec, _ptg.Y - _prec,
                        _ptg.X + _prec, _ptg.Y + _prec
                     ),
                    -1
                );

                if (i >= 0)
                {
                    do
                    {
                        d = GisDefs.GisPoint2Point((nodes[i] as DelphiObject).Location, _ptg);

                        if (d < dist)
                        {
                            dist = d;
                            endNode = nodes[i] as DelphiObject;
                        }

                        i = spatialIndex.FindNext();
                    } while (i >= 0);
                }

                // if running with a Viewer prepare a busy info
                if (viewer != null)
                    viewer.BusyPrepare(this, GisResource.GIS_RS_BUSY_ROUTE_FIND);
                try
                {
                    // With only one endpoint set, both calls return early and the path stays
                    // empty.
                    ComputeShortestPaths();
                    BuildPathLinks();
                }
                finally
                {
                    if (viewer != null)
                        viewer.BusyRelease(this);
                }
            }
        }
        #endregion
        /// <summary>
        ///   Find name of field with road name.
        /// </summary>
        [Browsable(false)]
        public String RoadName
        {
            get { return roadNameAttribute; }
            set { roadNameAttribute = value; }
        }

        /// <summary>
        ///   Find name of field with road length.
        ///   If omitted or empty then cost is calculated as length.
        /// </summary>
        [Browsable(false)]
        public String RoadLength
        {
            // Changing this affects costs only for links added afterwards, while path lengths use
            // the value current at build time.
            get { return roadLengthAttribute; }
            set { roadLengthAttribute = value; }
        }

        /// <summary>
        ///   All COST [0..9] of links.
        /// </summary>
        [IndexerName("CostModifiers")]
        [Browsable(false)]
        public double this[int _idx]
        {
            // Indices outside 0..9 read as 0 and ignore writes.
            get { return get_CostModifier((_idx)); }
            [param: In]
            set { set_CostModifier((_idx), value); }
        }

        /// <summary>
        ///   Layer containing routes.
        /// </summary>
        [Browsable(false)]
        public TGIS_LayerVector Layer
        {
            get { return layer; }
        }

        /// <summary>
        ///   Count of path items.
        /// </summary>
        [Browsable(false)]
        public Int32 ItemsCount
        {
            // Zero until a path is built, and after any rebuild that fails.
            get { return getItemsCount(); }
        }

        /// <summary>
        ///   Item of <see cref="TGIS_ShortestPathLink"/> type.
        /// </summary>
        /// <param name="_idx">
        ///   item index [0..ItemsCount-1]
        ///  </param>
        /// <returns>
        ///   Item object
        /// </returns>
        public TGIS_ShortestPathLink get_Items(
            Int32 _idx
            )
        {
            return getItems(_idx);
        }

        /// <summary>
        ///   Path extent.
        /// </summary>
        [Browsable(false)]
        public TGIS_Extent Extent
        {
            // Set by the search and by path building; it is the layer extent when the path has no
            // links.
            get { return extent; }
        }

        /// <summary>
        ///   Counter clock-wise blocks of path (2*N).
        ///   If equal to 0 there is no separation.
        /// </summary>
        [Browsable(false)]
        public int CompassBlocks
        {
            // Changing this affects the compass values of paths built later; existing path links
            // are not updated.
            get { return compassBlocks; }
            set { compassBlocks = value; }
        }

        /// <summary>
        ///   Total cost of path
        /// </summary>
        [Browsable(false)]
        public double TotalCost
        {
            get { return totalCost; }
        }

        // <summary>
        // Event fired on map shape processing.
        // </summary>
        [Browsable(false)]
        public event TGIS_LinkEvent Path
        {
            // Synchronized accessors lock on the instance while the delegate chain is combined or
            // removed.
            [MethodImpl(MethodImplOptions.Synchronized)]
            add { FOnPath = (TGIS_LinkEvent)Delegate.Combine(FOnPath, value); }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove { FOnPath = (TGIS_LinkEvent)Delegate.Remove(FOnPath, value); }
        }

        // <summary>
        // Event fired on property processing.
        // </summary>
        [Browsable(false)]
        public event TGIS_LinkCostEvent LinkCost
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add { FOnLinkCost = (TGIS_LinkCostEvent)Delegate.Combine(FOnLinkCost, value); }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove { FOnLinkCost = (TGIS_LinkCostEvent)Delegate.Remove(FOnLinkCost, value); }
        }

        // <summary>
        // Event fired on property processing.
        // </summary>
        [Browsable(false)]
        public event TGIS_LinkTypeEvent LinkType
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add { FOnLinkType = (TGIS_LinkTypeEvent)Delegate.Combine(FOnLinkType, value); }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove { FOnLinkType = (TGIS_LinkTypeEvent)Delegate.Remove(FOnLinkType, value); }
        }

        #region static internal utility

        /// <summary>
        /// Converts a turn angle in radians into a signed sector index. The angle becomes degrees
        /// in 0..360, the circle is split into 2*CompassBlocks sectors of width d centred on
        /// multiples of d, and indices past half the circle are shifted negative. Example with 4
        /// blocks: d = 45, -pi/2 gives 270, the first j with 270 &lt; 45*(j+0.5) is 6, and 6 &gt; 4
        /// gives 6 - 8 = -2. Angles near 360 land in sector 8, which wraps to 0.
        /// </summary>
        static private Int32 InternalClcCmp(
            [In] TGIS_ShortestPath b,
            [In] double c
            )
        {
            Int32 i;
            double a, d;

            // Radians to degrees; a negative angle such as -90 becomes 270 on the next line.
            a = c * 360 / (2 * Math.PI);
            if (a < 0)
                a = 360 + a;

            // With CompassBlocks 0 this is a floating division by zero, giving infinity, so the
            // first test passes and the result is 0.
            d = 360.0 / Math.Abs(b.CompassBlocks << 1);
            i = 0;

            // The loop runs up to and including 2*N, so angles just under 360 still find sector
            // 2*N.
            for (int j = 0; j <= Math.Abs(b.CompassBlocks << 1); j++)
                if (a < d * (j + 0.5))
                {
                    i = j;
                    break;
                }

            // Indices above N stand for turns the other way and become negative, giving a range of
            // -(N-1)..N.
            if (i > Math.Abs(b.CompassBlocks))
                i -= Math.Abs(b.CompassBlocks << 1);

            return i;
        }
        #endregion

        #region IGIS_ClassType

        /// <summary>
        ///   Class for object instantialization.
        /// </summary>
        [ComVisible(false), CLSCompliant(false)]
        public class ShortestPathFactory
            : ClassRef
        {
            /// <summary>
            /// Shared instance.
            /// </summary>
            static public ShortestPathFactory Instance =
                new ShortestPathFactory();

            /// <summary>
            ///   Default constructor.
            /// </summary>
            public ShortestPathFactory()
            {
                // Records the concrete type this factory produces.
                FInstanceTypeHandle = typeof(TGIS_ShortestPath).TypeHandle;
            }

            /// <summary>
            ///   Create instance.
            /// </summary>
            /// <param name="_viewer">
            ///   viewer where drawing should take place
            /// </param>
            /// <returns>
            ///   TGIS_ShortestPath instance
            /// </returns>
            public virtual object CreateInstance(
                [In] TGIS_Viewer _viewer
            )
            {
                // Each call returns a new, independent instance bound to the given viewer, which
                // may be null.
                return new TGIS_ShortestPath(_viewer);
            }
        };
        #endregion //IGIS_ClassType
    }
}
