/*
 * Combines two polygon shapes by union, intersection, difference or symmetric difference. It
 * builds a topology graph for each shape, labels each arc by where it lies against the other
 * polygon, and traces the selected arcs into output rings. CombinePolygons is the entry point. It
 * sets CurrentShape, SecondShape, FirstGraph and ClipGraph, then hands both graphs to
 * CombineGraphs. The helpers share the Arcs list and the Visited flag on each arc, so each arc is
 * emitted at most once. Vertices expose Target and Owner for their outgoing and incoming arcs, and
 * Last and Sibling for their next and previous vertices.
 */
using System;
using System.ComponentModel;
using System.Drawing.Printing;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

using Container = System.ComponentModel.Container;
using System.Windows.Forms;

using LorlaRel.NDK;
using Gis.Topology;
using Links;
using Toggles;
using App.Geometry;
using ArcLabel = EdgeKindModel.ArcLabel;

namespace LorlaRel.NDK
{
	public partial class TGIS_Topology : IDisposable
	{
		/// <summary>
		/// Decides whether an arc belongs to the result for the current CombineType and how to walk
		/// it: direction 0 follows the ring forward, 1 walks it backwards. Labels come from
		/// OverlayArcs: Inner means the arc's probe point was not inside the other polygon, and
		/// Covered means it was. When no case matches, Result stays false and direction is left
		/// untouched.
		/// </summary>
		internal bool IsEdgeSelected([System.Runtime.InteropServices.In] object node, ref int direction)
		{
			bool Result;
			TopologyNode arc = node as TopologyNode;

			Result = false;
			switch (CombineType)
			{
				case TGIS_TopologyCombineType.gisTopologyCombineTypeUnion:
					// Union keeps arcs outside the other polygon, plus one copy of boundary both
					// rings share in the same orientation.
					if (arc.Vertex == ArcLabel.Inner || arc.Vertex == ArcLabel.SharedSame)
					{
						direction = 0;
						Result = true;
					}
					break;
				case TGIS_TopologyCombineType.gisTopologyCombineTypeIntersection:
					// Intersection keeps arcs inside the other polygon, plus same-orientation
					// shared boundary.
					if (arc.Vertex == ArcLabel.Covered || arc.Vertex == ArcLabel.SharedSame)
					{
						direction = 0;
						Result = true;
					}
					break;
				case TGIS_TopologyCombineType.gisTopologyCombineTypeDifference:
					// The owning graph is found by comparing the arc's left vertex Bounds with
					// FirstGraph or ClipGraph. Arcs of FirstGraph are kept forward, and Covered
					// arcs of ClipGraph are kept in reverse.
					if ((arc.Vertex == ArcLabel.Inner || arc.Vertex == ArcLabel.SharedReverse) &&
					    object.Equals(arc.Left.Bounds, FirstGraph))
					{
						direction = 0;
						Result = true;
					}
					else if ((arc.Vertex == ArcLabel.Covered || arc.Vertex == ArcLabel.SharedReverse) &&
					         object.Equals(arc.Left.Bounds, ClipGraph))
					{
						direction = 1;
						Result = true;
					}
					break;
				case TGIS_TopologyCombineType.gisTopologyCombineTypeSymmetricalDifference:
					// Shared arcs are never kept here, so boundary common to both polygons drops
					// out of the symmetric difference.
					if (arc.Vertex == ArcLabel.Inner)
					{
						direction = 0;
						Result = true;
					}
					else if (arc.Vertex == ArcLabel.Covered)
					{
						direction = 1;
						Result = true;
					}
					break;
			}
			return Result;
		}

		/// <summary>
		/// Gives every active vertex two entries in the chain from FindOrCreateChain. The Off entry
		/// stands for the incoming arc (Owner) and the On entry for the outgoing arc (Target).
		/// Entries of all vertices given the same chain share one list, which FindNextEdge scans to
		/// pick a branch.
		/// </summary>
		internal void BuildNodeEdges([System.Runtime.InteropServices.In] object graph)
		{
			PolygonTopology topology = graph as PolygonTopology;
			int ringCount = topology.TotalRings;

			for (int ring = 0; ring < ringCount; ring++)
			{
				topology.CurrentIndex = ring;
				int pointCount = topology.Current.Nodes.Count;
				for (int point = 0; point < pointCount; point++)
				{
					Objects.DelphiObject vertex = topology.Current.Nodes[point] as Objects.DelphiObject;
					if (vertex.IsActive)
					{
						CurrentChain = FindOrCreateChain(vertex);
						Collections.DelphiObject leftEntry = new Collections.DelphiObject();
						Collections.DelphiObject rightEntry = new Collections.DelphiObject();
						leftEntry.Metadata = ToggleState.Off;
						rightEntry.Metadata = ToggleState.On;
						leftEntry.ClassRef = vertex;
						rightEntry.ClassRef = vertex;
						vertex.Items = CurrentChain;
						vertex.LeftLink = leftEntry;
						vertex.RightLink = rightEntry;
						CurrentChain.Add(leftEntry);
						CurrentChain.Add(rightEntry);
					}
				}
			}
		}

		/// <summary>
		/// Traces one output ring from startVertex into the cache. Each step copies the current
		/// point into a new node and links it to the previous node through Last and Sibling. It
		/// also widens BoundsExtent and adds a shoelace term to Area. Area ends as twice the signed
		/// area: points (0,0),(1,0),(1,1) give terms 0, 1 and a closing 0, so Area is 1.
		/// </summary>
		internal void AddRingPoints([System.Runtime.InteropServices.In] object startVertex, [System.Runtime.InteropServices.In] int direction, [System.Runtime.InteropServices.In] object ring)
		{
			Objects.DelphiObject added;
			Objects.DelphiObject current = startVertex as Objects.DelphiObject;
			TopologyNode arc;
			Objects.DelphiObject previous = null;
			Objects.DelphiObject first = null;
			object next;
			bool found;
			TopologyCache cache = ring as TopologyCache;
			int dir = direction;

			// The extent is seeded from the start point because the first node skips the extent
			// checks below.
			cache.BoundsExtent.XMin = current.StartPoint.X;
			cache.BoundsExtent.YMin = current.StartPoint.Y;
			cache.BoundsExtent.XMax = current.StartPoint.X;
			cache.BoundsExtent.YMax = current.StartPoint.Y;
			while (true)
			{
				added = new Objects.DelphiObject();
				added.StartPoint = current.StartPoint;
				added.EndPoint = current.EndPoint;
				cache.Nodes.Add(added);
				if (first == null)
				{
					first = added;
				}
				if (previous != null)
				{
					if (cache.BoundsExtent.XMin > added.EndPoint.X)
					{
						cache.BoundsExtent.XMin = added.EndPoint.X;
					}
					else if (cache.BoundsExtent.XMax < added.EndPoint.X)
					{
						cache.BoundsExtent.XMax = added.EndPoint.X;
					}
					if (cache.BoundsExtent.YMin > added.EndPoint.Y)
					{
						cache.BoundsExtent.YMin = added.EndPoint.Y;
					}
					else if (cache.BoundsExtent.YMax < added.EndPoint.Y)
					{
						cache.BoundsExtent.YMax = added.EndPoint.Y;
					}
					previous.Last = added;
					added.Sibling = previous;
					cache.Area = cache.Area + previous.EndPoint.X * added.EndPoint.Y - previous.EndPoint.Y * added.EndPoint.X;
				}
				previous = added;
				// Direction 0 moves along Target and Last, and direction 1 moves back along Owner
				// and Sibling.
				if (dir == 0)
				{
					arc = current.Target;
					current = current.Last;
				}
				else
				{
					arc = current.Owner;
					current = current.Sibling;
				}
				// Reaching an arc already visited means the ring has closed on itself or run into
				// emitted boundary.
				if (arc.Visited)
				{
					break;
				}
				arc.Visited = true;
				// A shared arc's Parent is the coincident arc of the other graph. Marking it
				// visited keeps the same boundary from being traced again from that side.
				if (arc.Vertex == ArcLabel.SharedSame || arc.Vertex == ArcLabel.SharedReverse)
				{
					if (arc.Parent != null)
					{
						arc.Parent.Visited = true;
					}
				}
				// Only active vertices are junctions with chains. At inactive ones the walk simply
				// continues along the same ring.
				if (current.IsActive)
				{
					next = current;
					found = FindNextEdge(ref next, ref dir);
					current = next as Objects.DelphiObject;
					if (!found)
					{
						break;
					}
				}
			}
			// When the last point repeats the first, the duplicate is removed and the ring is
			// closed on its predecessor. The term already added for it equals the closing term, so
			// Area stays right.
			if (added.EndPoint.X == first.EndPoint.X && added.EndPoint.Y == first.EndPoint.Y)
			{
				if (added.Sibling != null)
				{
					added.Sibling.Last = first;
					first.Sibling = added.Sibling;
					cache.Nodes.Delete(cache.Nodes.Count - 1);
					added.Free();
				}
			}
			else
			{
				added.Last = first;
				first.Sibling = added;
				cache.Area = cache.Area + added.EndPoint.X * first.EndPoint.Y - added.EndPoint.Y * first.EndPoint.X;
			}
		}

		/// <summary>
		/// At a junction, starts one entry before the arriving side's own entry, wrapping 0 to
		/// count - 1. It then scans forward for the first entry whose arc is unvisited and selected
		/// in the direction that entry implies. On success it replaces vertex and direction.
		/// Otherwise it returns false and leaves both unchanged.
		/// </summary>
		internal bool FindNextEdge(ref object vertex, ref int direction)
		{
			Objects.DelphiObject node = vertex as Objects.DelphiObject;
			Elrevia.Vcl.TList chain = node.Items;
			int count = chain.Count;
			Collections.DelphiObject start;
			Collections.DelphiObject entry;
			Objects.DelphiObject candidate;
			TopologyNode arc;
			int side;
			int expected;
			int index;
			bool found;

			if (direction == 0)
			{
				start = node.LeftLink;
			}
			else
			{
				start = node.RightLink;
			}
			index = chain.IndexOf(start);
			index--;
			if (index < 0)
			{
				index = count - 1;
			}
			entry = chain[index] as Collections.DelphiObject;

			found = false;
			int steps = 0;
			do
			{
				candidate = entry.ClassRef;
				if (entry.Metadata == ToggleState.On)
				{
					side = 0;
					arc = candidate.Target;
				}
				else
				{
					side = 1;
					arc = candidate.Owner;
				}
				// IsEdgeSelected overwrites side, so expected keeps the direction this entry
				// needs. An arc selected only for the opposite direction is rejected.
				expected = side;
				if (!arc.Visited && IsEdgeSelected(arc, ref side) && expected == side)
				{
					direction = side;
					vertex = candidate;
					found = true;
					break;
				}
				index++;
				if (index >= count)
				{
					index = 0;
				}
				entry = chain[index] as Collections.DelphiObject;
				steps++;
			} while (steps <= chain.Count && !found);
			return found;
		}

		/// <summary>
		/// Stores in each entry's Timestamp the direction angle, in [0, 2π), from the vertex to its
		/// neighbour. Off entries measure to the previous vertex (Sibling) and On entries to the
		/// next (Last).
		/// </summary>
		internal void ComputeEdgeAngles([System.Runtime.InteropServices.In] Elrevia.Vcl.TList entries)
		{
			int count = entries.Count;

			for (int index = 0; index < count; index++)
			{
				Collections.DelphiObject entry = entries[index] as Collections.DelphiObject;
				Objects.DelphiObject vertex = entry.ClassRef;
				Objects.DelphiObject neighbour;
				double angle;

				if (entry.Metadata == ToggleState.Off)
				{
					neighbour = vertex.Sibling;
				}
				else
				{
					neighbour = vertex.Last;
				}
				// Equal X is handled apart: straight up gives π/2, straight down 3π/2, and
				// coincident points 0.
				if (neighbour.StartPoint.X == vertex.StartPoint.X)
				{
					if (vertex.StartPoint.Y < neighbour.StartPoint.Y)
					{
						angle = 1.5707963267948966;
					}
					else if (vertex.StartPoint.Y > neighbour.StartPoint.Y)
					{
						angle = 4.71238898038469;
					}
					else
					{
						angle = 0;
					}
				}
				else
				{
					double dx = neighbour.StartPoint.X - vertex.StartPoint.X;
					double dy = neighbour.StartPoint.Y - vertex.StartPoint.Y;
					angle = Math.Atan2(dy, dx);
					// Atan2 returns values in (-π, π], so negative angles gain 2π. dx = 1, dy = -1
					// gives -π/4, stored as 7π/4.
					if (angle < 0)
					{
						angle = angle + 6.283185307179586;
					}
				}
				entry.Timestamp = angle;
			}
		}

		/// <summary>
		/// Walks each ring of graph along Last and creates a TopologyNode between each vertex and
		/// its successor. Each arc is labelled against otherGraph as Inner, Covered, SharedSame or
		/// SharedReverse. Vertices with the same label on both sides are deactivated unless
		/// IsDirty2 is set, so they are not treated as junctions later.
		/// </summary>
		internal void OverlayArcs([System.Runtime.InteropServices.In] object graph, [System.Runtime.InteropServices.In] object otherGraph)
		{
			if (Arcs == null)
			{
				Arcs = new Elrevia.Vcl.TList();
				// The capacity allows one arc per point of both graphs.
				Arcs.Capacity = (FirstGraph as PolygonTopology).PointTotal + (ClipGraph as PolygonTopology).PointTotal;
			}
			PolygonTopology topology = graph as PolygonTopology;
			PolygonTopology other = otherGraph as PolygonTopology;
			int ringCount = topology.TotalRings;

			for (int ring = 0; ring < ringCount; ring++)
			{
				topology.CurrentIndex = ring;
				Objects.DelphiObject vertex = topology.Current.Nodes[0] as Objects.DelphiObject;
				Objects.DelphiObject next = vertex.Last;
				int pointCount = topology.Current.Nodes.Count;
				for (int point = 0; point < pointCount; point++)
				{
					// Every 1000 points, when IsSnapped is set, FOnBusy is raised. Aborted then
					// ends this ring and, through the check at the bottom, all remaining rings.
					if (IsSnapped && point % 1000 == 0)
					{
						FOnBusy(this, new TGIS_BusyEventArgs(BusyCount, BusyPosition, Aborted));
						if (Aborted)
						{
							break;
						}
					}
					if (point > 0)
					{
						vertex = next;
						next = vertex.Last;
						// A vertex whose Last is itself ends the ring walk.
						if (object.Equals(next, vertex))
						{
							break;
						}
					}
					TopologyNode arc = new TopologyNode();
					Arcs.Add(arc);
					arc.Left = vertex;
					arc.Right = next;
					vertex.Target = arc;
					next.Owner = arc;
					// A side already labelled, for example from the coincident vertex's pass, is
					// reused as it is.
					if (vertex.RightType == ArcLabel.Unknown)
					{
						bool shared = false;
						if (vertex.IsActive && next.IsActive)
						{
							// The segment is shared when the next vertex's coincident vertex has a
							// neighbour whose coincident vertex is this one. A Sibling neighbour
							// means the other ring runs the same way, and a Last neighbour means
							// it runs the opposite way.
							if (object.Equals(next.Child.Sibling.Child, vertex))
							{
								vertex.RightType = ArcLabel.SharedSame;
								next.LeftType = ArcLabel.SharedSame;
								vertex.Child.RightType = ArcLabel.SharedSame;
								next.Child.LeftType = ArcLabel.SharedSame;
								shared = true;
							}
							else if (object.Equals(next.Child.Last.Child, vertex))
							{
								vertex.RightType = ArcLabel.SharedReverse;
								next.LeftType = ArcLabel.SharedReverse;
								vertex.Child.LeftType = ArcLabel.SharedReverse;
								next.Child.RightType = ArcLabel.SharedReverse;
								shared = true;
							}
						}
						if (!shared)
						{
							ArcLabel label;
							// An inactive vertex is no crossing, so its outgoing side keeps the
							// incoming label.
							if (!vertex.IsActive && vertex.LeftType != ArcLabel.Unknown)
							{
								label = vertex.LeftType;
							}
							else
							{
								// The probe is chosen off the shared vertices where possible: an
								// inactive endpoint, or else the segment midpoint. Vertex (0,0)
								// and next (2,4) give probe (1,2).
								TGIS_Point probe = new TGIS_Point();
								if (next.Child == null)
								{
									Objects.DelphiObject after = next.Last;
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
								else if (!vertex.IsActive)
								{
									probe = vertex.StartPoint;
								}
								else if (!next.IsActive)
								{
									probe = next.StartPoint;
								}
								else
								{
									probe.X = (vertex.StartPoint.X + next.StartPoint.X) / 2;
									probe.Y = (vertex.StartPoint.Y + next.StartPoint.Y) / 2;
								}
								if (other.ContainsPoint(probe, -1))
								{
									label = ArcLabel.Covered;
								}
								else
								{
									label = ArcLabel.Inner;
								}
							}
							vertex.RightType = label;
							next.LeftType = label;
						}
					}
					arc.Vertex = vertex.RightType;
					// For shared arcs, Child is followed until Bounds differs from this vertex's
					// graph, which reaches the other graph's vertex. Its outgoing arc (same
					// orientation) or incoming arc (reverse) is then cross-linked through Parent.
					if (vertex.Child != null && vertex.Child.Target != null)
					{
						if (arc.Vertex == ArcLabel.SharedSame)
						{
							Objects.DelphiObject twin = vertex.Child;
							if (twin.LeftType == twin.RightType && !IsDirty2)
							{
								twin.IsActive = false;
							}
							if (vertex.LeftType == vertex.RightType && !IsDirty2)
							{
								vertex.IsActive = false;
							}
							while (object.Equals(twin.Bounds, vertex.Bounds))
							{
								twin = twin.Child;
							}
							if (twin.Target != null)
							{
								twin.Target.Parent = arc;
								arc.Parent = twin.Target;
							}
						}
						else if (arc.Vertex == ArcLabel.SharedReverse)
						{
							Objects.DelphiObject twin = vertex.Child;
							if (twin.LeftType == twin.RightType && !IsDirty2)
							{
								twin.IsActive = false;
							}
							if (vertex.LeftType == vertex.RightType && !IsDirty2)
							{
								vertex.IsActive = false;
							}
							while (object.Equals(twin.Bounds, vertex.Bounds))
							{
								twin = twin.Child;
							}
							if (twin.Owner != null)
							{
								twin.Owner.Parent = arc;
								arc.Parent = twin.Owner;
							}
						}
					}
					if (vertex.IsActive && vertex.LeftType == vertex.RightType && !IsDirty2)
					{
						vertex.IsActive = false;
					}
				}
				// The last next vertex of the ring is not checked inside the loop, so it is
				// deactivated here under the same rule.
				if (next.IsActive && next.LeftType == next.RightType && !IsDirty2)
				{
					next.IsActive = false;
				}
				if (Aborted)
				{
					break;
				}
			}
		}

		/// <summary>
		/// Frees every entry from the end backwards and then the list itself, so the list must not
		/// be used afterwards.
		/// </summary>
		internal void FreeEdgeList([System.Runtime.InteropServices.In] Elrevia.Vcl.TList entries)
		{
			for (int index = entries.Count - 1; index >= 0; index--)
			{
				object entry = entries[index] as Collections.DelphiObject;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref entry);
			}
			entries.Free();
		}

		internal TGIS_Shape CombinePolygons([System.Runtime.InteropServices.In] TGIS_ShapePolygon shape, [System.Runtime.InteropServices.In] TGIS_ShapePolygon other, [System.Runtime.InteropServices.In] TGIS_TopologyCombineType combineType)
		{
			PolygonTopology combined;
			TGIS_Shape Result = null;
			// Only the first part's size is checked. A degenerate first shape yields a copy of
			// other for symmetric difference and null for the other types.
			if (shape.GetPartSize(0) < 3)
			{
				if (combineType == TGIS_TopologyCombineType.gisTopologyCombineTypeSymmetricalDifference)
				{
					Result = other.CreateCopy() as TGIS_ShapePolygon;
				}
			}
			else if (other.GetPartSize(0) < 3)
			{
				// A degenerate other yields a copy of shape for every combine type.
				Result = shape.CreateCopy() as TGIS_ShapePolygon;
			}
			else
			{
				CurrentShape = shape;
				SecondShape = other;
				// The tolerance is updated before the graphs are built from the two shapes.
				UpdateToleranceFromExtent();
				FirstGraph = new PolygonTopology(shape, this, false, false, PolygonTopology.ClosedCreateMode.Default);
				// A graph with no points is handled like a degenerate shape.
				if ((FirstGraph as PolygonTopology).PointTotal == 0)
				{
					LorlaRel.NDK.Units.GisDefs.FreeObject(ref FirstGraph);
					if (combineType == TGIS_TopologyCombineType.gisTopologyCombineTypeSymmetricalDifference)
					{
						Result = other.CreateCopy() as TGIS_ShapePolygon;
					}
				}
				else
				{
					ClipGraph = new PolygonTopology(other, this, false, false, PolygonTopology.ClosedCreateMode.Default);
					if ((ClipGraph as PolygonTopology).PointTotal == 0)
					{
						LorlaRel.NDK.Units.GisDefs.FreeObject(ref FirstGraph);
						LorlaRel.NDK.Units.GisDefs.FreeObject(ref ClipGraph);
						Result = shape.CreateCopy() as TGIS_ShapePolygon;
					}
					else
					{
						// Both graphs are freed once CombineGraphs returns. Result stays null when
						// the combination is null or has no points.
						combined = CombineGraphs(FirstGraph, ClipGraph, combineType) as PolygonTopology;
						LorlaRel.NDK.Units.GisDefs.FreeObject(ref ClipGraph);
						LorlaRel.NDK.Units.GisDefs.FreeObject(ref FirstGraph);
						if (combined != null)
						{
							if (combined.PointTotal > 0)
							{
								Result = new TGIS_ShapePolygon(null, null, false, 0, shape.Layer);
								combined.WriteToShape(ref Result);
								Result.IsFixed = true;
							}
							// The combined graph is released after its rings have been written
							// into Result.
							combined.Release();
						}
					}
				}
			}
			return Result;
		}
	}
}
