/*
 * Builds a ring structure from a GIS shape and answers geometric questions about it. Each shape
 * part becomes a TopologyCache whose DelphiObject nodes link forward through Last and backward
 * through Sibling. Closed parts form circular rings, and open parts form chains whose two end
 * nodes link to themselves. The closed-ring constructor thins near-duplicate points, sums signed
 * areas, can split self-crossings into separate rings, and then orders and orients the rings in
 * ResolveRingNesting by intersecting and subtracting ring pairs through
 * TGIS_Topology.CombineGraphs; the open constructor only thins points and can split
 * self-crossings. ContainsPoint and IsOnBoundary try an optional 512 by 512 contour raster before
 * falling back to ray casting or segment distance, SnapToEdge moves a node onto the nearest edge,
 * ClassifyArcs labels arcs against another topology, and WriteToShape copies the nodes back into a
 * shape.
 */
using System;
using Elrevia.Vcl;
using Elrevia.Delphi;


namespace Gis.Topology
{
	internal partial class PolygonTopology : System.IDisposable
	{

		/// <summary>
		/// Backs the Tracking property; no other code in this class reads or writes it.
		/// </summary>
		internal bool TrackingFlag;

		/// <summary>
		/// Number of rings in Rings. The methods here that add or remove rings update it together
		/// with the list, and most loops over rings are bounded by it rather than by Rings.Count.
		/// </summary>
		internal int RingCount;

		/// <summary>
		/// Index of CurrentRing in Rings. Only the constructors and SelectRing write it, so AddRing
		/// can change CurrentRing without changing this index.
		/// </summary>
		internal int CurrentRingIndex;

		/// <summary>
		/// Union of all ring extents, computed at the end of each constructor. ContainsPoint and
		/// IsOnBoundary reject any point outside it before running any other test.
		/// </summary>
		internal global::LorlaRel.NDK.TGIS_Extent Bounds;

		/// <summary>
		/// Ring selected last. Dispose, ResetNodeFlags and ResolveRingNesting move it while they
		/// iterate, so its value after those calls is whichever ring they touched last.
		/// </summary>
		internal global::App.Geometry.TopologyCache CurrentRing;

		/// <summary>
		/// Set by ClassifyArcs when at least one arc is labelled SharedSame or SharedReverse;
		/// ClassifyArcs clears it again at the start of each call.
		/// </summary>
		internal bool OnEdgeFlag;

		/// <summary>
		/// Set by ClassifyArcs when at least one arc is labelled Covered.
		/// </summary>
		internal bool InsideFlag;

		/// <summary>
		/// Set by ClassifyArcs when at least one arc is labelled Inner.
		/// </summary>
		internal bool OutsideFlag;

		/// <summary>
		/// Number of arcs walked by the last ClassifyArcs call. CalculatePointCount also fills it
		/// and returns it unchanged while it is above zero.
		/// </summary>
		internal int PointCache;

		/// <summary>
		/// Number of shared arcs found by ClassifyArcs; the next two fields count Covered and Inner
		/// arcs.
		/// </summary>
		internal int OnEdgeCount;

		internal int InsideCount;

		internal int OutsideCount;

		/// <summary>
		/// 512 by 512 8-bit raster, made only when _prepcontour is set. ContainsPoint treats a
		/// pixel value of 0 as inside and 255 as outside. IsOnBoundary treats both of those values
		/// as not on the edge. Any other value sends both methods on to the exact ring tests.
		/// </summary>
		internal global::Elrevia.Vcl.TBitmap ContourBitmap;

		/// <summary>
		/// Lower-left corner of the shape's projected extent. It is subtracted from a point before
		/// that point is scaled into raster pixels.
		/// </summary>
		internal global::LorlaRel.NDK.TGIS_Point Origin;

		/// <summary>
		/// Factor returned by PrepareContour that turns offsets from Origin into pixel offsets. It
		/// is (0, 0) when no raster was prepared, and a zero X makes both point queries skip the
		/// raster.
		/// </summary>
		internal global::LorlaRel.NDK.TGIS_Point Scale;

		/// <summary>
		/// True after the closed-ring constructor and false after the open one. ExtractLoop and
		/// CalculatePointCount branch on it.
		/// </summary>
		internal bool IsClosed;

		/// <summary>
		/// Set by ExtractLoop each time a self-crossing loop is cut out; nothing in this class
		/// resets it.
		/// </summary>
		internal bool WasSplit;

		/// <summary>
		/// Tolerance3 of the topology. FindSelfIntersection snaps a crossing to a segment end that
		/// lies closer than this, and UpdateExtents receives it.
		/// </summary>
		internal double Tolerance;

		/// <summary>
		/// Margin used by the ring extent tests in the point queries and as the edge distance in
		/// IsOnBoundary. ResolveRingNesting also uses it as the area difference below which a ring
		/// and its overlap count as equal.
		/// </summary>
		internal double SnapTolerance;

		/// <summary>
		/// TopologyCache rings. Dispose destroys every ring still in this list, while Clear only
		/// empties the list.
		/// </summary>
		internal global::Elrevia.Vcl.TList Rings;

		/// <summary>
		/// Guards Dispose so that a second call does nothing.
		/// </summary>
		protected internal bool IsDisposed;


		/// <summary>
		/// Makes an empty topology with no raster, zero bounds and zero tolerances.
		/// ResolveRingNesting and Merge fill such instances through AddRing.
		/// </summary>
		public PolygonTopology()
		{
			this.Rings = new global::Elrevia.Vcl.TList();
			this.CurrentRing = null;
			this.RingCount = 0;
			this.CurrentRingIndex = 0;
		}


		/// <summary>
		/// Turns each part with more than three points (counting an unstored closing point) into a
		/// circular ring. It then merges the ring extents and, unless the shape is already marked
		/// fixed and _fixselfcross is off, splits self-crossings (only when _fixselfcross is set),
		/// resolves nesting and orientation, and sorts the rings. Every node starts with StartPoint
		/// equal to EndPoint; SnapToEdge later moves StartPoint only. _mode serves only to select
		/// this overload.
		/// </summary>
		[global::Elrevia.Delphi.TIdentifier("CreateClosed")]
		public PolygonTopology([global::System.Runtime.InteropServices.In] global::LorlaRel.NDK.TGIS_Shape _shape, [global::System.Runtime.InteropServices.In] global::LorlaRel.NDK.TGIS_Topology _topology, [global::System.Runtime.InteropServices.In] [global::System.Runtime.InteropServices.DefaultParameterValue(false)] bool _prepcontour, [global::System.Runtime.InteropServices.In] [global::System.Runtime.InteropServices.DefaultParameterValue(false)] bool _fixselfcross, [global::System.Runtime.InteropServices.In] [global::System.Runtime.InteropServices.DefaultParameterValue(global::Gis.Topology.PolygonTopology.ClosedCreateMode.Default)] global::Gis.Topology.PolygonTopology.ClosedCreateMode _mode)
		{
			// work holds the ring under construction. Start is the node just created, End is the
			// last linked node and Middle is the ring's first node. The same record is later
			// passed to ResolveRingNesting and ReverseRing as scratch.
			global::App.Topology.TopologyRecord work = default(global::App.Topology.TopologyRecord);
			global::LorlaRel.NDK.TGIS_Point previous = default(global::LorlaRel.NDK.TGIS_Point);
			global::LorlaRel.NDK.TGIS_Point current = default(global::LorlaRel.NDK.TGIS_Point);
			// work.IsClosed carries _fixselfcross, not the ring closure. Further down it decides
			// whether SplitSelfIntersections runs, whether nesting runs for shapes already marked
			// fixed, and whether ResolveRingNesting takes its early exit.
			work.IsClosed = _fixselfcross;
			work.Topology = _topology;
			double distance = 0;
			int lastIndex = 0;
			global::LorlaRel.NDK.TGIS_Point last = default(global::LorlaRel.NDK.TGIS_Point);
			global::LorlaRel.NDK.TGIS_Point point = default(global::LorlaRel.NDK.TGIS_Point);
			global::LorlaRel.NDK.TGIS_Point first = default(global::LorlaRel.NDK.TGIS_Point);
			double minDistance = 0;
			double area = 0;
			// Releases any raster already held before a new one may be made.
			object bitmap = this.ContourBitmap;
			global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref bitmap);
			this.ContourBitmap = bitmap as global::Elrevia.Vcl.TBitmap;
			if (_prepcontour)
			{
				// PrepareContour receives the value 2, the same offset ToBitmapPoint adds after
				// scaling, and its returned scale is stored in Scale.
				this.ContourBitmap = new global::Elrevia.Vcl.TBitmap();
				{
					global::Elrevia.Vcl.TBitmap contour = this.ContourBitmap;
					contour.Dormant();
					contour.PixelFormat = global::Elrevia.Vcl.TPixelFormat.pf8bit;
					contour.Width = 512;
					contour.Height = 512;
					this.Scale = _shape.PrepareContour(this.ContourBitmap, 2);
				}
			}
			else
			{
				// A zero scale tells ContainsPoint and IsOnBoundary to skip the raster.
				this.Scale = global::LorlaRel.NDK.Units.GisDefs.GisPoint(0, 0);
			}
			// The raster's origin is the shape's projected extent minimum, matching the
			// subtraction in ToBitmapPoint.
			this.Origin.X = _shape.ProjectedExtent.XMin;
			this.Origin.Y = _shape.ProjectedExtent.YMin;
			this.IsClosed = true;
			// SnapTolerance is 5% of Tolerance3. For example, 0.1 gives 0.005.
			this.SnapTolerance = work.Topology.Tolerance3 * 0.05;
			this.Tolerance = work.Topology.Tolerance3;
			this.InsideFlag = false;
			this.OutsideFlag = false;
			this.OnEdgeFlag = false;
			this.Rings = new global::Elrevia.Vcl.TList();
			this.RingCount = 0;
			int partCount = _shape.GetNumParts();
			// Part count is an upper bound on the ring count, because parts that are too small or
			// thin down too far are dropped.
			this.Rings.Capacity = partCount;
			for (int i = 0; i < partCount; i++)
			{
				int partSize = _shape.GetPartSize(i);
				// A part whose last point is not its first (as the program draws its rectangles)
				// counts as if that closing point were stored.
				bool open = partSize > 0 && !global::LorlaRel.NDK.Units.GisDefs.GisIsSamePoint(_shape.GetPoint(i, 0), _shape.GetPoint(i, partSize - 1));
				// Counting the virtual closing point lets the loop bound partSize - 2 reach the
				// part's real last index. For example, a rectangle stored as 4 points becomes size
				// 5, the loop reads indices 1 to 3, and the closing edge uses the first point.
				if (open) partSize++;
				// Size 4 is the minimum here: three distinct points plus the closure.
				if (partSize > 3)
				{
					// area collects the shoelace sum x1*y2 - y1*x2 over kept edges and is never
					// halved. For the unit square (0,0),(1,0),(1,1),(0,1) the terms are 0+1+1+0 =
					// 2, and the sum is positive for counter-clockwise order.
					area = 0;
					this.CurrentRing = new global::App.Geometry.TopologyCache();
					this.CurrentRing.Nodes.Capacity = partSize;
					// The first node has no links yet; they are closed after the last node is
					// known.
					work.Start = new global::Objects.DelphiObject();
					work.Start.EndPoint = _shape.GetPoint(i, 0);
					work.Start.StartPoint = work.Start.EndPoint;
					work.Start.Bounds = this;
					last = work.Start.StartPoint;
					first = work.Start.StartPoint;
					work.Middle = work.Start;
					this.CurrentRing.Nodes.Add(work.Start);
					work.End = work.Start;
					// The ring extent starts at the first point and grows with each kept point.
					this.CurrentRing.BoundsExtent.XMin = first.X;
					this.CurrentRing.BoundsExtent.XMax = first.X;
					this.CurrentRing.BoundsExtent.YMin = first.Y;
					this.CurrentRing.BoundsExtent.YMax = first.Y;
					// A point is kept only when it lies at least Tolerance2 from the last kept
					// point, which drops near-duplicate vertices.
					minDistance = work.Topology.Tolerance2;
					lastIndex = 0;
					for (int e = 1; e <= partSize - 2; e++)
					{
						// For e > 1, the last read point is first measured against the kept point
						// before the last one. If that distance is below minDistance, this index
						// is passed over without being read, and lastIndex keeps its earlier
						// value.
						if (e > 1)
						{
							distance = global::LorlaRel.NDK.Units.GisDefs.GisPoint2Point(current, previous);
							if (distance < minDistance)
							{
								continue;
							}
						}
						// lastIndex is the last index that passed the first check, whether or not
						// its point was kept. The closing edge after the loop reads the point that
						// follows it.
						lastIndex = e;
						point = _shape.GetPoint(i, e);
						current = point;
						distance = global::LorlaRel.NDK.Units.GisDefs.GisPoint2Point(current, last);
						if (distance >= minDistance)
						{
							// This adds the term for the edge from the previously kept node's
							// EndPoint to the new point.
							area = area + work.End.EndPoint.X * point.Y - work.End.EndPoint.Y * point.X;
							work.Start = new global::Objects.DelphiObject();
							work.Start.EndPoint = point;
							work.Start.StartPoint = current;
							work.Start.Bounds = this;
							// An else-if is enough here because the extent started at a real
							// point, so a value below XMin cannot also lie above XMax.
							if (this.CurrentRing.BoundsExtent.XMin > current.X)
							{
								this.CurrentRing.BoundsExtent.XMin = current.X;
							}
							else if (this.CurrentRing.BoundsExtent.XMax < current.X)
							{
								this.CurrentRing.BoundsExtent.XMax = current.X;
							}
							if (this.CurrentRing.BoundsExtent.YMin > current.Y)
							{
								this.CurrentRing.BoundsExtent.YMin = current.Y;
							}
							else if (this.CurrentRing.BoundsExtent.YMax < current.Y)
							{
								this.CurrentRing.BoundsExtent.YMax = current.Y;
							}
							this.CurrentRing.Nodes.Add(work.Start);
							// previous and last move forward only when a node is kept.
							previous = last;
							last = current;
							// Last is the forward link and Sibling the backward one. These two
							// assignments chain the new node after the previous one.
							work.End.Last = work.Start;
							work.Start.Sibling = work.End;
							work.End = work.Start;
						}
					}
					// This picks the point that closes the area sum. If the last read index was
					// the final real point of a part without a stored closing point, it uses
					// first; otherwise it reads the index after lastIndex, which is the stored
					// closing point when no index was skipped.
					point = open && lastIndex + 1 == partSize - 1 ? first : _shape.GetPoint(i, lastIndex + 1);
					area = area + work.End.EndPoint.X * point.Y - work.End.EndPoint.Y * point.X;
					// Drops trailing nodes that lie within Tolerance3 of the first point, so the
					// ring does not end on a near-copy of its start. It never goes below 3 nodes.
					while (global::LorlaRel.NDK.Units.GisDefs.GisPoint2Point(first, (this.CurrentRing.Nodes[this.CurrentRing.Nodes.Count - 1] as global::Objects.DelphiObject).StartPoint) < work.Topology.Tolerance3 && this.CurrentRing.Nodes.Count >= 3)
					{
						// Each pass removes the trailing node from the list and frees it. work.End
						// and then work.Start step back through Sibling to its predecessor, so the
						// closure below links to the new last node.
						this.CurrentRing.Nodes.Delete(this.CurrentRing.Nodes.Count - 1);
						work.End = work.Start.Sibling;
						object removed = work.Start;
						global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref removed);
						work.Start = removed as global::Objects.DelphiObject;
						work.Start = work.End;
					}
					// A ring needs at least three nodes after trimming. Otherwise its cache is
					// destroyed and the part adds no ring, so RingCount can end up lower than the
					// part count.
					if (this.CurrentRing.Nodes.Count >= 3)
					{
						// Closes the circle: the first node's backward link points at the last
						// node, and the last node's forward link points at the first. Walking Last
						// from any node therefore returns to it after Nodes.Count steps.
						work.Middle.Sibling = work.Start;
						work.Start.Last = work.Middle;
						// The stored area is the unhalved sum; its sign is what ResolveRingNesting
						// tests and ReverseRing negates.
						this.CurrentRing.Area = area;
						this.CurrentRing.ParentCache = null;
						this.Rings.Add(this.CurrentRing);
						// Position is the ring's index at the moment it was added; the sorts below
						// do not change it in this class.
						this.CurrentRing.Position = this.RingCount;
						this.RingCount = this.RingCount + 1;
					}
					else
					{
						this.CurrentRing.DestroyInstance();
					}
				}
			}
			// Bounds, the current ring and the nesting are computed only when at least one ring
			// was built; otherwise Bounds keeps its default value.
			if (this.Rings.Count > 0)
			{
				this.CurrentRing = this.Rings[0] as global::App.Geometry.TopologyCache;
				this.CurrentRingIndex = 0;
				// Bounds starts from ring 0's extent and widens to cover each further ring.
				this.Bounds = (this.Rings[0] as global::App.Geometry.TopologyCache).BoundsExtent;
				for (int i = 1; i < this.Rings.Count; i++)
				{
					global::LorlaRel.NDK.TGIS_Extent ringExtent = (this.Rings[i] as global::App.Geometry.TopologyCache).BoundsExtent;
					if (this.Bounds.XMin > ringExtent.XMin)
					{
						this.Bounds.XMin = ringExtent.XMin;
					}
					if (this.Bounds.XMax < ringExtent.XMax)
					{
						this.Bounds.XMax = ringExtent.XMax;
					}
					if (this.Bounds.YMin > ringExtent.YMin)
					{
						this.Bounds.YMin = ringExtent.YMin;
					}
					if (this.Bounds.YMax < ringExtent.YMax)
					{
						this.Bounds.YMax = ringExtent.YMax;
					}
				}
				// Nesting runs for shapes not yet marked IsFixed, and always when _fixselfcross is
				// set. Because WriteToShape marks a shape fixed, rebuilding a written-back shape
				// without _fixselfcross skips this step.
				if (!_shape.IsFixed || work.IsClosed)
				{
					if (work.IsClosed)
					{
						// Splitting runs first, so the loops it cuts out take part in nesting as
						// rings of their own.
						this.SplitSelfIntersections();
					}
					global::Gis.Topology.PolygonTopology.ResolveRingNesting(ref work, this);
					// This final sort by CompareByPrimaryValue sets the ring order that callers
					// see.
					this.Rings.Sort(new global::Elrevia.Vcl.TListSortCompare(global::LorlaRel.NDK.Units.GisTopology.CompareByPrimaryValue));
					if (work.IsClosed)
					{
						// The shape is marked fixed only when the self-crossing split was
						// requested.
						_shape.IsFixed = true;
					}
				}
			}
		}


		/// <summary>
		/// Builds open chains from every part with two or more points. The first node's Sibling and
		/// the last node's Last point to the node itself, marking both ends. Points are thinned as
		/// in the closed constructor, but no area is summed, no closing point is implied, and
		/// nesting is not resolved. With _fixselfcross set, self-crossings are split into separate
		/// chains and the shape is marked fixed.
		/// </summary>
		[global::Elrevia.Delphi.TIdentifier("CreateOpen")]
		public PolygonTopology([global::System.Runtime.InteropServices.In] global::LorlaRel.NDK.TGIS_Shape _shape, [global::System.Runtime.InteropServices.In] global::LorlaRel.NDK.TGIS_Topology _topology, [global::System.Runtime.InteropServices.In] [global::System.Runtime.InteropServices.DefaultParameterValue(false)] bool _prepcontour, [global::System.Runtime.InteropServices.In] [global::System.Runtime.InteropServices.DefaultParameterValue(false)] bool _fixselfcross, [global::System.Runtime.InteropServices.In] [global::System.Runtime.InteropServices.DefaultParameterValue(global::Gis.Topology.PolygonTopology.OpenCreateMode.Default)] global::Gis.Topology.PolygonTopology.OpenCreateMode _mode)
		{
			global::LorlaRel.NDK.TGIS_Point previous = default(global::LorlaRel.NDK.TGIS_Point);
			global::Objects.DelphiObject node = null;
			double distance = 0;
			global::Objects.DelphiObject previousNode = null;
			global::LorlaRel.NDK.TGIS_Point last = default(global::LorlaRel.NDK.TGIS_Point);
			global::LorlaRel.NDK.TGIS_Point current = default(global::LorlaRel.NDK.TGIS_Point);
			global::LorlaRel.NDK.TGIS_Point point = default(global::LorlaRel.NDK.TGIS_Point);
			global::LorlaRel.NDK.TGIS_Point first = default(global::LorlaRel.NDK.TGIS_Point);
			double minDistance = 0;
			object bitmap = this.ContourBitmap;
			global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref bitmap);
			this.ContourBitmap = bitmap as global::Elrevia.Vcl.TBitmap;
			if (_prepcontour)
			{
				this.ContourBitmap = new global::Elrevia.Vcl.TBitmap();
				{
					global::Elrevia.Vcl.TBitmap contour = this.ContourBitmap;
					contour.Dormant();
					contour.PixelFormat = global::Elrevia.Vcl.TPixelFormat.pf8bit;
					contour.Width = 512;
					contour.Height = 512;
					this.Scale = _shape.PrepareContour(this.ContourBitmap, 2);
				}
			}
			else
			{
				this.Scale = global::LorlaRel.NDK.Units.GisDefs.GisPoint(0, 0);
			}
			this.Origin.X = _shape.ProjectedExtent.XMin;
			this.Origin.Y = _shape.ProjectedExtent.YMin;
			this.IsClosed = false;
			this.SnapTolerance = _topology.Tolerance3 * 0.05;
			this.InsideFlag = false;
			this.OutsideFlag = false;
			this.OnEdgeFlag = false;
			this.Rings = new global::Elrevia.Vcl.TList();
			this.RingCount = 0;
			int partCount = _shape.GetNumParts();
			this.Rings.Capacity = partCount;
			for (int i = 0; i < partCount; i++)
			{
				int partSize = _shape.GetPartSize(i);
				// Two points are the minimum for an open chain.
				if (partSize > 1)
				{
					this.CurrentRing = new global::App.Geometry.TopologyCache();
					this.CurrentRing.Nodes.Capacity = partSize;
					node = new global::Objects.DelphiObject();
					node.EndPoint = _shape.GetPoint(i, 0);
					node.StartPoint = node.EndPoint;
					node.Bounds = this;
					// The self-link on Sibling marks the chain start; FindSelfIntersection checks
					// for it to choose where to stop.
					node.Sibling = node;
					last = node.StartPoint;
					first = node.StartPoint;
					this.CurrentRing.Nodes.Add(node);
					previousNode = node;
					this.CurrentRing.BoundsExtent.XMin = first.X;
					this.CurrentRing.BoundsExtent.XMax = first.X;
					this.CurrentRing.BoundsExtent.YMin = first.Y;
					this.CurrentRing.BoundsExtent.YMax = first.Y;
					this.Tolerance = _topology.Tolerance3;
					minDistance = _topology.Tolerance2;
					// Unlike the closed build, this loop runs to the last index, since no closing
					// point is implied.
					for (int f = 1; f <= partSize - 1; f++)
					{
						point = _shape.GetPoint(i, f);
						current = point;
						// Same thinning as in the closed build: a point is skipped when it lies
						// within Tolerance2 of the kept point before the last, and otherwise kept
						// only when it lies at least Tolerance2 from the last kept point.
						if (f > 1)
						{
							distance = global::LorlaRel.NDK.Units.GisDefs.GisPoint2Point(current, previous);
							if (distance < minDistance)
							{
								continue;
							}
						}
						distance = global::LorlaRel.NDK.Units.GisDefs.GisPoint2Point(current, last);
						if (distance >= minDistance)
						{
							node = new global::Objects.DelphiObject();
							node.EndPoint = point;
							node.StartPoint = current;
							node.Bounds = this;
							if (this.CurrentRing.BoundsExtent.XMin > current.X)
							{
								this.CurrentRing.BoundsExtent.XMin = current.X;
							}
							else if (this.CurrentRing.BoundsExtent.XMax < current.X)
							{
								this.CurrentRing.BoundsExtent.XMax = current.X;
							}
							if (this.CurrentRing.BoundsExtent.YMin > current.Y)
							{
								this.CurrentRing.BoundsExtent.YMin = current.Y;
							}
							else if (this.CurrentRing.BoundsExtent.YMax < current.Y)
							{
								this.CurrentRing.BoundsExtent.YMax = current.Y;
							}
							this.CurrentRing.Nodes.Add(node);
							previous = last;
							last = current;
							// Forward link from the previous node and backward link from the new
							// one, as in the closed build.
							previousNode.Last = node;
							node.Sibling = previousNode;
							previousNode = node;
						}
					}
					// The last node's forward link points at itself. SnapToEdge, IsOnBoundary and
					// ClassifyArcs stop a walk when a node's Last is that same node.
					node.Last = node;
					// At least two nodes must survive thinning to form a chain.
					if (this.CurrentRing.Nodes.Count >= 2)
					{
						this.Rings.Add(this.CurrentRing);
						this.RingCount = this.RingCount + 1;
					}
					else
					{
						this.CurrentRing.DestroyInstance();
					}
				}
			}
			if (this.Rings.Count > 0)
			{
				this.CurrentRing = this.Rings[0] as global::App.Geometry.TopologyCache;
				this.CurrentRingIndex = 0;
				this.Bounds = (this.Rings[0] as global::App.Geometry.TopologyCache).BoundsExtent;
				for (int i = 1; i < this.Rings.Count; i++)
				{
					global::LorlaRel.NDK.TGIS_Extent ringExtent = (this.Rings[i] as global::App.Geometry.TopologyCache).BoundsExtent;
					if (this.Bounds.XMin > ringExtent.XMin)
					{
						this.Bounds.XMin = ringExtent.XMin;
					}
					if (this.Bounds.XMax < ringExtent.XMax)
					{
						this.Bounds.XMax = ringExtent.XMax;
					}
					if (this.Bounds.YMin > ringExtent.YMin)
					{
						this.Bounds.YMin = ringExtent.YMin;
					}
					if (this.Bounds.YMax < ringExtent.YMax)
					{
						this.Bounds.YMax = ringExtent.YMax;
					}
				}
				// Open chains are only split here; they are never passed through
				// ResolveRingNesting.
				if (_fixselfcross)
				{
					this.SplitSelfIntersections();
					_shape.IsFixed = true;
				}
			}
		}


		/// <summary>
		/// Forces GisTopology's static initialisation to run before this class is used; its
		/// CompareByMagnitude and CompareByPrimaryValue comparers drive the ring sorts.
		/// </summary>
		static PolygonTopology()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.Units.GisTopology).TypeHandle);
		}


		/// <summary>
		/// Class reference for PolygonTopology. Its single Instance is made in the static
		/// constructor, and its Create methods return new topologies typed as object.
		/// </summary>
		[global::System.Runtime.InteropServices.ComVisible(false)]
		[global::System.CLSCompliant(false)]
		public class PolygonTopologyClass : global::Elrevia.Delphi.ClassRef
		{


			public static global::Gis.Topology.PolygonTopology.PolygonTopologyClass Instance;


			public PolygonTopologyClass() : base()
			{
				this.FInstanceTypeHandle = typeof(global::Gis.Topology.PolygonTopology).TypeHandle;
			}


			/// <summary>
			/// Creates Instance first and then makes sure PolygonTopology's own static constructor
			/// has run.
			/// </summary>
			static PolygonTopologyClass()
			{
				global::Gis.Topology.PolygonTopology.PolygonTopologyClass.Instance = new global::Gis.Topology.PolygonTopology.PolygonTopologyClass();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::Gis.Topology.PolygonTopology).TypeHandle);
			}


			public virtual object CreateInstance()
			{
				return new global::Gis.Topology.PolygonTopology();
			}


			/// <summary>
			/// The enum type of _mode is what makes this call resolve to the closed-ring
			/// constructor.
			/// </summary>
			public virtual object CreateClosedInstance([global::System.Runtime.InteropServices.In] global::LorlaRel.NDK.TGIS_Shape _shape, [global::System.Runtime.InteropServices.In] global::LorlaRel.NDK.TGIS_Topology _topology, [global::System.Runtime.InteropServices.In] [global::System.Runtime.InteropServices.DefaultParameterValue(false)] bool _prepcontour, [global::System.Runtime.InteropServices.In] [global::System.Runtime.InteropServices.DefaultParameterValue(false)] bool _fixselfcross, [global::System.Runtime.InteropServices.In] [global::System.Runtime.InteropServices.DefaultParameterValue(global::Gis.Topology.PolygonTopology.ClosedCreateMode.Default)] global::Gis.Topology.PolygonTopology.ClosedCreateMode _mode)
			{
				return new global::Gis.Topology.PolygonTopology(_shape, _topology, _prepcontour, _fixselfcross, _mode);
			}


			/// <summary>
			/// An OpenCreateMode argument makes this call resolve to the open-chain constructor.
			/// </summary>
			public virtual object CreateOpenInstance([global::System.Runtime.InteropServices.In] global::LorlaRel.NDK.TGIS_Shape _shape, [global::System.Runtime.InteropServices.In] global::LorlaRel.NDK.TGIS_Topology _topology, [global::System.Runtime.InteropServices.In] [global::System.Runtime.InteropServices.DefaultParameterValue(false)] bool _prepcontour, [global::System.Runtime.InteropServices.In] [global::System.Runtime.InteropServices.DefaultParameterValue(false)] bool _fixselfcross, [global::System.Runtime.InteropServices.In] [global::System.Runtime.InteropServices.DefaultParameterValue(global::Gis.Topology.PolygonTopology.OpenCreateMode.Default)] global::Gis.Topology.PolygonTopology.OpenCreateMode _mode)
			{
				return new global::Gis.Topology.PolygonTopology(_shape, _topology, _prepcontour, _fixselfcross, _mode);
			}


		}


		/// <summary>
		/// Single-member enum; its type alone separates the closed constructor from the open one,
		/// which otherwise take the same parameters.
		/// </summary>
		internal enum ClosedCreateMode : byte
		{


			Default = 0,


		}


		/// <summary>
		/// Counterpart of ClosedCreateMode that selects the open-chain constructor.
		/// </summary>
		internal enum OpenCreateMode : byte
		{


			Default = 0,


		}


		/// <summary>
		/// Makes ring _i current. An index at or beyond RingCount leaves both CurrentRing and
		/// CurrentRingIndex as they were, without reporting an error.
		/// </summary>
		internal void SelectRing([global::System.Runtime.InteropServices.In] int _i)
		{
			if (_i < this.RingCount)
			{
				this.CurrentRing = this.Rings[_i] as global::App.Geometry.TopologyCache;
				this.CurrentRingIndex = _i;
			}
		}


		/// <summary>
		/// Sums node counts over the first RingCount rings. A closed ring counts one node per
		/// vertex; an open chain counts one more node than it has edges.
		/// </summary>
		internal int CountPoints()
		{
			int total = 0;
			for (int i = 0; i < this.RingCount; i++)
			{
				total = total + (this.Rings[i] as global::App.Geometry.TopologyCache).Nodes.Count;
			}
			return total;
		}


		/// <summary>
		/// Cuts every self-crossing out of each ring as a ring of its own, and returns true when at
		/// least one cut was made. It reads Rings[0] before any check, so it needs at least one
		/// ring, which both constructors ensure before calling it.
		/// </summary>
		internal bool SplitSelfIntersections()
		{
			global::bk.SplitState state = default(global::bk.SplitState);
			global::App.Geometry.TopologyCache split = null;
			bool result = false;
			int index = 0;
			do
			{
				global::App.Geometry.TopologyCache ring = this.Rings[index] as global::App.Geometry.TopologyCache;
				if (ring.Nodes.Count > 3)
				{
					if (ring.ExtentBuffer == null)
					{
						// ExtentBuffer is built only when it is null. ReverseRing and ClearCache
						// set it to null, so a later call rebuilds it.
						ring.UpdateExtents(this.Tolerance, 0, true);
					}
					// The same ring is searched again after each cut, until FindSelfIntersection
					// finds no crossing.
					while (global::Gis.Topology.PolygonTopology.FindSelfIntersection(ref state, this, index))
					{
						// The cut-off loop is appended; because the outer condition rereads
						// RingCount, the loop is searched for crossings as well.
						split = global::Gis.Topology.PolygonTopology.ExtractLoop(this, index);
						split.UpdateExtents(this.Tolerance, 0, true);
						this.Rings.Add(split);
						this.RingCount++;
						result = true;
					}
				}
				index++;
			} while (index < this.RingCount);
			return result;
		}


		/// <summary>
		/// Finds where segment _e1 to _e1.Last crosses segment _e2 to _e2.Last, using StartPoint
		/// coordinates. For example, (0,0)-(2,2) against (0,2)-(2,0) gives denominator -8, t = -4 /
		/// -8 = 0.5 and s = 0.5, so _p becomes (1,1). Touching at an endpoint counts as a crossing.
		/// </summary>
		internal bool IntersectSegments([global::System.Runtime.InteropServices.In] global::Objects.DelphiObject _e1, [global::System.Runtime.InteropServices.In] global::Objects.DelphiObject _e2, ref global::LorlaRel.NDK.TGIS_Point _p)
		{
			global::Objects.DelphiObject end1 = _e1.Last;
			global::Objects.DelphiObject end2 = _e2.Last;
			// The denominator is the cross product of the two directions. Zero means parallel or
			// collinear, and such pairs report no crossing even when they overlap.
			double denominator = (end1.StartPoint.X - _e1.StartPoint.X) * (end2.StartPoint.Y - _e2.StartPoint.Y) - (end1.StartPoint.Y - _e1.StartPoint.Y) * (end2.StartPoint.X - _e2.StartPoint.X);
			double t = 0;
			bool result = false;
			if (denominator != 0)
			{
				t = ((_e1.StartPoint.Y - _e2.StartPoint.Y) * (end2.StartPoint.X - _e2.StartPoint.X) - (_e1.StartPoint.X - _e2.StartPoint.X) * (end2.StartPoint.Y - _e2.StartPoint.Y)) / denominator;
				// t is the position along _e1 and s the position along _e2; both must lie in [0,
				// 1], endpoints included.
				if (t >= 0 && t <= 1)
				{
					double s = ((_e1.StartPoint.Y - _e2.StartPoint.Y) * (end1.StartPoint.X - _e1.StartPoint.X) - (_e1.StartPoint.X - _e2.StartPoint.X) * (end1.StartPoint.Y - _e1.StartPoint.Y)) / denominator;
					if (s >= 0 && s <= 1)
					{
						// The crossing is placed on _e1 at parameter t.
						_p.X = _e1.StartPoint.X + t * (end1.StartPoint.X - _e1.StartPoint.X);
						_p.Y = _e1.StartPoint.Y + t * (end1.StartPoint.Y - _e1.StartPoint.Y);
						result = true;
					}
					else
					{
						result = false;
					}
				}
				else
				{
					result = false;
				}
			}
			else
			{
				result = false;
			}
			return result;
		}


		/// <summary>
		/// Destroys each ring still listed, then frees the list and the raster. The IsDisposed
		/// guard makes a repeated call do nothing.
		/// </summary>
		public virtual void Dispose()
		{
			if (!this.IsDisposed)
			{
				if (this.Rings != null)
				{
					// Walks from the last ring to the first through CurrentRing, so CurrentRing
					// ends on ring 0.
					for (int i = this.RingCount - 1; i >= 0; i--)
					{
						this.CurrentRing = this.Rings[i] as global::App.Geometry.TopologyCache;
						if (this.CurrentRing != null)
						{
							this.CurrentRing.DestroyInstance();
						}
					}
					object ringList = this.Rings;
					global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref ringList);
					this.Rings = ringList as global::Elrevia.Vcl.TList;
				}
				object bitmap = this.ContourBitmap;
				global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref bitmap);
				this.ContourBitmap = bitmap as global::Elrevia.Vcl.TBitmap;
				this.IsDisposed = true;
			}
		}


		/// <summary>
		/// Empties the ring list without destroying the ring objects, sets RingCount to zero and
		/// frees the raster. CurrentRing and Bounds keep their values.
		/// </summary>
		public void Clear()
		{
			if (this.Rings != null)
			{
				this.Rings.Clear();
			}
			this.RingCount = 0;
			object bitmap = this.ContourBitmap;
			global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref bitmap);
			this.ContourBitmap = bitmap as global::Elrevia.Vcl.TBitmap;
		}


		/// <summary>
		/// Drops each ring's ExtentBuffer; SplitSelfIntersections then rebuilds the buffer because
		/// it is null.
		/// </summary>
		public void ClearCache()
		{
			for (int i = this.RingCount - 1; i >= 0; i--)
			{
				global::App.Geometry.TopologyCache ring = this.Rings[i] as global::App.Geometry.TopologyCache;
				ring.ExtentBuffer = null;
			}
		}


		/// <summary>
		/// Replaces the shape's geometry with one part per ring and marks the shape IsFixed. A null
		/// shape or a topology with no nodes leaves the shape untouched. Each node's EndPoint is
		/// written, not its StartPoint, so positions set by SnapToEdge do not reach the shape.
		/// </summary>
		public void WriteToShape(ref global::LorlaRel.NDK.TGIS_Shape _shape)
		{
			if (_shape != null && this.CountPoints() != 0)
			{
				// Lock and Unlock bracket the rewrite so the shape's extent is handled once around
				// the whole change.
				_shape.Lock(global::LorlaRel.NDK.TGIS_Lock.gisLockExtent);
				_shape.IsFixed = true;
				// Reset removes the old parts before the rings are written as new ones.
				_shape.Reset();
				for (int n = 0; n < this.RingCount; n++)
				{
					global::App.Geometry.TopologyCache ring = this.Rings[n] as global::App.Geometry.TopologyCache;
					_shape.AddPart();
					// Polygon shapes receive their points through AddPointUnconditional; every
					// other shape type goes through AddPoint.
					if (_shape.ShapeType == global::LorlaRel.NDK.TGIS_ShapeType.gisShapeTypePolygon)
					{
						for (int c = 0; c < ring.Nodes.Count; c++)
						{
							(_shape as global::LorlaRel.NDK.TGIS_ShapePolygon).AddPointUnconditional((ring.Nodes[c] as global::Objects.DelphiObject).EndPoint);
						}
					}
					else
					{
						for (int c = 0; c < ring.Nodes.Count; c++)
						{
							_shape.AddPoint((ring.Nodes[c] as global::Objects.DelphiObject).EndPoint);
						}
					}
				}
				_shape.Unlock();
			}
		}


		/// <summary>
		/// Clears the per-node state that crossing detection, combining and ClassifyArcs use:
		/// activity and dirty marks, left and right labels, the Child partner and the other links.
		/// It leaves CurrentRing on the last ring visited.
		/// </summary>
		public void ResetNodeFlags()
		{
			if (this.Rings != null)
			{
				for (int f = 0; f < this.RingCount; f++)
				{
					this.CurrentRing = this.Rings[f] as global::App.Geometry.TopologyCache;
					if (this.CurrentRing != null)
					{
						for (int b = 0; b < this.CurrentRing.Nodes.Count; b++)
						{
							global::Objects.DelphiObject node = this.CurrentRing.Nodes[b] as global::Objects.DelphiObject;
							node.IsActive = false;
							node.IsDirty = false;
							node.LeftType = 0;
							node.RightType = 0;
							node.Child = null;
							node.Items = null;
							node.LeftLink = null;
							node.RightLink = null;
							node.Owner = null;
							node.Target = null;
						}
					}
				}
			}
		}


		/// <summary>
		/// Appends a ring without copying it and without updating Bounds, which is why
		/// ResolveRingNesting sets Bounds on its wrappers itself. The first ring added becomes
		/// CurrentRing.
		/// </summary>
		public void AddRing([global::System.Runtime.InteropServices.In] global::App.Geometry.TopologyCache _ring)
		{
			this.Rings.Add(_ring);
			this.RingCount++;
			if (this.Rings.Count == 1)
			{
				this.CurrentRing = _ring;
			}
		}


		[global::System.ComponentModel.Browsable(false)]
		public bool Tracking
		{
			get
			{
				bool Result = this.TrackingFlag;
				return Result;
			}
			set
			{
				this.TrackingFlag = value;
			}
		}


		[global::System.ComponentModel.Browsable(false)]
		public int TotalRings
		{
			get
			{
				int Result = this.RingCount;
				return Result;
			}
		}


		/// <summary>
		/// Recomputed by walking every ring on each read.
		/// </summary>
		[global::System.ComponentModel.Browsable(false)]
		public int PointTotal
		{
			get
			{
				int Result = this.CountPoints();
				return Result;
			}
		}


		[global::System.ComponentModel.Browsable(false)]
		public global::App.Geometry.TopologyCache Current
		{
			get
			{
				global::App.Geometry.TopologyCache Result = this.CurrentRing;
				return Result;
			}
		}


		/// <summary>
		/// Setting this goes through SelectRing, so an index at or beyond RingCount is ignored.
		/// </summary>
		[global::System.ComponentModel.Browsable(false)]
		public int CurrentIndex
		{
			get
			{
				int Result = this.CurrentRingIndex;
				return Result;
			}
			[param: global::System.Runtime.InteropServices.In]
			set
			{
				this.SelectRing(value);
			}
		}


		[global::System.ComponentModel.Browsable(false)]
		public global::LorlaRel.NDK.TGIS_Extent Extent
		{
			get
			{
				global::LorlaRel.NDK.TGIS_Extent Result = this.Bounds;
				return Result;
			}
		}


		/// <summary>
		/// HasOnEdge, HasInside, HasOutside and the three totals below all report results from the
		/// last ClassifyArcs call.
		/// </summary>
		[global::System.ComponentModel.Browsable(false)]
		public bool HasOnEdge
		{
			get
			{
				bool Result = this.OnEdgeFlag;
				return Result;
			}
		}


		[global::System.ComponentModel.Browsable(false)]
		public bool HasInside
		{
			get
			{
				bool Result = this.InsideFlag;
				return Result;
			}
		}


		[global::System.ComponentModel.Browsable(false)]
		public bool HasOutside
		{
			get
			{
				bool Result = this.OutsideFlag;
				return Result;
			}
		}


		/// <summary>
		/// Returns PointCache as stored, without computing it; use CalculatePointCount to fill it.
		/// </summary>
		[global::System.ComponentModel.Browsable(false)]
		public int CachedPointCount
		{
			get
			{
				int Result = this.PointCache;
				return Result;
			}
		}


		[global::System.ComponentModel.Browsable(false)]
		public int OnEdgeTotal
		{
			get
			{
				int Result = this.OnEdgeCount;
				return Result;
			}
		}


		[global::System.ComponentModel.Browsable(false)]
		public int InsideTotal
		{
			get
			{
				int Result = this.InsideCount;
				return Result;
			}
		}


		[global::System.ComponentModel.Browsable(false)]
		public int OutsideTotal
		{
			get
			{
				int Result = this.OutsideCount;
				return Result;
			}
		}


		/// <summary>
		/// Frees this object through TObjectHelper.Free. ResolveRingNesting frees each temporary
		/// wrapper's ring list before calling this on the wrapper.
		/// </summary>
		public void Release()
		{
			global::Elrevia.Delphi.TObjectHelper.Free(this);
		}


		/// <summary>
		/// This method and the static helpers below forward to TObjectHelper for class identity,
		/// parent class, inheritance, method lookup, field lookup and message dispatch.
		/// </summary>
		[return: global::Elrevia.Delphi.TAliasType(typeof(global::Elrevia.Delphi.ClassRef))]
		public global::Elrevia.Delphi.ClassRef GetClassType()
		{
			return global::Elrevia.Delphi.TObjectHelper.ClassType(this);
		}


		[global::Elrevia.Delphi.TMethodAttribute(4)]
		public static string GetClassName(global::Gis.Topology.PolygonTopology.PolygonTopologyClass _typeinfo)
		{
			return global::Elrevia.Delphi.TObjectHelper.ClassName(_typeinfo);
		}


		[global::Elrevia.Delphi.TMethodAttribute(4)]
		public static bool IsClassNamed(global::Gis.Topology.PolygonTopology.PolygonTopologyClass _typeinfo, [global::System.Runtime.InteropServices.In] string _typename)
		{
			return global::Elrevia.Delphi.TObjectHelper.ClassNameIs(_typeinfo, _typename);
		}


		[global::Elrevia.Delphi.TMethodAttribute(4)]
		[return: global::Elrevia.Delphi.TAliasType(typeof(global::Elrevia.Delphi.ClassRef))]
		public static global::Elrevia.Delphi.ClassRef GetClassParent(global::Gis.Topology.PolygonTopology.PolygonTopologyClass _typeinfo)
		{
			return global::Elrevia.Delphi.TObjectHelper.ClassParent(_typeinfo);
		}


		[global::Elrevia.Delphi.TMethodAttribute(4)]
		public static global::System.Type GetClassInfo(global::Gis.Topology.PolygonTopology.PolygonTopologyClass _typeinfo)
		{
			return global::Elrevia.Delphi.TObjectHelper.ClassInfo(_typeinfo);
		}


		[global::Elrevia.Delphi.TMethodAttribute(4)]
		public static bool InheritsFromClass(global::Gis.Topology.PolygonTopology.PolygonTopologyClass _typeinfo, global::Elrevia.Delphi.ClassRef _parenttype)
		{
			return global::Elrevia.Delphi.TObjectHelper.InheritsFrom(_typeinfo, _parenttype);
		}


		[global::Elrevia.Delphi.TMethodAttribute(4)]
		public static global::System.Reflection.MemberInfo FindMethodAddress(global::Gis.Topology.PolygonTopology.PolygonTopologyClass _typeinfo, [global::System.Runtime.InteropServices.In] string _methodname)
		{
			return global::Elrevia.Delphi.TObjectHelper.MethodAddress(_typeinfo, _methodname);
		}


		[global::Elrevia.Delphi.TMethodAttribute(4)]
		public static string GetMethodName(global::Gis.Topology.PolygonTopology.PolygonTopologyClass _typeinfo, global::System.Reflection.MemberInfo _addr)
		{
			return global::Elrevia.Delphi.TObjectHelper.MethodName(_typeinfo, _addr);
		}


		public object GetFieldAddress([global::System.Runtime.InteropServices.In] string _field)
		{
			return global::Elrevia.Delphi.TObjectHelper.FieldAddress(this, _field);
		}


		public void DispatchMessage(ref object _message)
		{
			global::Elrevia.Delphi.TObjectHelper.Dispatch(this, ref _message);
		}


		/// <summary>
		/// Reverses a ring's direction in place. It negates Area, flips IsLocked, drops
		/// ExtentBuffer, and swaps nodes pairwise from both ends while exchanging each node's
		/// Sibling and Last. With 4 nodes the pairs are (0,3) and (1,2); with 5 nodes they are
		/// (0,4) and (1,3), and node 2 then only has its links exchanged.
		/// </summary>
		private static void ReverseRing([global::System.Runtime.InteropServices.In] ref global::App.Topology.TopologyRecord _self, [global::System.Runtime.InteropServices.In] global::App.Geometry.TopologyCache _contour)
		{
			if (_contour.ExtentBuffer != null)
			{
				_contour.ExtentBuffer = null;
			}
			_contour.Area = -_contour.Area;
			_contour.IsLocked = !_contour.IsLocked;
			// j starts at the last node and i at the first; the two move toward each other.
			int j = _contour.Nodes.Count - 1;
			int i = 0;
			do
			{
				_self.Start = _contour.Nodes[i] as global::Objects.DelphiObject;
				_self.End = _self.Start.Sibling;
				_self.Start.Sibling = _self.Start.Last;
				_self.Start.Last = _self.End;
				_self.Middle = _contour.Nodes[j] as global::Objects.DelphiObject;
				_self.End = _self.Middle.Sibling;
				_self.Middle.Sibling = _self.Middle.Last;
				_self.Middle.Last = _self.End;
				_contour.Nodes[i] = _self.Middle;
				_contour.Nodes[j] = _self.Start;
				i++;
				j--;
			} while (i < j);
			// With an odd count, the middle node keeps its list position and only has its links
			// exchanged.
			if (i == j)
			{
				_self.Start = _contour.Nodes[i] as global::Objects.DelphiObject;
				_self.End = _self.Start.Sibling;
				_self.Start.Sibling = _self.Start.Last;
				_self.Start.Last = _self.End;
			}
		}


		/// <summary>
		/// Orders rings and sets containment and orientation. After a sort, the first ring is given
		/// a non-positive area. Each later ring is then tested against the earlier rings whose
		/// extents overlap it, by intersecting the two rings through CombineGraphs. Depending on
		/// the result, the ring is recorded as a child of the candidate, left unparented, or
		/// replaced by the difference and overlap pieces, in which case the scan restarts. Rings
		/// that end with no parent are given a non-positive area.
		/// </summary>
		private static void ResolveRingNesting([global::System.Runtime.InteropServices.In] ref global::App.Topology.TopologyRecord _self, [global::System.Runtime.InteropServices.In] global::Gis.Topology.PolygonTopology _shape)
		{
			for (int k = 0; k < _shape.Rings.Count; k++)
			{
				(_shape.Rings[0] as global::App.Geometry.TopologyCache).ParentCache = null;
			}
			int startRing = 1;
			int startCandidate = 0;
			bool restart = false;
			do
			{
				restart = false;
				// The sort runs again on every pass, so rings added by a replacement are placed
				// before the scan resumes.
				_shape.Rings.Sort(new global::Elrevia.Vcl.TListSortCompare(global::LorlaRel.NDK.Units.GisTopology.CompareByMagnitude));
				_shape.CurrentRing = _shape.Rings[0] as global::App.Geometry.TopologyCache;
				bool reversed = false;
				// The first ring after sorting is made non-positive; reversed records this for the
				// early exit below.
				if (_shape.CurrentRing.Area > 0)
				{
					ReverseRing(ref _self, _shape.CurrentRing);
					reversed = true;
				}
				else
				{
					reversed = false;
				}
				// When the topology is not marked dirty and no self-crossing split was requested,
				// no pair is tested. The remaining rings are reversed only if the first one was,
				// so that their relative orientation is kept.
				if (!_self.Topology.IsDirty && !_self.IsClosed)
				{
					if (reversed)
					{
						for (int k = 1; k < _shape.Rings.Count; k++)
						{
							ReverseRing(ref _self, _shape.Rings[k] as global::App.Geometry.TopologyCache);
						}
					}
					break;
				}
				int lastRing = _shape.Rings.Count - 1;
				// startRing and startCandidate let a restarted pass resume at the ring and
				// candidate where the previous pass stopped, instead of starting over.
				for (int ringIndex = startRing; ringIndex <= lastRing; ringIndex++)
				{
					startRing = ringIndex;
					global::App.Geometry.TopologyCache ring = _shape.Rings[ringIndex] as global::App.Geometry.TopologyCache;
					global::LorlaRel.NDK.TGIS_Extent ringExtent = ring.BoundsExtent;
					for (int candidateIndex = startCandidate; candidateIndex <= ringIndex - 1; candidateIndex++)
					{
						startCandidate = candidateIndex;
						global::App.Geometry.TopologyCache candidate = _shape.Rings[candidateIndex] as global::App.Geometry.TopologyCache;
						global::LorlaRel.NDK.TGIS_Extent candidateExtent = candidate.BoundsExtent;
						// A candidate whose extent does not touch the ring's extent cannot contain
						// it and is skipped.
						if (ringExtent.XMin > candidateExtent.XMax || ringExtent.YMin > candidateExtent.YMax || ringExtent.XMax < candidateExtent.XMin || ringExtent.YMax < candidateExtent.YMin)
						{
							continue;
						}
						// The earlier parent is kept so that it can be restored when this
						// candidate turns out not to hold the ring.
						global::App.Geometry.TopologyCache previousParent = ring.ParentCache;
						ring.ParentCache = _shape.Rings[candidateIndex] as global::App.Geometry.TopologyCache;
						// A fresh combiner and two single-ring wrappers are built for each pair;
						// every branch below frees them.
						global::LorlaRel.NDK.TGIS_Topology combiner = new global::LorlaRel.NDK.TGIS_Topology();
						combiner.Tolerance = _self.Topology.Tolerance;
						global::Gis.Topology.PolygonTopology parentPart = new global::Gis.Topology.PolygonTopology();
						parentPart.Tolerance = _self.Topology.Tolerance3;
						parentPart.SnapTolerance = parentPart.Tolerance * 0.05;
						global::Gis.Topology.PolygonTopology ringPart = new global::Gis.Topology.PolygonTopology();
						parentPart.IsClosed = true;
						ringPart.IsClosed = true;
						ringPart.Tolerance = parentPart.Tolerance;
						ringPart.SnapTolerance = parentPart.SnapTolerance;
						// Both rings are given a non-positive area before they are combined.
						if (ring.ParentCache.Area > 0)
						{
							ReverseRing(ref _self, ring.ParentCache);
						}
						parentPart.AddRing(ring.ParentCache);
						ring.ParentCache.SetRingSource(parentPart);
						parentPart.Bounds = ring.ParentCache.BoundsExtent;
						if (ring.Area > 0)
						{
							ReverseRing(ref _self, ring);
						}
						ringPart.AddRing(ring);
						ring.SetRingSource(ringPart);
						ringPart.Bounds = ring.BoundsExtent;
						// Intersection of the candidate and the ring.
						global::Gis.Topology.PolygonTopology common = combiner.CombineGraphs(parentPart, ringPart, global::LorlaRel.NDK.TGIS_TopologyCombineType.gisTopologyCombineTypeIntersection) as global::Gis.Topology.PolygonTopology;
						// Per-node state on both inputs is cleared after the combine, before the
						// rings are used again.
						parentPart.ResetNodeFlags();
						ringPart.ResetNodeFlags();
						// With a null intersection, both rings return to _shape as their source,
						// the candidate's orientation is restored if its own parent has a negative
						// area, and the ring gets back its earlier parent. The ring is reversed
						// when that earlier parent has a negative area.
						if (common == null)
						{
							ring.SetRingSource(_shape);
							ring.ParentCache.SetRingSource(_shape);
							if (ring.ParentCache.ParentCache != null && ring.ParentCache.ParentCache.Area < 0)
							{
								ReverseRing(ref _self, ring.ParentCache);
							}
							if (previousParent != null)
							{
								ring.ParentCache = previousParent;
								if (previousParent.Area < 0)
								{
									ReverseRing(ref _self, ring);
								}
							}
							else
							{
								ring.ParentCache = null;
							}
							// The wrapper's ring list is freed first and the wrapper after it; the
							// rings it listed remain in _shape.Rings.
							object parentList = parentPart.Rings;
							global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref parentList);
							parentPart.Rings = parentList as global::Elrevia.Vcl.TList;
							parentPart.Release();
							object ringList = ringPart.Rings;
							global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref ringList);
							ringPart.Rings = ringList as global::Elrevia.Vcl.TList;
							ringPart.Release();
							combiner.Free();
						}
						else
						{
							// A single-ring overlap whose area matches the ring's freshly computed
							// area means the ring lies wholly inside the candidate. For example,
							// areas of -20 and -20.001 with a SnapTolerance of 0.005 differ by
							// 0.001, so they count as equal.
							if (common.RingCount == 1)
							{
								ring.CalcArea();
								if (System.Math.Abs(ring.Area - common.CurrentRing.Area) < _shape.SnapTolerance)
								{
									common.Release();
									ring.SetRingSource(_shape);
									ring.ParentCache.SetRingSource(_shape);
									// The candidate stays the parent. Orientation is chosen from
									// the candidate's parent: if that parent has a negative area
									// the candidate is reversed, otherwise the ring is. Without a
									// grandparent, the ring is reversed when the candidate has a
									// negative area.
									if (candidate.ParentCache != null)
									{
										if (candidate.ParentCache.Area < 0)
										{
											ReverseRing(ref _self, candidate);
										}
										else
										{
											ReverseRing(ref _self, ring);
										}
									}
									else if (ring.ParentCache.Area < 0)
									{
										ReverseRing(ref _self, ring);
									}
									object parentList = parentPart.Rings;
									global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref parentList);
									parentPart.Rings = parentList as global::Elrevia.Vcl.TList;
									parentPart.Release();
									object ringList = ringPart.Rings;
									global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref ringList);
									ringPart.Rings = ringList as global::Elrevia.Vcl.TList;
									ringPart.Release();
									combiner.Free();
									// continue moves on to the next candidate and keeps
									// ParentCache set to this candidate.
									continue;
								}
							}
							// Part of the ring that lies outside the overlap.
							global::Gis.Topology.PolygonTopology remainder = combiner.CombineGraphs(ringPart, common, global::LorlaRel.NDK.TGIS_TopologyCombineType.gisTopologyCombineTypeDifference) as global::Gis.Topology.PolygonTopology;
							// With no remainder, the candidate's orientation is restored if needed
							// and the ring is left unparented.
							if (remainder == null)
							{
								ringPart.ResetNodeFlags();
								ring.SetRingSource(_shape);
								ring.ParentCache.SetRingSource(_shape);
								if (ring.ParentCache.ParentCache != null && ring.ParentCache.ParentCache.Area < 0)
								{
									ReverseRing(ref _self, ring.ParentCache);
								}
								ring.ParentCache = null;
								common.Release();
								object parentList = parentPart.Rings;
								global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref parentList);
								parentPart.Rings = parentList as global::Elrevia.Vcl.TList;
								parentPart.Release();
								object ringList = ringPart.Rings;
								global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref ringList);
								ringPart.Rings = ringList as global::Elrevia.Vcl.TList;
								ringPart.Release();
								combiner.Free();
							}
							else
							{
								// A partial overlap replaces the ring: it is destroyed and
								// deleted, and the remainder pieces and the overlap pieces take
								// its place.
								common.ResetNodeFlags();
								ring.DestroyInstance();
								// Scanning resumes at this index, which now holds a different
								// ring; the index is kept at 1 or above because ring 0 has no
								// earlier candidates.
								_shape.Rings.Delete(ringIndex);
								startRing = ringIndex;
								if (startRing == 0)
								{
									startRing = startRing + 1;
								}
								_shape.RingCount = _shape.RingCount - 1;
								int remainderCount = remainder.Rings.Count;
								// Remainder rings are appended with _shape as their source, and
								// RingCount grows by their number.
								for (int k = 0; k < remainderCount; k++)
								{
									(remainder.Rings[k] as global::App.Geometry.TopologyCache).SetRingSource(_shape);
									_shape.Rings.Add(remainder.Rings[k]);
								}
								_shape.RingCount += remainder.Rings.Count;
								object remainderList = remainder.Rings;
								global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref remainderList);
								remainder.Rings = remainderList as global::Elrevia.Vcl.TList;
								remainder.Release();
								int commonCount = common.Rings.Count;
								// Overlap rings are appended reversed, with the candidate as their
								// parent.
								for (int k = 0; k < commonCount; k++)
								{
									(common.Rings[k] as global::App.Geometry.TopologyCache).SetRingSource(_shape);
									ReverseRing(ref _self, common.Rings[k] as global::App.Geometry.TopologyCache);
									_shape.Rings.Add(common.Rings[k]);
									(common.Rings[k] as global::App.Geometry.TopologyCache).ParentCache = candidate;
								}
								_shape.RingCount += common.Rings.Count;
								object commonList = common.Rings;
								global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref commonList);
								common.Rings = commonList as global::Elrevia.Vcl.TList;
								common.Release();
								object parentList = parentPart.Rings;
								global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref parentList);
								parentPart.Rings = parentList as global::Elrevia.Vcl.TList;
								parentPart.Release();
								object ringList = ringPart.Rings;
								global::LorlaRel.NDK.Units.GisDefs.FreeObject(ref ringList);
								ringPart.Rings = ringList as global::Elrevia.Vcl.TList;
								ringPart.Release();
								combiner.Free();
								// The pass stops here, and the do-while re-sorts and resumes
								// because the ring list has changed.
								restart = true;
								break;
							}
						}
					}
					if (restart)
					{
						break;
					}
					// Each new ring starts its candidate scan from the first ring.
					startCandidate = 0;
					// A ring left without a parent is given a non-positive area, like the first
					// ring.
					if (ring.ParentCache == null && ring.Area > 0)
					{
						ReverseRing(ref _self, ring);
					}
				}
			} while (restart);
		}


		/// <summary>
		/// Cuts one self-crossing loop out of ring _i and returns it as a new ring. It relies on
		/// the Child pair set by FindSelfIntersection, both of whose nodes lie on the crossing
		/// point.
		/// </summary>
		private static global::App.Geometry.TopologyCache ExtractLoop([global::System.Runtime.InteropServices.In] global::Gis.Topology.PolygonTopology _obj, [global::System.Runtime.InteropServices.In] int _i)
		{
			_obj.WasSplit = true;
			global::Objects.DelphiObject node = null;
			global::Objects.DelphiObject scan = null;
			global::App.Geometry.TopologyCache loop = new global::App.Geometry.TopologyCache();
			global::App.Geometry.TopologyCache ring = _obj.Rings[_i] as global::App.Geometry.TopologyCache;
			scan = ring.Nodes[0] as global::Objects.DelphiObject;
			global::Objects.DelphiObject start = null;
			global::Objects.DelphiObject before = null;
			global::Objects.DelphiObject closing = null;
			int index = 0;
			node = scan;
			// Walks forward from the first node to the first node that has a Child; index follows
			// that node's list position.
			while (node.Child == null)
			{
				node = node.Last;
				index++;
			}
			start = node;
			loop.BoundsExtent.XMin = node.StartPoint.X;
			loop.BoundsExtent.YMin = node.StartPoint.Y;
			loop.BoundsExtent.XMax = node.StartPoint.X;
			loop.BoundsExtent.YMax = node.StartPoint.Y;
			double area = 0;
			do
			{
				// Moves nodes into the loop until the walk reaches start's partner.
				loop.Nodes.Add(node);
				if (loop.BoundsExtent.XMin > node.StartPoint.X)
				{
					loop.BoundsExtent.XMin = node.StartPoint.X;
				}
				else if (loop.BoundsExtent.XMax < node.StartPoint.X)
				{
					loop.BoundsExtent.XMax = node.StartPoint.X;
				}
				if (loop.BoundsExtent.YMin > node.StartPoint.Y)
				{
					loop.BoundsExtent.YMin = node.StartPoint.Y;
				}
				else if (loop.BoundsExtent.YMax < node.StartPoint.Y)
				{
					loop.BoundsExtent.YMax = node.StartPoint.Y;
				}
				// Deleting at the same index works because removing a node shifts the next one in
				// the list into that slot, as long as the list order follows the Last links.
				ring.Nodes.Delete(index);
				node = node.Last;
				// Adds the shoelace term for the edge arriving at node. Because the partner sits
				// on the same point as start, the finished sum is the closed loop's sum.
				area = area + node.Sibling.StartPoint.X * node.StartPoint.Y - node.Sibling.StartPoint.Y * node.StartPoint.X;
			} while (!object.Equals(node, start.Child));
			// Both crossing nodes lose their partner and active marks, so the next search does not
			// find this crossing again.
			start.Child = null;
			start.IsActive = false;
			node.Child = null;
			node.IsActive = false;
			// The partner node, which stays in the ring, is joined to start's old predecessor, so
			// the ring now bypasses the loop.
			before = node.Sibling;
			node.Sibling = start.Sibling;
			start.Sibling.Last = node;
			// For closed rings the loop is closed onto start and its area is moved from the ring
			// to the loop.
			if (_obj.IsClosed)
			{
				loop.Area = area;
				ring.Area = ring.Area - area;
				start.Sibling = before;
				before.Last = start;
			}
			else
			{
				// For open chains the loop is not closed. A copy of start is appended as a
				// self-linked end node after the loop's last node.
				closing = new global::Objects.DelphiObject();
				closing.EndPoint = start.EndPoint;
				closing.StartPoint = start.StartPoint;
				closing.Bounds = start.Bounds;
				closing.Last = closing;
				closing.Sibling = before;
				before.Last = closing;
				loop.Nodes.Add(closing);
			}
			// The ring's extent is recomputed by walking Last from its new first node, because the
			// cut nodes may have set the old extent.
			scan = ring.Nodes[0] as global::Objects.DelphiObject;
			ring.BoundsExtent.XMin = scan.StartPoint.X;
			ring.BoundsExtent.YMin = scan.StartPoint.Y;
			ring.BoundsExtent.XMax = scan.StartPoint.X;
			ring.BoundsExtent.YMax = scan.StartPoint.Y;
			for (int k = 1; k <= ring.Nodes.Count - 1; k++)
			{
				scan = scan.Last;
				if (ring.BoundsExtent.XMin > scan.StartPoint.X)
				{
					ring.BoundsExtent.XMin = scan.StartPoint.X;
				}
				else if (ring.BoundsExtent.XMax < scan.StartPoint.X)
				{
					ring.BoundsExtent.XMax = scan.StartPoint.X;
				}
				if (ring.BoundsExtent.YMin > scan.StartPoint.Y)
				{
					ring.BoundsExtent.YMin = scan.StartPoint.Y;
				}
				else if (ring.BoundsExtent.YMax < scan.StartPoint.Y)
				{
					ring.BoundsExtent.YMax = scan.StartPoint.Y;
				}
			}
			return loop;
		}


		/// <summary>
		/// Searches ring _contour for the first pair of non-adjacent segments that cross. It marks
		/// or inserts a node on each segment at the crossing, pairs them through Child, and returns
		/// true; it returns false when no pair crosses or the ring has three nodes or fewer. New
		/// nodes are kept in _state.RuubiQy8j while they are linked in.
		/// </summary>
		private static bool FindSelfIntersection([global::System.Runtime.InteropServices.In] ref global::bk.SplitState _state, [global::System.Runtime.InteropServices.In] global::Gis.Topology.PolygonTopology _context, [global::System.Runtime.InteropServices.In] int _contour)
		{
			global::LorlaRel.NDK.TGIS_Point crossing = default(global::LorlaRel.NDK.TGIS_Point);
			bool found = false;
			global::App.Geometry.TopologyCache ring = _context.Rings[_contour] as global::App.Geometry.TopologyCache;
			if (ring.Nodes.Count > 3)
			{
				global::Objects.DelphiObject firstHit = null;
				global::Objects.DelphiObject secondHit = null;
				global::Objects.DelphiObject firstNode = ring.Nodes[0] as global::Objects.DelphiObject;
				global::Objects.DelphiObject segment = firstNode;
				global::Objects.DelphiObject other = firstNode.Last;
				global::Objects.DelphiObject stopNode = null;
				// A first node that links back to itself starts an open chain, so the walk stops
				// at the last node. A closed ring stops on returning to its first node.
				if (object.Equals(firstNode.Sibling, firstNode))
				{
					stopNode = ring.Nodes[ring.Nodes.Count - 1] as global::Objects.DelphiObject;
				}
				else
				{
					stopNode = firstNode;
				}
				int segmentIndex = 1;
				do
				{
					// other starts two segments after segment, because the segment right after it
					// shares a vertex and always touches it.
					other = other.Last;
					// insertIndex is the list position just after other, and extentIndex selects
					// the ExtentBuffer box for the current other position.
					int insertIndex = segmentIndex + 2;
					int extentIndex = segmentIndex + 1;
					do
					{
						// When the segment lies wholly to one side of that box, the inner scan
						// stops for this segment.
						if (segment.StartPoint.X < ring.ExtentBuffer[extentIndex].XMin && segment.Last.StartPoint.X < ring.ExtentBuffer[extentIndex].XMin || segment.StartPoint.X > ring.ExtentBuffer[extentIndex].XMax && segment.Last.StartPoint.X > ring.ExtentBuffer[extentIndex].XMax || segment.StartPoint.Y < ring.ExtentBuffer[extentIndex].YMin && segment.Last.StartPoint.Y < ring.ExtentBuffer[extentIndex].YMin || segment.StartPoint.Y > ring.ExtentBuffer[extentIndex].YMax && segment.Last.StartPoint.Y > ring.ExtentBuffer[extentIndex].YMax)
						{
							break;
						}
						// A pair where other ends at segment's start shares a vertex and is not a
						// crossing.
						if (segment.StartPoint.X != other.Last.StartPoint.X || segment.StartPoint.Y != other.Last.StartPoint.Y)
						{
							if (_context.IntersectSegments(segment, other, ref crossing))
							{
								found = true;
								double toStart = global::LorlaRel.NDK.Units.GisDefs.GisPoint2Point(crossing, segment.StartPoint);
								double toEnd = global::LorlaRel.NDK.Units.GisDefs.GisPoint2Point(crossing, segment.Last.StartPoint);
								// A crossing closer than Tolerance to the nearer end of segment is
								// snapped onto that end, so no sliver node is made.
								if (toStart <= toEnd)
								{
									if (toStart < _context.Tolerance)
									{
										crossing = segment.StartPoint;
									}
								}
								else if (toEnd < _context.Tolerance)
								{
									crossing = segment.Last.StartPoint;
								}
								// A crossing on an existing end reuses that node; otherwise a new
								// node is spliced between segment and its next node.
								if (segment.StartPoint.X == crossing.X && segment.StartPoint.Y == crossing.Y)
								{
									segment.IsActive = true;
									firstHit = segment;
								}
								else if (segment.Last.StartPoint.X == crossing.X && segment.Last.StartPoint.Y == crossing.Y)
								{
									segment.Last.IsActive = true;
									firstHit = segment.Last;
								}
								else
								{
									_state.RuubiQy8j = new global::Objects.DelphiObject();
									_state.RuubiQy8j.IsActive = true;
									firstHit = _state.RuubiQy8j;
									_state.RuubiQy8j.EndPoint = crossing;
									_state.RuubiQy8j.StartPoint = crossing;
									_state.RuubiQy8j.Bounds = _context;
									_state.RuubiQy8j.Sibling = segment;
									_state.RuubiQy8j.Last = segment.Last;
									segment.Last.Sibling = _state.RuubiQy8j;
									segment.Last = _state.RuubiQy8j;
									// The new node goes right after segment in the list, which
									// shifts other's slot by one, hence the insertIndex increment.
									ring.Nodes.Insert(segmentIndex, _state.RuubiQy8j);
									insertIndex++;
								}
								if (other.StartPoint.X == crossing.X && other.StartPoint.Y == crossing.Y)
								{
									other.IsActive = true;
									secondHit = other;
								}
								else if (other.Last.StartPoint.X == crossing.X && other.Last.StartPoint.Y == crossing.Y)
								{
									other.Last.IsActive = true;
									secondHit = other.Last;
								}
								else
								{
									_state.RuubiQy8j = new global::Objects.DelphiObject();
									_state.RuubiQy8j.IsActive = true;
									secondHit = _state.RuubiQy8j;
									_state.RuubiQy8j.EndPoint = crossing;
									_state.RuubiQy8j.StartPoint = crossing;
									_state.RuubiQy8j.Bounds = _context;
									_state.RuubiQy8j.Sibling = other;
									_state.RuubiQy8j.Last = other.Last;
									other.Last.Sibling = _state.RuubiQy8j;
									other.Last = _state.RuubiQy8j;
									// A node that closes back to the first node belongs at the end
									// of the list.
									if (object.Equals(_state.RuubiQy8j.Last, firstNode))
									{
										ring.Nodes.Add(_state.RuubiQy8j);
									}
									else
									{
										ring.Nodes.Insert(insertIndex, _state.RuubiQy8j);
									}
								}
								// Each hit node names the other as its Child; ExtractLoop and
								// ClassifyArcs follow this pairing.
								firstHit.Child = secondHit;
								secondHit.Child = firstHit;
								return found;
							}
						}
						// Moves other one segment forward and keeps both indexes in step with it.
						other = other.Last;
						insertIndex++;
						extentIndex++;
					} while (insertIndex <= ring.Nodes.Count);
					// The next segment is tested against the segments two or more steps after it.
					segmentIndex++;
					segment = segment.Last;
					other = segment.Last;
				} while (!object.Equals(other.Last, stopNode) && segmentIndex <= ring.Nodes.Count - 1);
			}
			return found;
		}


		/// <summary>
		/// Maps a map point to raster pixels as round((p - Origin) * Scale) + 2. With Origin (100,
		/// 200), Scale (0.5, 0.5) and point (110, 220), the result is (5 + 2, 10 + 2) = (7, 12).
		/// </summary>
		private static global::Elrevia.Vcl.TPoint ToBitmapPoint([global::System.Runtime.InteropServices.In] global::Gis.Topology.PolygonTopology _this, [global::System.Runtime.InteropServices.In] global::LorlaRel.NDK.TGIS_Point _ptg)
		{
			global::Elrevia.Vcl.TPoint result = default(global::Elrevia.Vcl.TPoint);
			result.X = (int)(global::System.Math.Round((_ptg.X - _this.Origin.X) * _this.Scale.X) + 2);
			result.Y = (int)(global::System.Math.Round((_ptg.Y - _this.Origin.Y) * _this.Scale.Y) + 2);
			return result;
		}


		/// <summary>
		/// Uses the same mapping as ToBitmapPoint; IsOnBoundary calls this one.
		/// </summary>
		private static global::Elrevia.Vcl.TPoint ToBitmapPixel([global::System.Runtime.InteropServices.In] global::Gis.Topology.PolygonTopology _this, [global::System.Runtime.InteropServices.In] global::LorlaRel.NDK.TGIS_Point _ptg)
		{
			global::Elrevia.Vcl.TPoint result = default(global::Elrevia.Vcl.TPoint);
			result.X = (int)(global::System.Math.Round((_ptg.X - _this.Origin.X) * _this.Scale.X) + 2);
			result.Y = (int)(global::System.Math.Round((_ptg.Y - _this.Origin.Y) * _this.Scale.Y) + 2);
			return result;
		}


		/// <summary>
		/// Moves _arc.StartPoint onto the nearest edge of any ring within _tol of _arc.EndPoint and
		/// returns true when some edge is that close. An edge end that coincides exactly with
		/// EndPoint wins at once.
		/// </summary>
		public bool SnapToEdge([global::System.Runtime.InteropServices.In] global::Objects.DelphiObject _arc, [global::System.Runtime.InteropServices.In] double _tol)
		{
			global::LorlaRel.NDK.TGIS_Line line = default(global::LorlaRel.NDK.TGIS_Line);
			double lineDistance = 0;
			global::Objects.DelphiObject segmentStart = null;
			global::Objects.DelphiObject segmentEnd = null;
			bool snapped = false;
			global::LorlaRel.NDK.TGIS_Extent box = default(global::LorlaRel.NDK.TGIS_Extent);
			// Box of half-width _tol around the point being snapped.
			box.XMin = _arc.EndPoint.X - _tol;
			box.YMin = _arc.EndPoint.Y - _tol;
			box.XMax = _arc.EndPoint.X + _tol;
			box.YMax = _arc.EndPoint.Y + _tol;
			double length = 0;
			double startDistance = 0;
			double endDistance = 0;
			double currentDistance = 0;
			global::App.Geometry.TopologyCache ring = null;
			double along = 0;
			int ringTotal = this.Rings.Count;
			for (int ringIndex = 0; ringIndex < ringTotal; ringIndex++)
			{
				ring = this.Rings[ringIndex] as global::App.Geometry.TopologyCache;
				segmentStart = ring.Nodes[0] as global::Objects.DelphiObject;
				segmentEnd = segmentStart.Last;
				int nodeCount = ring.Nodes.Count;
				for (int k = 0; k < nodeCount; k++)
				{
					if (k > 0)
					{
						segmentStart = segmentEnd;
						segmentEnd = segmentStart.Last;
						if (object.Equals(segmentStart, segmentEnd))
						{
							break;
						}
					}
					line.Start = segmentStart.EndPoint;
					line.End = segmentEnd.EndPoint;
					// An edge is skipped only when both of its ends lie on the same outer side of
					// the box.
					if (!(line.Start.X < box.XMin) || !(line.End.X < box.XMin))
					{
						if (!(line.Start.X > box.XMax) || !(line.End.X > box.XMax))
						{
							if (!(line.Start.Y < box.YMin) || !(line.End.Y < box.YMin))
							{
								if (!(line.Start.Y > box.YMax) || !(line.End.Y > box.YMax))
								{
									// An edge end sitting exactly on the point is taken at once
									// and the search ends.
									startDistance = global::LorlaRel.NDK.Units.GisDefs.GisPoint2Point(line.Start, _arc.EndPoint);
									if (startDistance == 0)
									{
										_arc.StartPoint = line.Start;
										snapped = true;
										return snapped;
									}
									endDistance = global::LorlaRel.NDK.Units.GisDefs.GisPoint2Point(line.End, _arc.EndPoint);
									if (endDistance == 0)
									{
										_arc.StartPoint = line.End;
										snapped = true;
										return snapped;
									}
									lineDistance = global::LorlaRel.NDK.Units.GisDefs.GisLine2Point(line.Start, line.End, _arc.EndPoint);
									if (lineDistance <= _tol)
									{
										snapped = true;
										currentDistance = global::LorlaRel.NDK.Units.GisDefs.GisPoint2Point(_arc.StartPoint, _arc.EndPoint);
										// An edge replaces the current snap only when it is closer
										// than StartPoint's present offset, or when StartPoint has
										// not moved yet; across all rings, the nearest edge
										// therefore wins.
										if (currentDistance == 0 || lineDistance < currentDistance)
										{
											// When the foot of the perpendicular lies inside the
											// edge, StartPoint moves to that foot; otherwise it
											// moves to the end whose distance is closer to
											// lineDistance.
											if (lineDistance < startDistance && lineDistance < endDistance)
											{
												// Pythagoras gives the distance from line.Start to
												// the foot. For the edge (0,0)-(10,0) and EndPoint
												// (3,0.1) with lineDistance 0.1, along = sqrt(9.01 -
												// 0.01) = 3 and length = 10, so StartPoint becomes
												// (3,0).
												along = global::Elrevia.Delphi.Units.System.Sqrt(startDistance * startDistance - lineDistance * lineDistance);
												length = global::LorlaRel.NDK.Units.GisDefs.GisPoint2Point(line.Start, line.End);
												_arc.StartPoint.X = line.Start.X + (line.End.X - line.Start.X) * along / length;
												_arc.StartPoint.Y = line.Start.Y + (line.End.Y - line.Start.Y) * along / length;
											}
											else if (System.Math.Abs(lineDistance - startDistance) < System.Math.Abs(lineDistance - endDistance))
											{
												_arc.StartPoint = line.Start;
											}
											else
											{
												_arc.StartPoint = line.End;
											}
										}
									}
								}
							}
						}
					}
				}
			}
			return snapped;
		}


		/// <summary>
		/// Returns a new topology that lists this topology's rings followed by _src's rings. The
		/// ring objects are shared rather than copied, so Dispose on any of the three destroys
		/// them.
		/// </summary>
		public global::Gis.Topology.PolygonTopology Merge([global::System.Runtime.InteropServices.In] global::Gis.Topology.PolygonTopology _src)
		{
			global::Gis.Topology.PolygonTopology result = new global::Gis.Topology.PolygonTopology();
			int ownCount = this.RingCount;
			for (int i = 0; i < ownCount; i++)
			{
				result.AddRing(this.Rings[i] as global::App.Geometry.TopologyCache);
			}
			int sourceCount = _src.TotalRings;
			for (int i = 0; i < sourceCount; i++)
			{
				// Selecting through CurrentIndex leaves _src's current ring on its last ring.
				_src.CurrentIndex = i;
				result.AddRing(_src.Current);
			}
			return result;
		}


		/// <summary>
		/// Even-odd point-in-polygon test over all rings, or over only ring _contour when it is not
		/// -1. The raster, when present, answers clear inside or outside cases, and ray casting
		/// over node StartPoints decides the rest.
		/// </summary>
		public bool ContainsPoint([global::System.Runtime.InteropServices.In] global::LorlaRel.NDK.TGIS_Point _ptg, [global::System.Runtime.InteropServices.In] [global::System.Runtime.InteropServices.DefaultParameterValue(-1)] int _contour)
		{
			bool inside = false;
			// A point outside the overall Bounds is outside every ring.
			if (_ptg.Y > this.Bounds.YMax || _ptg.X > this.Bounds.XMax || _ptg.Y < this.Bounds.YMin || _ptg.X < this.Bounds.XMin)
			{
				return inside;
			}
			// A nonzero Scale.X means the raster exists, so a single pixel read can decide the
			// answer.
			if (this.Scale.X != 0)
			{
				global::Elrevia.Vcl.TPoint pixel = global::Gis.Topology.PolygonTopology.ToBitmapPoint(this, _ptg);
				int bytesPerPixel = 0;
				global::Elrevia.Vcl.TPixelFormat pixelFormat = this.ContourBitmap.PixelFormat;
				// Bytes per pixel follow the raster's pixel format; the constructors create 8-bit
				// rasters, which use 1.
				if (pixelFormat == global::Elrevia.Vcl.TPixelFormat.pf32bit)
				{
					bytesPerPixel = 4;
				}
				else
				{
					bytesPerPixel = 1;
				}
				// Reads the pixel's byte from the row that the bitmap's indexer returns for
				// pixel.Y.
				byte value = System.Runtime.InteropServices.Marshal.ReadByte(this.ContourBitmap[pixel.Y], pixel.X * bytesPerPixel);
				if (value == 0)
				{
					inside = true;
					return inside;
				}
				if (value == 255)
				{
					return inside;
				}
			}
			int firstRing = 0;
			int lastRing = 0;
			// -1 selects every ring; any other value tests that ring alone.
			if (_contour == -1)
			{
				firstRing = 0;
				lastRing = this.RingCount - 1;
			}
			else
			{
				firstRing = _contour;
				lastRing = _contour;
			}
			for (int ringIndex = firstRing; ringIndex <= lastRing; ringIndex++)
			{
				global::App.Geometry.TopologyCache ring = this.Rings[ringIndex] as global::App.Geometry.TopologyCache;
				global::LorlaRel.NDK.TGIS_Extent ringExtent = ring.BoundsExtent;
				// Rings whose extent, widened by SnapTolerance, lies wholly to the right of, to
				// the left of, or above the point are skipped.
				if (!(ringExtent.XMin > _ptg.X + this.SnapTolerance))
				{
					if (!(ringExtent.XMax < _ptg.X - this.SnapTolerance))
					{
						if (!(ringExtent.YMin > _ptg.Y + this.SnapTolerance))
						{
							int nodeCount = ring.Nodes.Count;
							int crossings = 0;
							global::Objects.DelphiObject segmentStart = ring.Nodes[0] as global::Objects.DelphiObject;
							global::Objects.DelphiObject segmentEnd = segmentStart.Last;
							for (int k = 0; k < nodeCount; k++)
							{
								if (k > 0)
								{
									segmentStart = segmentEnd;
									segmentEnd = segmentStart.Last;
								}
								double x1 = segmentStart.StartPoint.X;
								double y1 = segmentStart.StartPoint.Y;
								double x2 = segmentEnd.StartPoint.X;
								double y2 = segmentEnd.StartPoint.Y;
								try
								{
									// Counts edges that straddle the point's Y (lower end
									// inclusive, upper end exclusive) and cross the horizontal
									// line to the right of the point. Horizontal edges never pass
									// this test. For the square (0,0)-(2,2) and point (1,1), only
									// the edge at x = 2 counts, so crossings = 1.
									if (y1 <= _ptg.Y && _ptg.Y < y2 || y2 <= _ptg.Y && _ptg.Y < y1)
									{
										if (_ptg.X < (x2 - x1) * (_ptg.Y - y1) / (y2 - y1) + x1)
										{
											crossings++;
										}
									}
								}
								catch (global::System.Exception ex)
								{
									global::Elrevia.Delphi.Units.System.baf = ex;
									global::Elrevia.Delphi.Units.System.baf = null;
								}
							}
							// Each ring with an odd count flips the answer, so a point inside an
							// outer ring and inside a hole within it ends up outside.
							if (crossings % 2 == 1)
							{
								inside = !inside;
							}
						}
					}
				}
			}
			return inside;
		}


		/// <summary>
		/// Returns true when the point lies within SnapTolerance of any edge of the selected rings;
		/// -1 selects every ring. A raster value of 0 or 255 answers false at once.
		/// </summary>
		public bool IsOnBoundary([global::System.Runtime.InteropServices.In] global::LorlaRel.NDK.TGIS_Point _ptg, [global::System.Runtime.InteropServices.In] [global::System.Runtime.InteropServices.DefaultParameterValue(-1)] int _contour)
		{
			bool onBoundary = false;
			if (_ptg.Y > this.Bounds.YMax || _ptg.X > this.Bounds.XMax || _ptg.Y < this.Bounds.YMin || _ptg.X < this.Bounds.XMin)
			{
				return onBoundary;
			}
			if (this.Scale.X != 0)
			{
				global::Elrevia.Vcl.TPoint pixel = global::Gis.Topology.PolygonTopology.ToBitmapPixel(this, _ptg);
				byte value = System.Runtime.InteropServices.Marshal.ReadByte(this.ContourBitmap[pixel.Y], pixel.X);
				if (value == 0 || value == 255)
				{
					return onBoundary;
				}
			}
			int firstRing = 0;
			int lastRing = 0;
			if (_contour == -1)
			{
				firstRing = 0;
				lastRing = this.RingCount - 1;
			}
			else
			{
				firstRing = _contour;
				lastRing = _contour;
			}
			for (int ringIndex = firstRing; ringIndex <= lastRing; ringIndex++)
			{
				global::App.Geometry.TopologyCache ring = this.Rings[ringIndex] as global::App.Geometry.TopologyCache;
				global::LorlaRel.NDK.TGIS_Extent ringExtent = ring.BoundsExtent;
				if (!(ringExtent.XMin > _ptg.X + this.SnapTolerance))
				{
					if (!(ringExtent.XMax < _ptg.X - this.SnapTolerance))
					{
						if (!(ringExtent.YMin > _ptg.Y + this.SnapTolerance))
						{
							if (!(ringExtent.YMax < _ptg.Y - this.SnapTolerance))
							{
								int nodeCount = ring.Nodes.Count;
								global::Objects.DelphiObject segmentStart = ring.Nodes[0] as global::Objects.DelphiObject;
								global::Objects.DelphiObject segmentEnd = segmentStart.Last;
								for (int k = 0; k < nodeCount; k++)
								{
									if (k > 0)
									{
										segmentStart = segmentEnd;
										segmentEnd = segmentStart.Last;
										if (object.Equals(segmentStart, segmentEnd))
										{
											break;
										}
									}
									// The distance from the point to the segment decides; the
									// first edge within SnapTolerance ends the search.
									if (global::LorlaRel.NDK.Units.GisDefs.GisLine2Point(segmentStart.StartPoint, segmentEnd.StartPoint, _ptg) <= this.SnapTolerance)
									{
										onBoundary = true;
										return onBoundary;
									}
								}
							}
						}
					}
				}
			}
			return onBoundary;
		}


		/// <summary>
		/// Labels each arc of each ring and counts the labels. Paired crossing nodes, where both
		/// ends of an arc have a Child, mark shared arcs. Other arcs are tested against _test,
		/// which must be a PolygonTopology, through ContainsPoint. Counters and flags are reset
		/// first, and CurrentRing ends on the last ring.
		/// </summary>
		public void ClassifyArcs([global::System.Runtime.InteropServices.In] object _test)
		{
			this.PointCache = 0;
			this.OnEdgeCount = 0;
			this.InsideCount = 0;
			this.OutsideCount = 0;
			this.InsideFlag = false;
			this.OutsideFlag = false;
			this.OnEdgeFlag = false;
			global::Objects.DelphiObject arc = null;
			global::Objects.DelphiObject next = null;
			global::Objects.DelphiObject after = null;
			global::LorlaRel.NDK.TGIS_Point probe = default(global::LorlaRel.NDK.TGIS_Point);
			int ringTotal = this.TotalRings;
			for (int ringIndex = 0; ringIndex < ringTotal; ringIndex++)
			{
				this.CurrentIndex = ringIndex;
				arc = this.Current.Nodes[0] as global::Objects.DelphiObject;
				next = arc.Last;
				int nodeCount = this.Current.Nodes.Count;
				for (int k = 0; k < nodeCount; k++)
				{
					if (k > 0)
					{
						arc = next;
						next = arc.Last;
						if (object.Equals(next, arc))
						{
							break;
						}
					}
					// Arcs that already have a RightType keep it and are only counted.
					if (arc.RightType == 0)
					{
						// If the node before next's partner is arc's partner, the other side runs
						// the same way, and all four ends get SharedSame.
						if (arc.IsActive && next.IsActive && object.Equals(next.Child.Sibling.Child, arc))
						{
							arc.RightType = EdgeKindModel.ArcLabel.SharedSame;
							next.LeftType = EdgeKindModel.ArcLabel.SharedSame;
							arc.Child.RightType = EdgeKindModel.ArcLabel.SharedSame;
							next.Child.LeftType = EdgeKindModel.ArcLabel.SharedSame;
						}
						else if (arc.IsActive && next.IsActive && object.Equals(next.Child.Last.Child, arc))
						{
							// If the node after next's partner is arc's partner, the other side
							// runs the opposite way, and left and right are swapped on that side.
							arc.RightType = EdgeKindModel.ArcLabel.SharedReverse;
							next.LeftType = EdgeKindModel.ArcLabel.SharedReverse;
							arc.Child.LeftType = EdgeKindModel.ArcLabel.SharedReverse;
							next.Child.RightType = EdgeKindModel.ArcLabel.SharedReverse;
						}
						else if (_test != null)
						{
							EdgeKindModel.ArcLabel label;
							// A non-crossing node reuses the label its incoming arc gave it, so a
							// run of arcs between crossing nodes needs only one ContainsPoint
							// call.
							if (!arc.IsActive && arc.LeftType != 0)
							{
								label = arc.LeftType;
							}
							else
							{
								// When next has no Child, the probe is a vertex: after's point if
								// after also has no Child, otherwise next's own point.
								if (next.Child == null)
								{
									after = next.Last;
									if (after.Child == null)
									{
										probe.X = after.StartPoint.X;
										probe.Y = after.StartPoint.Y;
									}
									else
									{
										probe.X = next.StartPoint.X;
										probe.Y = next.StartPoint.Y;
									}
								}
								else
								{
									// When next has a Child, the probe is the midpoint of the arc.
									probe.X = (arc.StartPoint.X + next.StartPoint.X) / 2;
									probe.Y = (arc.StartPoint.Y + next.StartPoint.Y) / 2;
								}
								if ((_test as global::Gis.Topology.PolygonTopology).ContainsPoint(probe, -1))
								{
									label = EdgeKindModel.ArcLabel.Covered;
								}
								else
								{
									label = EdgeKindModel.ArcLabel.Inner;
								}
							}
							// The label goes on the right of this arc and on the left of the next
							// one, where the next iteration can reuse it.
							arc.RightType = label;
							next.LeftType = label;
						}
					}
					// Unlabelled arcs (RightType 0) match no case and are only counted in
					// PointCache.
					switch (arc.RightType)
					{
						case EdgeKindModel.ArcLabel.Covered:
							{
								this.InsideFlag = true;
								this.InsideCount++;
								break;
							}
						case EdgeKindModel.ArcLabel.Inner:
							{
								this.OutsideFlag = true;
								this.OutsideCount++;
								break;
							}
						case EdgeKindModel.ArcLabel.SharedSame:
						case EdgeKindModel.ArcLabel.SharedReverse:
							{
								this.OnEdgeFlag = true;
								this.OnEdgeCount++;
								break;
							}
					}
					// Counts every arc walked, whatever its label.
					this.PointCache++;
				}
			}
		}


		/// <summary>
		/// Returns PointCache if it is positive. Otherwise it sums node counts, subtracting one per
		/// ring for open chains, and stores the result. Rings of 4 and 3 nodes give 7 when closed
		/// and 3 + 2 = 5 when open.
		/// </summary>
		public int CalculatePointCount()
		{
			int Result = 0;
			if (this.PointCache > 0)
			{
				Result = this.PointCache;
			}
			else
			{
				Result = 0;
				int closingNode = 0;
				if (this.IsClosed)
				{
					closingNode = 0;
				}
				else
				{
					closingNode = 1;
				}
				for (int i = 0; i < this.RingCount; i++)
				{
					Result = Result + (this.Rings[i] as global::App.Geometry.TopologyCache).Nodes.Count - closingNode;
				}
				this.PointCache = Result;
			}
			return Result;
		}


	}
}
