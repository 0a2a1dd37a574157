/*
 * Helpers for TGIS_Topology that turn shape pairs into PolygonTopology graphs, scan those graphs'
 * rings, and build buffer outlines around a segment. ProcessShapePair and
 * ProcessShapePairWithState fill FirstGraph and ClipGraph, either from a shape or from the single
 * cached graph in CachedNode, which is keyed by LastShape. They then compute and mark
 * intersections. HasCrossingEdge, CountRingCrossings and IsClosedChain read the rings of
 * FirstGraph, so they depend on that graph having been built first. BuildRectBuffer and
 * BuildArcBuffer write corner points into b.Ring and then into b.Polygon. CreateArcFromPoints
 * rebuilds an arc as parts split at flagged vertices.
 */
namespace LorlaRel.NDK
{
	using System;
	using System.Windows.Forms;
	using LorlaRel.NDK;
	using Elrevia.Delphi;
	using Elrevia.Vcl;
	using System.Runtime.CompilerServices;
	using LorlaRel.NDK.Units;

	public partial class TGIS_Topology : System.IDisposable
	{
		/// <summary>
		/// Rebuilds an arc from b.Vertices on a copy of b.Shape that Reset has emptied, opening new
		/// parts at vertices whose IsVisible or IsActive flag is set. The first and last vertices
		/// are always added without looking at their flags.
		/// </summary>
		private static TGIS_ShapeArc CreateArcFromPoints( [System.Runtime.InteropServices.In] ref SplitTypes.ShapeArcArgs b ) 
		{
				{
					int index, last, first;
					TGIS_ShapeArc  Result = b.Shape.CreateCopy() as TGIS_ShapeArc;
					Result.Reset();
					Result.AddPart();
					Result.AddPoint((( ClassMetadata.ObjectHelper )b.Vertices[0]).Anchor);
					first = 1;
					// The loop covers only the interior vertices 1..Count-2. With 4 vertices,
					// first=1 and last becomes 3, so vertices 1 and 2 are visited. With 2 or fewer
					// vertices the loop is skipped.
					last = b.Vertices.Count-2;
					index = first;
					if (last >= index) {
						last++;
						do {
							// An IsVisible vertex starts a new part, so the previous part ends at
							// the vertex before it.
							if ((( ClassMetadata.ObjectHelper )b.Vertices[index]).IsVisible) {
								Result.AddPart();
							}
							Result.AddPoint((( ClassMetadata.ObjectHelper )b.Vertices[index]).Anchor);
						
							// An IsActive vertex closes the current part and is repeated as the
							// first point of the next part, so the two parts share it.
							if ((( ClassMetadata.ObjectHelper )b.Vertices[index]).IsActive) {
								Result.AddPart();
								Result.AddPoint((( ClassMetadata.ObjectHelper )b.Vertices[index]).Anchor);
							}
							index++;
						} while (! (index==last) );
					}
					// When there is only one vertex, Vertices[0] is added twice here.
					Result.AddPoint((( ClassMetadata.ObjectHelper )b.Vertices[b.Vertices.Count-1]).Anchor);
					
					return Result;
				}
		}

		/// <summary>
		/// Returns true only for a node at one end of its chain whose opposite chain end lies
		/// farther than Tolerance2 from it by GisPoint2Point. A node that is neither self-Sibling
		/// nor self-Last returns false.
		/// </summary>
		private static bool IsDanglingNode( [System.Runtime.InteropServices.In] TGIS_Topology b, [System.Runtime.InteropServices.In] Objects.DelphiObject c ) 
		{
				{
					Objects.DelphiObject other;
					bool  Result;
					// A node that is its own Sibling is treated as one end. The walk then follows
					// Last until it reaches a node that is its own Last, which is the other end.
					if (object.Equals((object)c.Sibling, (object)c)) {
						other = c.Last;
						while (!object.Equals((object)other, (object)other.Last)) {
							other = other.Last;
						}
						Result = (LorlaRel.NDK.Units.GisDefs.GisPoint2Point(c.StartPoint, other.StartPoint) > b.Tolerance2);
					}
					else if (object.Equals((object)c.Last, (object)c)) {
						// This is the mirror case: the node is its own Last, so the walk follows
						// Sibling to the node that is its own Sibling.
						other = c.Sibling;
						while (!object.Equals((object)other, (object)other.Sibling)) {
							other = other.Sibling;
						}
						Result = (LorlaRel.NDK.Units.GisDefs.GisPoint2Point(c.StartPoint, other.StartPoint) > b.Tolerance2);
					}
					else {
						Result = false;
					}
					
					return Result;
				}
		} //==============================================================

		/// <summary>
		/// Scans every node of every ring in FirstGraph and returns true at the first active,
		/// non-dangling node whose reached child is also non-dangling. b.Kind, b.Start and b.End
		/// are left on the ring and nodes that were last examined, so the caller can read them
		/// after a true result.
		/// </summary>
		private static bool HasCrossingEdge( [System.Runtime.InteropServices.In] ref ArcRelations.ArcState b, [System.Runtime.InteropServices.In] TGIS_Topology c ) 
		{
				{
					int ringLast, nodeLast, ringIndex, nodeIndex, steps;
					bool  Result = false;
					ringLast = ((Gis.Topology.PolygonTopology)c.FirstGraph).TotalRings-1;
					ringIndex = 0;
					if (ringLast>=ringIndex) {
						ringLast++;
						do {
							b.Kind = ((App.Geometry.TopologyCache)((Gis.Topology.PolygonTopology)c.FirstGraph).Rings[ringIndex]);
							nodeLast = b.Kind.Nodes.Count-1;
							nodeIndex = 0;
							if (nodeLast >= nodeIndex) {
								nodeLast++;
								do {
									b.Start = ((Objects.DelphiObject)b.Kind.Nodes[nodeIndex]);
									if (b.Start.IsActive) {
										System.Boolean isLinked = ((!IsDanglingNode(c,b.Start)));
										
										if (isLinked) {
											b.End=b.Start.Child;
											steps = 0;
											// Skips children whose Bounds equal the start node's
											// by object.Equals. The first Child hop is followed by
											// at most three more: steps reaches 3 and the loop
											// breaks, even if Bounds still match.
											while (object.Equals((object)b.End.Bounds, (object)b.Start.Bounds)) {
												b.End=b.End.Child;
												steps++;
												if (steps>2) {
													break;
												}
											}
											
											if (( ! IsDanglingNode(c,b.End))) {
												Result=true;
												return Result;
											}
										}
									}
									nodeIndex++;
								} while (! (nodeIndex==nodeLast) );
							}
							ringIndex++;
						} while (! (ringIndex==ringLast) );
					}
					
					return Result;
				}
		} //==============================================================

		/// <summary>
		/// For each ring of FirstGraph, adds one to CrossingCount when exactly one of its first and
		/// last nodes is active. Both active or neither active adds nothing. StartOpen is false on
		/// exit.
		/// </summary>
		private static void CountRingCrossings( [System.Runtime.InteropServices.In] TGIS_Topology b, [System.Runtime.InteropServices.In] ref OverlayState c ) 
		{
			
					{
						int last, index;
						Objects.DelphiObject p;
						App.Geometry.TopologyCache ring;
						c.CrossingCount = 0;
						c.StartOpen = false;
						int first = 0;
						last = ((Gis.Topology.PolygonTopology)b.FirstGraph).TotalRings-1;
						index = first;
						if (last>=index) {
							last++;
							do {
								ring=(App.Geometry.TopologyCache)((Gis.Topology.PolygonTopology)b.FirstGraph).Rings[index];
								// Nodes[0] is read without a check, so every ring needs at least
								// one node. In a one-node ring the same node is both ends: if it
								// is active, StartOpen is set and then cleared, and nothing is
								// counted.
								p=((Objects.DelphiObject)ring.Nodes[0]);
								if (p.IsActive) {
									c.StartOpen = true;
								}
								p=((Objects.DelphiObject)ring.Nodes[ring.Nodes.Count-1]);
								if (p.IsActive) {
									// Both ends active: the pending start is cancelled rather than
									// counted.
									if (c.StartOpen) {
										c.StartOpen = false;
									}
									else {
										c.CrossingCount++;
									}
								}
								
								// Only the first node was active, so it is counted here and
								// StartOpen is cleared for the next ring.
								if (c.StartOpen) {
									c.CrossingCount++;
									c.StartOpen = false;
								}
								index++;
							} while (! (index==last) );
						}
					}
		}

		/// <summary>
		/// Builds a closed outline around the segment StartPoint→EndPoint. The outline has a flat
		/// end at StartPoint and, around EndPoint, points taken from the b.Vertices offset table.
		/// Returns false, leaving b.Polygon untouched, when the two points coincide.
		/// </summary>
		private static bool BuildArcBuffer([System.Runtime.InteropServices.In] ref ShapeGeometry.PolygonState b) 
		{
				{
					int k, i, last, index;
					bool  Result;
					double dx = (b.EndPoint.X-b.StartPoint.X);
					double dy = (b.EndPoint.Y-b.StartPoint.Y);
					System.Boolean isVertical = ((dx == 0.0));
					
					// When dx is 0, Atan2 is not used; the direction is set to π/2 for upward and
					// 1.5π for downward.
					if (isVertical) {
						System.Boolean isUpward = ((dy > 0.0));
						
						if (isUpward) {
							b.MinX = Math.PI/2.0;
						}
						else {
							if ((dy < 0.0)) {
								b.MinX = 1.5*Math.PI;
							}
							else {
								Result = false;
								return Result;
							}
						}
					}
					else {
						// Atan2(dx,dy) is measured from the Y axis, so subtracting it from π/2
						// gives the direction from the X axis. For dx=1, dy=-1, Atan2 is 3π/4, so
						// MinX is -π/4, which the next step turns into 7π/4.
						b.MinX = (Math.PI/2.0)-Math.Atan2((dx),(dy));
					}
					
					if (b.MinX < 0.0) {
						b.MinX += 2.0*Math.PI;
					}
					// MinY and MaxX hold the sine and cosine of the direction angle stored in
					// MinX. The lines below use them for perpendicular offsets.
					b.MinY = ( Elrevia.Delphi.Units.System.Sin((double)b.MinX));
					b.MaxX = ( Elrevia.Delphi.Units.System.Cos((double)b.MinX));
					
					// This maps the angle onto the table, where PartIndex entries span π and
					// 2*PartIndex entries span the full turn. With PartIndex=4 and MinX=π/8, steps
					// is 0.5.
					double steps = (b.MinX*(b.PartIndex/Math.PI));
					
					// Integer Part of steps
					index = (int)Elrevia.Delphi.Units.System.Trunc((Double)steps);
					
					// A fractional steps needs one more ring slot. In the π/8 example, index is 0
					// and i is 5, so k runs 1..4 over Vertices[1..4]. At MinX=0, i stays 4 and k
					// runs 1..3.
					if (((double)steps != (double)index)) {
						i = b.PartIndex+1;
					}
					else {
						i = b.PartIndex;
					}
					
					index++;
					int first = 1;
					last = i-1;
					k = first;
					if (last >= k) {
						last++;
						do {
							// Wraps the table index so it never reaches 2*PartIndex. At MinX=7π/4
							// with PartIndex=4, index starts at 8 and is reset to 0, so
							// Vertices[0..2] are used.
							if (index >= 2*b.PartIndex) {
								index=0;
							}
							// The table entries are offsets added to EndPoint, giving the curved
							// run between the two side points around EndPoint.
							b.Ring[(int)k].X=((double)((b.Vertices[(int)index]).X+b.EndPoint.X));
							b.Ring[(int)k].Y=((double)((b.Vertices[(int)index]).Y+b.EndPoint.Y));
							index++;
							k++;
						} while (! (k==last) );
					}
					
					// (sin,-cos)*Scale and (-sin,cos)*Scale are the two perpendicular offsets of
					// length Scale. Ring[0] and Ring[i] hold them before any point is added.
					b.Ring[0].X=((double)(b.Scale*b.MinY));
					b.Ring[0].Y=((double)(-b.Scale*b.MaxX));
					b.Ring[i].X=((double)(-b.Scale*b.MinY));
					b.Ring[i].Y=((double)(b.Scale*b.MaxX));
					// The StartPoint corners must be derived before Ring[0] and Ring[i] are
					// shifted to EndPoint below, because they reuse the bare offsets.
					b.Ring[i+1].X=((double)(b.Ring[i].X+b.StartPoint.X));
					b.Ring[i+1].Y=((double)(b.Ring[i].Y+b.StartPoint.Y));
					b.Ring[i+2].X=((double)(b.Ring[0].X+b.StartPoint.X));
					b.Ring[i+2].Y=((double)(b.Ring[0].Y+b.StartPoint.Y));
					b.Ring[0].X=((double)(b.Ring[0].X+b.EndPoint.X));
					b.Ring[0].Y=((double)(b.Ring[0].Y+b.EndPoint.Y));
					b.Ring[i].X=((double)(b.Ring[i].X+b.EndPoint.X));
					b.Ring[i].Y=((double)(b.Ring[i].Y+b.EndPoint.Y));
					// Adds i+3 points from Ring[i+2] down to Ring[0], so b.Ring must hold at least
					// i+3 entries.
					last=i+2;
					if (last >= 0) {
						do {
							b.Polygon.AddPoint(b.Ring[(int)last]);
							last--;
						} while (! (last==-1) );
					}
					b.Polygon.IsFixed = true;
					Result = true;
					
					return Result;
				}
		} //==============================================================

		/// <summary>
		/// Builds a four-corner outline of half-width Scale along StartPoint→EndPoint, with the
		/// same angle handling as BuildArcBuffer. For start (0,0), end (10,0) and Scale 2, the
		/// points added are (0,-2), (0,2), (10,2), (10,-2).
		/// </summary>
		private static bool BuildRectBuffer( [System.Runtime.InteropServices.In] ref ShapeGeometry.PolygonState b ) 
		{
				{
					int i;
					bool  Result;
					double dx = (b.EndPoint.X-b.StartPoint.X);
					double dy = (b.EndPoint.Y-b.StartPoint.Y);
					System.Boolean isVertical = ((dx == 0.0));
					
					if (isVertical) {
						System.Boolean isUpward = ((dy > 0.0));
						
						if (isUpward) {
							b.MinX = Math.PI/2.0;
						}
						else {
							if ((dy < 0.0)) {
								b.MinX = 1.5*Math.PI;
							}
							else {
								Result = false;
								return Result;
							}
						}
					}
					else {
						b.MinX = (Math.PI/2.0)-Math.Atan2((dx),(dy));
					}
					
					if (b.MinX < 0.0) {
						b.MinX += 2.0*Math.PI;
					}
					b.MinY = ( Elrevia.Delphi.Units.System.Sin((double)b.MinX));
					b.MaxX = ( Elrevia.Delphi.Units.System.Cos((double)b.MinX));
					b.Ring[0].X=((double)(b.Scale*b.MinY));
					b.Ring[0].Y=((double)(-b.Scale*b.MaxX));
					b.Ring[1].X=((double)(-b.Scale*b.MinY));
					b.Ring[1].Y=((double)(b.Scale*b.MaxX));
					b.Ring[2].X=((double)(b.Ring[1].X+b.StartPoint.X));
					b.Ring[2].Y=((double)(b.Ring[1].Y+b.StartPoint.Y));
					b.Ring[3].X=((double)(b.Ring[0].X+b.StartPoint.X));
					b.Ring[3].Y=((double)(b.Ring[0].Y+b.StartPoint.Y));
					b.Ring[0].X=((double)(b.Ring[0].X+b.EndPoint.X));
					b.Ring[0].Y=((double)(b.Ring[0].Y+b.EndPoint.Y));
					b.Ring[1].X=((double)(b.Ring[1].X+b.EndPoint.X));
					b.Ring[1].Y=((double)(b.Ring[1].Y+b.EndPoint.Y));
					// The corners are added in reverse, from Ring[3] to Ring[0]: first the two
					// StartPoint corners, then the two EndPoint corners.
					i = 3;
				
					do {
						b.Polygon.AddPoint(b.Ring[i]);
						i--;
					} while (! (i==-1) );
					b.Polygon.IsFixed = true;
					Result = true;
					
					return Result;
				}
		} //==============================================================

		/// <summary>
		/// Builds FirstGraph from c.Outline and ClipGraph from c.Clip, then computes intersections
		/// and marks them on both graphs. Any exception makes it return false. The single cache
		/// slot is CachedNode, keyed by LastShape, so both graphs can end up being the same cached
		/// object.
		/// </summary>
		private static bool ProcessShapePair( [System.Runtime.InteropServices.In] TGIS_Topology b, [System.Runtime.InteropServices.In] ref ShapePolygons.ShapePolygonRecord c ) 
		{
				{
					bool  Result = true;
					try{
						// Reuses the cached graph for the shape after clearing its node flags. An
						// empty cached graph is not rebuilt; Abort is called instead.
						if (object.Equals((object)c.Outline,(object)b.LastShape) && b.CachedNode != null) {
							((Gis.Topology.PolygonTopology)b.CachedNode).ResetNodeFlags();
							b.FirstGraph=b.CachedNode;
							if ((((Gis.Topology.PolygonTopology)b.CachedNode).PointTotal == 0)) {
								Elrevia.Vcl.Units.SysUtils.Abort() ;
							}
						}
						else {
							// The tolerance is recomputed from the extent unless the clip side is
							// about to reuse the cache.
							if (!object.Equals((object)c.Clip,(object)b.LastShape) || b.CachedNode == null) {
								b.UpdateToleranceFromExtent();
							}
							// A graph built for LastShape is created with the third argument true,
							// marked Tracking and stored as the cache. The catch block never frees
							// a Tracking graph.
							if (object.Equals((object)c.Outline,(object)b.LastShape)) {
								b.FirstGraph=new Gis.Topology.PolygonTopology(((TGIS_Shape)c.Outline),b,true,false,Gis.Topology.PolygonTopology.ClosedCreateMode.Default);
								((Gis.Topology.PolygonTopology)b.FirstGraph).Tracking=true;
								b.CachedNode=b.FirstGraph;
							}
							else {
								b.FirstGraph=new Gis.Topology.PolygonTopology(((TGIS_Shape)c.Outline),b,false,false,Gis.Topology.PolygonTopology.ClosedCreateMode.Default);
							}
							// An empty graph is freed. IsClosed keeps its Tracking flag, so a
							// cache that pointed to the freed graph can be dropped or replaced.
							if ((((Gis.Topology.PolygonTopology)b.FirstGraph).PointTotal == 0)) {
								c.IsClosed=((Gis.Topology.PolygonTopology)b.FirstGraph).Tracking;
								object releasedGraph = b.FirstGraph;
								LorlaRel.NDK.Units.GisDefs.FreeObject(ref releasedGraph) ;
								b.FirstGraph=releasedGraph;
								// If ValidateShortMask rejects the shape, the method returns false
								// with CurrentException cleared.
								Result=b.ValidateShortMask(ref c.Note);
								if ( ! Result) {
									if (c.IsClosed) {
										b.LastShape=null;
										b.CachedNode=null;
									}
									Elrevia.Delphi.Units.System.CurrentException=null;
									return Result;
								}
								// Otherwise the graph is rebuilt from a polygon made by
								// CreatePolygonFromPoints. That polygon is freed once the graph
								// has been built from it.
								c.Simplified=b.CreatePolygonFromPoints(c.Outline);
								b.FirstGraph=new Gis.Topology.PolygonTopology(((TGIS_Shape)c.Simplified),b,false,false,Gis.Topology.PolygonTopology.ClosedCreateMode.Default);
								c.Simplified.Free() ;
								if (c.IsClosed) {
									b.CachedNode=b.FirstGraph;
									((Gis.Topology.PolygonTopology)b.FirstGraph).Tracking=c.IsClosed;
								}
							}
						}
						// The clip side repeats the outline steps, but uses ValidateLongMask when
						// its graph is empty.
						if (object.Equals((object)c.Clip,(object)b.LastShape) && b.CachedNode != null) {
							((Gis.Topology.PolygonTopology)b.CachedNode).ResetNodeFlags();
							b.ClipGraph=b.CachedNode;
							if ((((Gis.Topology.PolygonTopology)b.CachedNode).PointTotal == 0)) {
								Elrevia.Vcl.Units.SysUtils.Abort() ;
							}
						}
						else {
							if (object.Equals((object)c.Clip,(object)b.LastShape)) {
								b.ClipGraph=new Gis.Topology.PolygonTopology(((TGIS_Shape)c.Clip),b,true,false,Gis.Topology.PolygonTopology.ClosedCreateMode.Default);
								((Gis.Topology.PolygonTopology)b.ClipGraph).Tracking=true;
								b.CachedNode=b.ClipGraph;
							}
							else {
								b.ClipGraph=new Gis.Topology.PolygonTopology(((TGIS_Shape)c.Clip),b,false,false,Gis.Topology.PolygonTopology.ClosedCreateMode.Default);
							}
							if ((((Gis.Topology.PolygonTopology)b.ClipGraph).PointTotal == 0)) {
								c.IsClosed=((Gis.Topology.PolygonTopology)b.ClipGraph).Tracking;
								object releasedClip = b.ClipGraph;
								LorlaRel.NDK.Units.GisDefs.FreeObject(ref releasedClip) ;
								b.ClipGraph=releasedClip;
								Result=b.ValidateLongMask(ref c.Note);
								if ( ! Result) {
									if (c.IsClosed) {
										b.LastShape=null;
										b.CachedNode=null;
									}
									Elrevia.Delphi.Units.System.CurrentException=null;
									return Result;
								}
								c.Simplified=b.CreatePolygonFromPoints(c.Clip);
								b.ClipGraph=new Gis.Topology.PolygonTopology(((TGIS_Shape)c.Simplified),b,false,false,Gis.Topology.PolygonTopology.ClosedCreateMode.Default);
								c.Simplified.Free() ;
								if (c.IsClosed) {
									b.CachedNode=b.ClipGraph;
									((Gis.Topology.PolygonTopology)b.ClipGraph).Tracking=c.IsClosed;
								}
							}
						}
						// Intersections are marked in both directions, so each graph records its
						// crossings with the other.
						b.ComputeIntersections();
						((Gis.Topology.PolygonTopology)b.FirstGraph).MarkIntersections(b.ClipGraph);
						((Gis.Topology.PolygonTopology)b.ClipGraph).MarkIntersections(b.FirstGraph);
					 
					}catch (Exception caught){
						// Exceptions arriving as RuntimeWrappedException are unwrapped so that
						// CurrentException holds the thrown object.
						object E = caught is System.Runtime.CompilerServices.RuntimeWrappedException? ((System.Runtime.CompilerServices.RuntimeWrappedException)caught).WrappedException : caught;
						Elrevia.Delphi.Units.System.CurrentException=E;
						// Only graphs without Tracking are freed here. A tracked graph stays owned
						// by CachedNode for later calls.
						if (( object)b.FirstGraph!=null && !((Gis.Topology.PolygonTopology)b.FirstGraph).Tracking) {
							object releasedGraph = b.FirstGraph;
							LorlaRel.NDK.Units.GisDefs.FreeObject(ref releasedGraph) ;
							b.FirstGraph=releasedGraph;
						}
						if (( object)b.ClipGraph!=null && !((Gis.Topology.PolygonTopology)b.ClipGraph).Tracking) {
							object releasedClip = b.ClipGraph;
							LorlaRel.NDK.Units.GisDefs.FreeObject(ref releasedClip) ;
							b.ClipGraph=releasedClip;
						}
						Result=false;
						Elrevia.Delphi.Units.System.CurrentException=null;
					}
					
					return Result;
				}
		} //==============================================================

		/// <summary>
		/// Returns true when the first and last nodes of ring c in FirstGraph start within
		/// Tolerance2 of each other by GisPoint2Point. A one-node ring compares the node with
		/// itself.
		/// </summary>
		private static bool IsClosedChain( [System.Runtime.InteropServices.In] TGIS_Topology b, [System.Runtime.InteropServices.In] int c ) 
		{
				{
					App.Geometry.TopologyCache p;
					Objects.DelphiObject t;
					Objects.DelphiObject Q;
					bool  Result;
					p = ((App.Geometry.TopologyCache)((Gis.Topology.PolygonTopology)b.FirstGraph).Rings[c]);
					Q=((Objects.DelphiObject)p.Nodes[0]);
					t = ((Objects.DelphiObject)p.Nodes[p.Nodes.Count-1]);
					if (((LorlaRel.NDK.Units.GisDefs.GisPoint2Point(Q.StartPoint, t.StartPoint) <= b.Tolerance2))) {
						Result=(true);
					}
					else {
						Result=(false);
					}
					
					return Result;
				}
		} //==============================================================

		/// <summary>
		/// Follows the same steps as ProcessShapePair with the same cache, but builds the subject
		/// graph in OpenCreateMode from c.Subject and tracks its flag in c.IsTracked. It marks
		/// intersections only on FirstGraph and then fills c's crossing fields.
		/// </summary>
		private static bool ProcessShapePairWithState( [System.Runtime.InteropServices.In] TGIS_Topology b, [System.Runtime.InteropServices.In] ref OverlayState c ) 
		{
				{
					bool  Result = true;
					try{
						if (object.Equals((object)c.Subject,(object)b.LastShape) && b.CachedNode != null) {
							((Gis.Topology.PolygonTopology)b.CachedNode).ResetNodeFlags();
							b.FirstGraph=b.CachedNode;
							if ((((Gis.Topology.PolygonTopology)b.CachedNode).PointTotal == 0)) {
								Elrevia.Vcl.Units.SysUtils.Abort() ;
							}
						}
						else {
							if (!object.Equals((object)c.Clip,(object)b.LastShape) || b.CachedNode == null) {
								b.UpdateToleranceFromExtent();
							}
							if (object.Equals((object)c.Subject,(object)b.LastShape)) {
								// The subject uses OpenCreateMode, while the clip side below keeps
								// ClosedCreateMode.
								b.FirstGraph=new Gis.Topology.PolygonTopology(((TGIS_Shape)c.Subject),b,true,false,Gis.Topology.PolygonTopology.OpenCreateMode.Default);
								((Gis.Topology.PolygonTopology)b.FirstGraph).Tracking=true;
								b.CachedNode=b.FirstGraph;
							}
							else {
								b.FirstGraph=new Gis.Topology.PolygonTopology(((TGIS_Shape)c.Subject),b,false,false,Gis.Topology.PolygonTopology.OpenCreateMode.Default);
							}
							if ((((Gis.Topology.PolygonTopology)b.FirstGraph).PointTotal == 0)) {
								c.IsTracked=((Gis.Topology.PolygonTopology)b.FirstGraph).Tracking;
								object releasedGraph = b.FirstGraph;
								LorlaRel.NDK.Units.GisDefs.FreeObject(ref releasedGraph) ;
								b.FirstGraph=releasedGraph;
								Result=b.ValidateShortMask(ref c.Message);
								if ( ! Result) {
									if (c.IsTracked) {
										b.LastShape=null;
										b.CachedNode=null;
									}
									Elrevia.Delphi.Units.System.CurrentException=null;
									return Result;
								}
								// An empty subject is rebuilt from CreateArcFromPoint rather than
								// from a polygon, and c.ArcCopy is freed after the graph has been
								// built.
								c.ArcCopy=b.CreateArcFromPoint(c.Subject);
								b.FirstGraph=new Gis.Topology.PolygonTopology(((TGIS_Shape)c.ArcCopy),b,false,false,Gis.Topology.PolygonTopology.OpenCreateMode.Default);
								c.ArcCopy.Free() ;
								if (c.IsTracked) {
									b.CachedNode=b.FirstGraph;
									((Gis.Topology.PolygonTopology)b.FirstGraph).Tracking=c.IsTracked;
								}
							}
						}
						if (object.Equals((object)c.Clip,(object)b.LastShape) && b.CachedNode != null) {
							((Gis.Topology.PolygonTopology)b.CachedNode).ResetNodeFlags();
							b.ClipGraph=b.CachedNode;
							if ((((Gis.Topology.PolygonTopology)b.CachedNode).PointTotal == 0)) {
								Elrevia.Vcl.Units.SysUtils.Abort() ;
							}
						}
						else {
							if (object.Equals((object)c.Clip,(object)b.LastShape)) {
								b.ClipGraph=new Gis.Topology.PolygonTopology(((TGIS_Shape)c.Clip),b,true,false,Gis.Topology.PolygonTopology.ClosedCreateMode.Default);
								((Gis.Topology.PolygonTopology)b.ClipGraph).Tracking=true;
								b.CachedNode=b.ClipGraph;
							}
							else {
								b.ClipGraph=new Gis.Topology.PolygonTopology(((TGIS_Shape)c.Clip),b,false,false,Gis.Topology.PolygonTopology.ClosedCreateMode.Default);
							}
							if ((((Gis.Topology.PolygonTopology)b.ClipGraph).PointTotal == 0)) {
								c.IsTracked=((Gis.Topology.PolygonTopology)b.ClipGraph).Tracking;
								object releasedClip = b.ClipGraph;
								LorlaRel.NDK.Units.GisDefs.FreeObject(ref releasedClip) ;
								b.ClipGraph=releasedClip;
								Result=b.ValidateLongMask(ref c.Message);
								if ( ! Result) {
									if (c.IsTracked) {
										b.LastShape=null;
										b.CachedNode=null;
									}
									Elrevia.Delphi.Units.System.CurrentException=null;
									return Result;
								}
								c.PolygonCopy=b.CreatePolygonFromPoints(c.Clip);
								b.ClipGraph=new Gis.Topology.PolygonTopology(((TGIS_Shape)c.PolygonCopy),b,false,false,Gis.Topology.PolygonTopology.ClosedCreateMode.Default);
								c.PolygonCopy.Free() ;
								if (c.IsTracked) {
									b.CachedNode=b.ClipGraph;
									((Gis.Topology.PolygonTopology)b.ClipGraph).Tracking=c.IsTracked;
								}
							}
						}
						b.ComputeIntersections();
						((Gis.Topology.PolygonTopology)b.FirstGraph).MarkIntersections(b.ClipGraph);
						// The ring counting reads FirstGraph after MarkIntersections has run on
						// it, so it must stay after that call.
						CountRingCrossings(b, ref c);
					 
					}catch (Exception caught){
						object E = caught is System.Runtime.CompilerServices.RuntimeWrappedException? ((System.Runtime.CompilerServices.RuntimeWrappedException)caught).WrappedException : caught;
						Elrevia.Delphi.Units.System.CurrentException=E;
						if (( object)b.FirstGraph!=null && !((Gis.Topology.PolygonTopology)b.FirstGraph).Tracking) {
							object releasedGraph = b.FirstGraph;
							LorlaRel.NDK.Units.GisDefs.FreeObject(ref releasedGraph) ;
							b.FirstGraph=releasedGraph;
						}
						if (( object)b.ClipGraph!=null && !((Gis.Topology.PolygonTopology)b.ClipGraph).Tracking) {
							object releasedClip = b.ClipGraph;
							LorlaRel.NDK.Units.GisDefs.FreeObject(ref releasedClip) ;
							b.ClipGraph=releasedClip;
						}
						Result=false;
						Elrevia.Delphi.Units.System.CurrentException=null;
					}
					
					return Result;
				}
		} //==============================================================

	}
} // end of namespace LorlaRel.NDK
