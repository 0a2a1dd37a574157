/*
 * Tests one shape against another with a nine-character pattern mask, in three variants: against a
 * polygon, against an arc, and vertex to vertex between two shapes. The class can also release its
 * graphs and find an arc with identical geometry in a list. The polygon and arc variants first put
 * a PolygonTopology in FirstGraph, then walk the mask one character at a time and stop at the
 * first failing cell. When the target equals LastShape they reuse CachedNode or build a tracked
 * graph; for any other target they build an untracked graph and free it after the test. Dispose
 * releases FirstGraph and ClipGraph once.
 */
using System;
using Elrevia.Delphi;
namespace LorlaRel.NDK
{
	public partial class TGIS_Topology : IDisposable
	{
		/// <summary>
		/// Returns whether the vertices of part 0 of shape satisfy mask against polygon. Failures
		/// while the graph is set up, including Abort on an empty cached graph, are caught and make
		/// the result false.
		/// </summary>
		internal bool MatchPolygonPattern([System.Runtime.InteropServices.In]TGIS_Shape shape, [System.Runtime.InteropServices.In]TGIS_ShapePolygon polygon, [System.Runtime.InteropServices.In]string matrix)
		{
			bool result = true;
			string mask = matrix;
			int last;
			int len;
			int pos;
			int p;
			TGIS_Point pt;
			TGIS_ShapePolygon tmp;
			bool tracking;

			try
			{
				// Reuse path: the graph cached by an earlier call for the same polygon is used
				// again and ClipGraph is cleared. An empty cached graph aborts, and the catch
				// below turns that into false.
				if (System.Object.Equals(polygon, LastShape) && CachedNode != null)
				{
					FirstGraph = CachedNode;
					ClipGraph = null;
					if ((CachedNode as Gis.Topology.PolygonTopology).PointTotal == 0)
						Elrevia.Vcl.Units.SysUtils.Abort();
				}
				else
				{
					// Tolerance is refreshed before a new graph is built.
					UpdateToleranceFromExtent();
					// Only the LastShape polygon gets a tracked graph stored in CachedNode. Any
					// other polygon gets an untracked graph that is freed after matching.
					if (System.Object.Equals(polygon, LastShape))
					{
						FirstGraph = new Gis.Topology.PolygonTopology(polygon, this, true, false, Gis.Topology.PolygonTopology.ClosedCreateMode.Default);
						(FirstGraph as Gis.Topology.PolygonTopology).Tracking = true;
						CachedNode = FirstGraph;
					}
					else
						FirstGraph = new Gis.Topology.PolygonTopology(polygon, this, false, false, Gis.Topology.PolygonTopology.ClosedCreateMode.Default);

					// An empty graph means polygon gave no points. ValidateShortMask then checks
					// the mask and may rewrite it through ref. If the check passes, the graph is
					// rebuilt from a polygon made from shape's points.
					if ((FirstGraph as Gis.Topology.PolygonTopology).PointTotal == 0)
					{
						// Tracking is read before the graph is freed because the flag is stored on
						// the graph object.
						tracking = (FirstGraph as Gis.Topology.PolygonTopology).Tracking;
						object oldGraph = FirstGraph;
						LorlaRel.NDK.Units.GisDefs.FreeObject(ref oldGraph);
						FirstGraph = oldGraph;
						result = ValidateShortMask(ref mask);
						if (!result)
						{
							// CachedNode still refers to the freed graph, so a tracked failure
							// clears both LastShape and CachedNode before returning.
							if (tracking)
							{
								LastShape = null;
								CachedNode = null;
							}
							Elrevia.Delphi.Units.System.baf = null;
							return result;
						}
						tmp = CreatePolygonFromPoints(shape);
						FirstGraph = new Gis.Topology.PolygonTopology(tmp, this, false, false, Gis.Topology.PolygonTopology.ClosedCreateMode.Default);
						tmp.Free();
						// The rebuilt graph takes over the tracked state, so it replaces the freed
						// graph in the cache.
						if (tracking)
						{
							CachedNode = FirstGraph;
							(FirstGraph as Gis.Topology.PolygonTopology).Tracking = tracking;
						}
					}
				}
			}
			catch (System.Exception ex)
			{
				// Exceptions that are not System.Exception objects arrive as
				// RuntimeWrappedException. The wrapped object is unwrapped and kept in baf during
				// cleanup, then baf is cleared.
				object exceptionObject = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
				Elrevia.Delphi.Units.System.baf = exceptionObject;
				// Only untracked graphs are freed here, because a tracked graph is still held by
				// the cache.
				if (FirstGraph != null && !(FirstGraph as Gis.Topology.PolygonTopology).Tracking)
				{
					object failedGraph = FirstGraph;
					LorlaRel.NDK.Units.GisDefs.FreeObject(ref failedGraph);
					FirstGraph = failedGraph;
				}
				result = false;
				Elrevia.Delphi.Units.System.baf = null;
			}

			if (result)
			{
				Gis.Topology.PolygonTopology graph = FirstGraph as Gis.Topology.PolygonTopology;
				// last is the index of the final vertex of part 0; only that part of shape is
				// tested.
				last = shape.GetPartSize(0) - 1;
				len = (mask == null) ? 0 : mask.Length;
				// Positions are 1-based, and the loop ends as soon as result turns false. A null
				// or empty mask leaves result true, and characters without a case, such as '*',
				// change nothing. Example: with "T*F**F***", cell 1 needs a vertex strictly inside
				// polygon, cell 3 fails if any vertex lies outside, and the 'F' in cell 6 has no
				// case and passes.
				for (pos = 1; result && pos <= len; pos++)
				{
					switch (mask[pos - 1])
					{
						case 'F':
						case 'f':
							// 'F' cells: cell 1 fails on any strictly interior vertex, cell 2 on
							// any boundary vertex and cell 3 on any exterior vertex. Cells 7 to 9
							// always fail, and cells 4 to 6 are not tested.
							switch (pos)
							{
								case 1:
									for (p = 0; p <= last; p++)
									{
										pt = shape.GetPoint(0, p);
										if (!graph.IsOnBoundary(pt, -1) && graph.ContainsPoint(pt, -1))
										{
											result = false;
											break;
										}
									}
									break;
								case 2:
									for (p = 0; p <= last; p++)
									{
										pt = shape.GetPoint(0, p);
										if (graph.IsOnBoundary(pt, -1))
										{
											result = false;
											break;
										}
									}
									break;
								case 3:
									for (p = 0; p <= last; p++)
									{
										pt = shape.GetPoint(0, p);
										if (!graph.ContainsPoint(pt, -1) && !graph.IsOnBoundary(pt, -1))
										{
											result = false;
											break;
										}
									}
									break;
								case 7:
								case 8:
								case 9:
									result = false;
									break;
							}
							break;
						case '0':
						case 'T':
						case 't':
							// 'T' and '0' cells need at least one vertex that is interior (cell
							// 1), on the boundary (cell 2) or exterior (cell 3). Cells 4 to 6
							// always fail, and cells 7 to 9 fail only for '0'.
							switch (pos)
							{
								case 1:
									result = false;
									for (p = 0; p <= last; p++)
									{
										pt = shape.GetPoint(0, p);
										if (graph.ContainsPoint(pt, -1) && !graph.IsOnBoundary(pt, -1))
										{
											result = true;
											break;
										}
									}
									break;
								case 2:
									result = false;
									for (p = 0; p <= last; p++)
									{
										pt = shape.GetPoint(0, p);
										if (graph.IsOnBoundary(pt, -1))
										{
											result = true;
											break;
										}
									}
									break;
								case 3:
									result = false;
									for (p = 0; p <= last; p++)
									{
										pt = shape.GetPoint(0, p);
										if (!graph.IsOnBoundary(pt, -1) && !graph.ContainsPoint(pt, -1))
										{
											result = true;
											break;
										}
									}
									break;
								case 4:
								case 5:
								case 6:
									result = false;
									break;
								case 7:
								case 8:
								case 9:
									// This reads matrix, not mask, so the caller's character
									// decides even after ValidateShortMask has rewritten mask.
									if (matrix[pos - 1] == '0')
										result = false;
									break;
							}
							break;
						// '1' passes only in cell 8, and '2' only in cells 7 or 9.
						case '1':
							if (pos != 8)
								result = false;
							break;
						case '2':
							if (pos != 7 && pos != 9)
								result = false;
							break;
					}
				}

				// The graph is freed unless it is the tracked cached one, which must survive for
				// the next call.
				if (!graph.Tracking)
				{
					object usedGraph = FirstGraph;
					LorlaRel.NDK.Units.GisDefs.FreeObject(ref usedGraph);
					FirstGraph = usedGraph;
				}
			}
			return result;
		}

		/// <summary>
		/// Arc counterpart of MatchPolygonPattern. The graph is built from arc in open mode, and
		/// the tests use the first point of each part of shape together with the flags record.
		/// </summary>
		internal bool MatchArcPattern([System.Runtime.InteropServices.In]TGIS_Shape shape, [System.Runtime.InteropServices.In]TGIS_ShapeArc arc, [System.Runtime.InteropServices.In]string matrix)
		{
			FlagRecords.FlagRecord flags = default(FlagRecords.FlagRecord);
			bool result = true;
			bool stop = false;
			string mask = matrix;
			int len;
			int pos;
			int r;
			TGIS_ShapeArc tmp;
			bool tracking;

			try
			{
				// Unlike the polygon variant, reuse here leaves ClipGraph untouched.
				if (System.Object.Equals(arc, LastShape) && CachedNode != null)
				{
					FirstGraph = CachedNode;
					if ((CachedNode as Gis.Topology.PolygonTopology).PointTotal == 0)
						Elrevia.Vcl.Units.SysUtils.Abort();
				}
				else
				{
					UpdateToleranceFromExtent();
					if (System.Object.Equals(arc, LastShape))
					{
						FirstGraph = new Gis.Topology.PolygonTopology(arc, this, true, false, Gis.Topology.PolygonTopology.OpenCreateMode.Default);
						(FirstGraph as Gis.Topology.PolygonTopology).Tracking = true;
						CachedNode = FirstGraph;
					}
					else
						FirstGraph = new Gis.Topology.PolygonTopology(arc, this, false, false, Gis.Topology.PolygonTopology.OpenCreateMode.Default);

					if ((FirstGraph as Gis.Topology.PolygonTopology).PointTotal == 0)
					{
						tracking = (FirstGraph as Gis.Topology.PolygonTopology).Tracking;
						object oldGraph = FirstGraph;
						LorlaRel.NDK.Units.GisDefs.FreeObject(ref oldGraph);
						FirstGraph = oldGraph;
						// Handles an empty graph the same way as the polygon variant, with the
						// replacement built by CreateArcFromPoint.
						result = ValidateShortMask(ref mask);
						if (!result)
						{
							if (tracking)
							{
								LastShape = null;
								CachedNode = null;
							}
							Elrevia.Delphi.Units.System.baf = null;
							return result;
						}
						tmp = CreateArcFromPoint(shape);
						FirstGraph = new Gis.Topology.PolygonTopology(tmp, this, false, false, Gis.Topology.PolygonTopology.OpenCreateMode.Default);
						tmp.Free();
						if (tracking)
						{
							CachedNode = FirstGraph;
							(FirstGraph as Gis.Topology.PolygonTopology).Tracking = tracking;
						}
					}
				}
			}
			catch (System.Exception ex)
			{
				object exceptionObject = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
				Elrevia.Delphi.Units.System.baf = exceptionObject;
				if (FirstGraph != null && !(FirstGraph as Gis.Topology.PolygonTopology).Tracking)
				{
					object failedGraph = FirstGraph;
					LorlaRel.NDK.Units.GisDefs.FreeObject(ref failedGraph);
					FirstGraph = failedGraph;
				}
				result = false;
				Elrevia.Delphi.Units.System.baf = null;
			}

			if (result)
			{
				Gis.Topology.PolygonTopology graph = FirstGraph as Gis.Topology.PolygonTopology;
				// One flags record is shared by every test in the loop. IsEnabled starts false, so
				// cell 8 calls MarkLongSegments before it reads flags.Id.
				flags.IsEnabled = false;
				len = (mask == null) ? 0 : mask.Length;
				// The loop also ends when stop is set. A 'T' or '0' in cell 7 sets it, so cells 8
				// and 9 are then not evaluated.
				for (pos = 1; result && !stop && pos <= len; pos++)
				{
					switch (mask[pos - 1])
					{
						case 'F':
						case 'f':
							// 'F' cells: cell 1 fails when a part start is on the boundary and
							// AnyEndNearPoint is false, cell 2 when AnyEndNearPoint holds for a
							// part start, and cell 3 when a part start is off the boundary. Cells
							// 7 and 9 always fail, and cell 8 fails when flags.Id is above zero
							// after MarkLongSegments.
							switch (pos)
							{
								case 1:
									for (r = 0; r < shape.GetNumParts(); r++)
									{
										flags.Location = shape.GetPoint(r, 0);
										if (graph.IsOnBoundary(flags.Location, -1) && !AnyEndNearPoint(ref flags, this))
										{
											result = false;
											break;
										}
									}
									break;
								case 2:
									for (r = 0; r < shape.GetNumParts(); r++)
									{
										flags.Location = shape.GetPoint(r, 0);
										if (AnyEndNearPoint(ref flags, this))
										{
											result = false;
											break;
										}
									}
									break;
								case 3:
									for (r = 0; r < shape.GetNumParts(); r++)
									{
										flags.Location = shape.GetPoint(r, 0);
										if (!graph.IsOnBoundary(flags.Location, -1))
										{
											result = false;
											break;
										}
									}
									break;
								case 7:
								case 9:
									result = false;
									break;
								case 8:
									if (!flags.IsEnabled)
										MarkLongSegments(this, ref flags);
									if (flags.Id > 0)
										result = false;
									break;
							}
							break;
						case '0':
						case 'T':
						case 't':
							// 'T' and '0' cells turn the tests for cells 1 to 3 around: each needs
							// at least one part start that meets the condition. Cells 4 to 6
							// always fail.
							switch (pos)
							{
								case 1:
									result = false;
									for (r = 0; r < shape.GetNumParts(); r++)
									{
										flags.Location = shape.GetPoint(r, 0);
										if (graph.IsOnBoundary(flags.Location, -1) && !AnyEndNearPoint(ref flags, this))
										{
											result = true;
											break;
										}
									}
									break;
								case 2:
									result = false;
									for (r = 0; r < shape.GetNumParts(); r++)
									{
										flags.Location = shape.GetPoint(r, 0);
										if (AnyEndNearPoint(ref flags, this))
										{
											result = true;
											break;
										}
									}
									break;
								case 3:
									result = false;
									for (r = 0; r < shape.GetNumParts(); r++)
									{
										flags.Location = shape.GetPoint(r, 0);
										if (!graph.IsOnBoundary(flags.Location, -1))
										{
											result = true;
											break;
										}
									}
									break;
								case 4:
								case 5:
								case 6:
									result = false;
									break;
								// Cell 7 settles the rest of the mask: '0' fails, 'T' passes, and
								// either way the loop stops.
								case 7:
									if (matrix[pos - 1] == '0')
										result = false;
									stop = true;
									break;
								// Cell 8 passes only when flags.Id is nonzero and at least one
								// part start fails AllEndsWithinTolerance.
								case 8:
									if (!flags.IsEnabled)
										MarkLongSegments(this, ref flags);
									result = false;
									if (flags.Id != 0)
									{
										for (r = 0; r < shape.GetNumParts(); r++)
										{
											flags.Location = shape.GetPoint(r, 0);
											if (!AllEndsWithinTolerance(ref flags, this))
											{
												result = true;
												break;
											}
										}
									}
									break;
								case 9:
									if (matrix[pos - 1] == '0')
										result = false;
									break;
							}
							break;
						// '1' passes only in cell 7, and '2' only in cell 9.
						case '1':
							if (pos != 7)
								result = false;
							break;
						case '2':
							if (pos != 9)
								result = false;
							break;
					}
				}

				if (!graph.Tracking)
				{
					object usedGraph = FirstGraph;
					LorlaRel.NDK.Units.GisDefs.FreeObject(ref usedGraph);
					FirstGraph = usedGraph;
				}
			}
			return result;
		}

		/// <summary>
		/// Compares the vertices of part 0 of both shapes. Two vertices match when GisPoint2Point
		/// on them is at most Tolerance2, and no graph is built. Example: shape has vertices {A,
		/// B}, other has {A}, and A matches itself. Cell 1 'T' passes on the pair A and A, while
		/// cell 3 'F' fails because B has no match.
		/// </summary>
		internal bool MatchShapePattern([System.Runtime.InteropServices.In]TGIS_Shape shape, [System.Runtime.InteropServices.In]TGIS_Shape other, [System.Runtime.InteropServices.In]string matrix)
		{
			bool result = true;
			int len = (matrix == null) ? 0 : matrix.Length;
			int pos;
			int i;
			int j;
			TGIS_Point pt1;
			TGIS_Point pt2;

			for (pos = 1; result && pos <= len; pos++)
			{
				switch (matrix[pos - 1])
				{
					case 'F':
					case 'f':
						switch (pos)
						{
							// Cell 1 'F' fails on any matching pair.
							case 1:
								for (i = 0; i < shape.GetPartSize(0); i++)
								{
									pt1 = shape.GetPoint(0, i);
									for (j = 0; j < other.GetPartSize(0); j++)
									{
										pt2 = other.GetPoint(0, j);
										if (LorlaRel.NDK.Units.GisDefs.GisPoint2Point(pt1, pt2) <= Tolerance2)
										{
											result = false;
											break;
										}
									}
									if (!result)
										break;
								}
								break;
							// Cell 3 'F' needs every shape vertex to match some vertex of other.
							// With no shape vertices the loop never runs and result stays true.
							// Cell 7 applies the same test from other's side.
							case 3:
								for (i = 0; i < shape.GetPartSize(0); i++)
								{
									pt1 = shape.GetPoint(0, i);
									result = false;
									for (j = 0; j < other.GetPartSize(0); j++)
									{
										pt2 = other.GetPoint(0, j);
										if (LorlaRel.NDK.Units.GisDefs.GisPoint2Point(pt1, pt2) <= Tolerance2)
										{
											result = true;
											break;
										}
									}
									if (!result)
										break;
								}
								break;
							case 7:
								for (i = 0; i < other.GetPartSize(0); i++)
								{
									pt2 = other.GetPoint(0, i);
									result = false;
									for (j = 0; j < shape.GetPartSize(0); j++)
									{
										pt1 = shape.GetPoint(0, j);
										if (LorlaRel.NDK.Units.GisDefs.GisPoint2Point(pt1, pt2) <= Tolerance2)
										{
											result = true;
											break;
										}
									}
									if (!result)
										break;
								}
								break;
							case 9:
								result = false;
								break;
						}
						break;
					// 'T' and '0' cells: cell 1 needs any matching pair, cell 3 a shape vertex
					// with no match and cell 7 a vertex of other with no match. Cells 2, 4, 5, 6
					// and 8 always fail, and cell 9 fails only for '0'.
					case '0':
					case 'T':
					case 't':
						switch (pos)
						{
							case 1:
								result = false;
								for (i = 0; i < shape.GetPartSize(0); i++)
								{
									pt1 = shape.GetPoint(0, i);
									for (j = 0; j < other.GetPartSize(0); j++)
									{
										pt2 = other.GetPoint(0, j);
										if (LorlaRel.NDK.Units.GisDefs.GisPoint2Point(pt1, pt2) <= Tolerance2)
										{
											result = true;
											break;
										}
									}
									if (result)
										break;
								}
								break;
							case 2:
							case 4:
							case 5:
							case 6:
							case 8:
								result = false;
								break;
							case 3:
								for (i = 0; i < shape.GetPartSize(0); i++)
								{
									pt1 = shape.GetPoint(0, i);
									result = true;
									for (j = 0; j < other.GetPartSize(0); j++)
									{
										pt2 = other.GetPoint(0, j);
										if (LorlaRel.NDK.Units.GisDefs.GisPoint2Point(pt1, pt2) <= Tolerance2)
										{
											result = false;
											break;
										}
									}
									if (result)
										break;
								}
								break;
							case 7:
								for (i = 0; i < other.GetPartSize(0); i++)
								{
									pt2 = other.GetPoint(0, i);
									result = true;
									for (j = 0; j < shape.GetPartSize(0); j++)
									{
										pt1 = shape.GetPoint(0, j);
										if (LorlaRel.NDK.Units.GisDefs.GisPoint2Point(pt1, pt2) <= Tolerance2)
										{
											result = false;
											break;
										}
									}
									if (result)
										break;
								}
								break;
							case 9:
								if (matrix[pos - 1] == '0')
									result = false;
								break;
						}
						break;
					// Only '2' in cell 9 passes; '1' fails in every cell.
					case '1':
					case '2':
						if (pos != 9 || matrix[pos - 1] != '2')
							result = false;
						break;
				}
			}
			return result;
		}

		public virtual void Dispose()
		{
			// Disposed_ makes repeated calls do nothing.
			if(!this.Disposed_)
			{
				// When both fields hold the same graph, ClipGraph is cleared first so the object
				// is freed only once.
				if(object.Equals(this.FirstGraph,this.ClipGraph)) 
					ClipGraph = null;
				object o = FirstGraph;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref o);
				FirstGraph = o;

				object o1 = ClipGraph;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref o1);
				ClipGraph = o1;
				this.Disposed_ = true;
			}
		}

		/// <summary>
		/// Find index of arc.
		/// </summary>
		/// <param name="_arc">arc</param>
		/// <param name="_shplist">list of arcs</param>
		/// <param name="_idx">index of matching arc</param>
		/// <returns>True, if arc was found.</returns>
		public bool ArcFind([System.Runtime.InteropServices.In]TGIS_ShapeArc _arc, [System.Runtime.InteropServices.In]System.Collections.ArrayList _shplist, 
		                                 ref int _idx)                                 
		{
			int     j       ;
			int     i       ;
			int     p       ;
			int     numparts;
			int     curparts;
			int     cursize ;
			int     size    ;
			TGIS_Point curpt   ;
			TGIS_Point pt      ;
			TGIS_ShapeArc   arc     ;
			TGIS_ShapeArc   found   ;
			TGIS_Extent     extent  ;
			Elrevia.Vcl.TList arcs  ;
			bool    result  ;

			// _idx stays -1 only when no candidate passes the filter. After a failed comparison it
			// holds the last candidate's position in arcs, so callers should go by the return
			// value.
			_idx    = -1;
			result  = false;
			extent  = _arc.ProjectedExtent;
			arcs    = new Elrevia.Vcl.TList();

			// Candidates are arcs in _shplist that are not deleted, are not _arc itself (same Uid
			// and Layer) and lie at least partly inside _arc's projected extent.
			for (i = 0; i <= _shplist.Count - 1; i++)
			{
				arc = _shplist[i] as TGIS_ShapeArc;
				if (arc == null || arc.IsDeleted)
					continue;
				if (arc.Uid == _arc.Uid && System.Object.Equals(arc.Layer, _arc.Layer))
					continue;
				if (arc.IsInsideExtent(extent, TGIS_InsideType.gisInsideTypePartial))
					arcs.Add(arc);
			}

			numparts = _arc.GetNumParts();
			// A candidate matches only with the same part count, the same size for each part and
			// exactly equal X and Y at every vertex, with no tolerance. The first match ends the
			// search with _idx at its position in arcs.
			for (j = 0; j <= arcs.Count - 1; j++)
			{
				arc      = arcs[j] as TGIS_ShapeArc;
				curparts = arc.GetNumParts();
				result   = true;
				_idx     = j;
				if (curparts != numparts)
				{
					result = false;
					continue;
				}

				for (p = 0; p <= curparts - 1; p++)
				{
					cursize = arc.GetPartSize(p);
					size    = _arc.GetPartSize(p);
					if (cursize != size)
					{
						result = false;
						break;
					}

					for (i = 0; i <= cursize - 1; i++)
					{
						curpt = arc.GetPoint(p, i);
						pt    = _arc.GetPoint(p, i);
						if (curpt.X != pt.X || curpt.Y != pt.Y)
						{
							result = false;
							break;
						}
					}

					if (!result)
						break;
				}

				if (result)
					break;
			}

			// _idx is mapped from the filtered list back to _shplist by finding the first arc with
			// the found arc's Layer and Uid. Example: _shplist holding [non-arc item, deleted arc,
			// arcB] gives arcs [arcB]. A match sets _idx to 0, then maps it to 2.
			if (result)
			{
				found = arcs[_idx] as TGIS_ShapeArc;
				for (i = 0; i <= _shplist.Count - 1; i++)
				{
					arc = _shplist[i] as TGIS_ShapeArc;
					if (arc != null && System.Object.Equals(arc.Layer, found.Layer) && found.Uid == arc.Uid)
					{
						_idx = i;
						break;
					}
				}
			}

			// The temporary candidate list is freed whether or not a match was found.
			arcs.Free();
			return result;
		}
	}
}
