/*
 * Three geometry operations on vector arcs, each measured against a caller-supplied list of other
 * shapes: snapping or extending arc ends onto nearby shapes, splitting an arc where other shapes
 * cross it, and finding an exact geometric duplicate. Each method first narrows the list to live
 * shapes whose projected extent overlaps the input shape and that are not the input shape itself.
 * They then compare geometry using the Tolerance and Tolerance3 distances of the class. The two
 * arc methods return a new shape only when something changed and return null otherwise.
 */
using System;
using System.Collections;

namespace LorlaRel.NDK
{

public partial class TGIS_Topology : System.IDisposable
{
	/// <summary>
	/// Works part by part and end by end. Each end is modelled as a segment running from the end
	/// vertex inward to its neighbour. Candidate vertices within Tolerance3 are collected in
	/// snapLists, and the nearest crossing, direct or on an outward extension, is kept in
	/// crossings. The chosen point then replaces that end in a copy of the arc, and the copy is
	/// passed through ClearShape.
	/// </summary>
	public TGIS_ShapeArc ArcMakeConnected([System.Runtime.InteropServices.In] TGIS_ShapeArc _arc, [System.Runtime.InteropServices.In] System.Collections.ArrayList _shplist)
	{
		TGIS_Point crossPoint = default;
		TGIS_Line segment = default;
		TGIS_Line extension = default, endSegment = default;
		double distance;
		double length, stepX, stepY;
		int partIndex;
		int partSize;
		int partCount;
		int shapeIndex;
		int otherPartIndex;
		int otherPartCount;
		int otherPartSize;
		int segmentIndex;
		int endIndex;
		int attempts;
		TGIS_Extent arcExtent, otherExtent;
		bool changed;
		TGIS_ShapeArc result;
		TGIS_ShapeArc other;
		TGIS_ShapeArc newArc;
		TGIS_Point[] crossings = new TGIS_Point[2];
		TGIS_Point[] endPoints = new TGIS_Point[2];
		// Per end, this holds the distance of the best crossing found so far. Index 0 is the
		// part's first vertex and index 1 is its last vertex.
		double[] bestDistances = new double[2];
		bool[] hasCrossing = new bool[2];
		Elrevia.Vcl.TList candidates;
		Elrevia.Vcl.TList[] snapLists = new Elrevia.Vcl.TList[2];
		CrossingInfo info = default;
		result = null;
		arcExtent = _arc.ProjectedExtent;
		// The copy is emptied here and then refilled part by part, so newArc keeps the source's
		// shape settings but none of its points.
		newArc = _arc.CreateCopy() as TGIS_ShapeArc;
		newArc.Reset();
		changed = false;
		partCount = _arc.GetNumParts();
		candidates = new Elrevia.Vcl.TList();
		snapLists[0] = new Elrevia.Vcl.TList();
		snapLists[1] = new Elrevia.Vcl.TList();
		for (shapeIndex = 0; shapeIndex <= _shplist.Count - 1; shapeIndex++)
		{
			other = _shplist[shapeIndex] as TGIS_ShapeArc;
			if (other?.IsDeleted == false)
			{
				if ( ! (other.Uid == _arc.Uid && object.Equals(other.Layer, _arc.Layer)))
				{
					otherExtent = other.ProjectedExtent;
					if (otherExtent.XMax >= arcExtent.XMin && otherExtent.XMin <= arcExtent.XMax && otherExtent.YMax >= arcExtent.YMin && otherExtent.YMin <= arcExtent.YMax)
					{
						candidates.Add(other);
					}
				}
			}
		}
		for (partIndex = 0; partIndex <= partCount - 1; partIndex++)
		{
			partSize = _arc.GetPartSize(partIndex);
			for (endIndex = 0; endIndex < 2; endIndex++)
			{
				// The starting value is above Tolerance3, so any crossing accepted inside the
				// Tolerance3 band will beat it.
				bestDistances[endIndex] = Tolerance3 + 1;
				hasCrossing[endIndex] = false;
				if (endIndex == 0)
				{
					endSegment.Start = _arc.GetPoint(partIndex, 0);
					endSegment.End = _arc.GetPoint(partIndex, 1);
				}
				else
				{
					endSegment.Start = _arc.GetPoint(partIndex, partSize - 1);
					endSegment.End = _arc.GetPoint(partIndex, partSize - 2);
				}
				endPoints[endIndex] = endSegment.Start;
				for (shapeIndex = 0; shapeIndex <= candidates.Count - 1; shapeIndex++)
				{
					other = candidates[shapeIndex] as TGIS_ShapeArc;
					otherPartCount = other.GetNumParts();
					for (otherPartIndex = 0; otherPartIndex <= otherPartCount - 1; otherPartIndex++)
					{
						otherPartSize = other.GetPartSize(otherPartIndex);
						for (segmentIndex = 0; segmentIndex <= otherPartSize - 2; segmentIndex++)
						{
							// Consecutive segments share a vertex, so each start is taken from the
							// previous end instead of being fetched again. This only works because
							// every path through the loop assigns segment.End before it continues.
							if (segmentIndex > 0)
							{
								segment.Start = segment.End;
							}
							else
							{
								segment.Start = other.GetPoint(otherPartIndex, 0);
								distance = LorlaRel.NDK.Units.GisDefs.GisPoint2Point(endSegment.Start, segment.Start);
								if (distance <= Tolerance3)
								{
									// A vertex that is already in the list only has its count
									// raised. A new vertex is recorded with a count of 1 and its
									// distance as the weight.
									if ( ! IncrementVertexCount(snapLists[endIndex], segment.Start))
									{
										info.Index = 1;
										info.Anchor = segment.Start;
										info.Weight = distance;
										snapLists[endIndex].Add(info);
										if (distance <= Tolerance)
										{
											// When the start vertex is within Tolerance, this
											// segment is done. Its End still has to be set because
											// the next iteration reuses it as Start.
											segment.End = other.GetPoint(otherPartIndex, segmentIndex + 1);
											continue;
										}
									}
								}
							}
							segment.End = other.GetPoint(otherPartIndex, segmentIndex + 1);
							distance = LorlaRel.NDK.Units.GisDefs.GisPoint2Point(segment.End, endSegment.Start);
							if (distance <= Tolerance3)
							{
								if ( ! IncrementVertexCount(snapLists[endIndex], segment.End))
								{
									info.Index = 1;
									info.Anchor = segment.End;
									info.Weight = distance;
									snapLists[endIndex].Add(info);
									if (distance <= Tolerance)
									{
										continue;
									}
								}
							}
							distance = LorlaRel.NDK.Units.GisDefs.GisLine2Point(segment.Start, segment.End, endSegment.Start);
							// The crossing search runs only when the segment passes within
							// Tolerance3 but is not already inside Tolerance of the end point.
							if ((distance <= Tolerance3) && (distance > Tolerance) && (distance < bestDistances[endIndex]))
							{
								if (LorlaRel.NDK.Units.GisLayerVector.GisGetLinesCrossing(endSegment, segment, ref crossPoint))
								{
									distance = LorlaRel.NDK.Units.GisDefs.GisPoint2Point(crossPoint, endSegment.Start);
									if (distance < bestDistances[endIndex])
									{
										// A crossing that lands exactly on the current end vertex
										// is rejected, and the end is then tried again by
										// extension.
										if ((crossPoint.X != endPoints[endIndex].X) || (crossPoint.Y != endPoints[endIndex].Y))
										{
											if (distance <= Tolerance)
											{
												continue;
											}
											bestDistances[endIndex] = distance;
											hasCrossing[endIndex] = true;
											crossings[endIndex] = crossPoint;
											continue;
										}
									}
								}
								// Mirrors the end vertex across the inner vertex, so the end
								// segment is extended outward by its own length. For example,
								// Start (10,0) with End (9,0) becomes (11,0). The original Start
								// is restored from endPoints after the test.
								endSegment.Start.X = endSegment.Start.X + endSegment.Start.X - endSegment.End.X;
								endSegment.Start.Y = endSegment.Start.Y + endSegment.Start.Y - endSegment.End.Y;
								if (LorlaRel.NDK.Units.GisLayerVector.GisGetLinesCrossing(endSegment, segment, ref crossPoint))
								{
									distance = LorlaRel.NDK.Units.GisDefs.GisPoint2Point(crossPoint, endPoints[endIndex]);
									if (distance < bestDistances[endIndex])
									{
										extension.End = endSegment.End;
										extension.Start = crossPoint;
										bestDistances[endIndex] = distance;
										hasCrossing[endIndex] = true;
										stepX = crossPoint.X - endSegment.End.X;
										stepY = crossPoint.Y - endSegment.End.Y;
										if ((stepX > 0) || (stepY > 0))
										{
											length = Elrevia.Delphi.Units.System.Sqrt(stepX * stepX + stepY * stepY);
											// Scales the step so that each nudge moves Tolerance/4
											// along the extension. For example, with Tolerance
											// 0.01 and a crossing 2 units away, length becomes 800
											// and each step is 0.0025.
											length = length / Tolerance * 4;
											if (length > 0)
											{
												stepX = stepX / length;
												stepY = stepY / length;
												attempts = 0;
												// Pushes the extension's far point outward until it
												// actually crosses the segment. It stops after 10
												// steps, and whatever point has been reached is
												// stored as the crossing.
												while ( ! LorlaRel.NDK.Units.GisLayerVector.GisGetLinesCrossing(extension, segment, ref crossPoint))
												{
													extension.Start.X = extension.Start.X + stepX;
													extension.Start.Y = extension.Start.Y + stepY;
													attempts++;
													if (attempts == 10)
													{
														break;
													}
												}
											}
										}
										crossings[endIndex] = extension.Start;
									}
								}
								endSegment.Start = endPoints[endIndex];
							}
						}
					}
				}
			}
			for (endIndex = 0; endIndex < 2; endIndex++)
			{
				if (snapLists[endIndex].Count > 0)
				{
					// A nearby vertex takes precedence. The end moves to the anchor of the entry
					// chosen by FindBestCrossing. A positive weight means the end really moved.
					info = (CrossingInfo)(snapLists[endIndex][FindBestCrossing(snapLists[endIndex])]);
					endPoints[endIndex] = info.Anchor;
					if (info.Weight > 0)
					{
						changed = true;
					}
					else if (hasCrossing[endIndex] && info.Index == 1 && bestDistances[endIndex] < info.Weight && LorlaRel.NDK.Units.GisDefs.GisPoint2Point(endPoints[endIndex], crossings[endIndex]) > Tolerance3)
					{
						endPoints[endIndex] = crossings[endIndex];
						changed = true;
					}
				}
				else if (hasCrossing[endIndex])
				{
					endPoints[endIndex] = crossings[endIndex];
					changed = true;
				}
				// The snap lists are reused for every end of every part, so they must be emptied
				// after each end has been decided.
				snapLists[endIndex].Clear();
			}
			newArc.AddPart();
			newArc.AddPoint(endPoints[0]);
			// Only the interior vertices are copied. For a two-point part, this loop does not run
			// and the part becomes just the two chosen ends.
			for (endIndex = 1; endIndex <= partSize - 2; endIndex++)
			{
				newArc.AddPoint(_arc.GetPoint(partIndex, endIndex));
			}
			newArc.AddPoint(endPoints[1]);
		}
		candidates.Free();
		snapLists[0].Free();
		snapLists[1].Free();
		if (changed)
		{
			// ClearShape produces the returned shape. The working copy is freed in every case, so
			// callers receive either null or a separate object.
			result = ClearShape(newArc, false) as TGIS_ShapeArc;
		}
		newArc.Free();
		return result;
	}

	/// <summary>
	/// Splits an arc or polygon wherever other shapes touch or cross it. Its vertices are flattened
	/// into args.Vertices, and a vertex is marked IsActive where a break is wanted. New active
	/// vertices are inserted at interior crossings. CreateArcFromPoints builds the result only when
	/// some marking changed.
	/// </summary>
	public TGIS_ShapeArc ArcSplitOnCross([System.Runtime.InteropServices.In] TGIS_ShapeArc _shp, [System.Runtime.InteropServices.In] System.Collections.ArrayList _shplist)
	{
		SplitTypes.ShapeArcArgs args = default;
		TGIS_Point hitPoint = default, crossPoint = default;
		TGIS_Line otherSegment = default;
		args.Shape = _shp;
		int vertexIndex;
		bool found;
		TGIS_Line segment = default;
		TGIS_ShapeArc result;
		// Any other shape type returns null without touching CurrentShape or the tolerances.
		if (( ! (args.Shape.ShapeType == TGIS_ShapeType.gisShapeTypeArc || args.Shape.ShapeType == TGIS_ShapeType.gisShapeTypePolygon)))
		{
			result = null;
		}
		else
		{
			CurrentShape = args.Shape;
			SecondShape = null;
			UpdateToleranceFromExtent();
			ClassMetadata.ObjectHelper vertex;
			Elrevia.Vcl.TList candidates = new Elrevia.Vcl.TList();
			int shapeIndex, partIndex, segmentIndex, otherPartIndex, otherPartSize, partSize, otherPartCount, partCount;
			TGIS_Extent shapeExtent, otherExtent;
			bool changed = false;
			bool inserted;
			double distance;
			TGIS_Shape other;
			result = null;
			shapeExtent = args.Shape.ProjectedExtent;
			for (shapeIndex = 0; shapeIndex <= _shplist.Count - 1; shapeIndex++)
			{
				other = _shplist[shapeIndex] as TGIS_Shape;
				if (other != null)
				{
					if ( ! other.IsDeleted)
					{
						// Unlike the other two methods, a shape sharing the Uid and Layer is still
						// compared when its TagInternal differs.
						if (other.Uid != args.Shape.Uid || ! object.Equals(other.Layer, args.Shape.Layer) || other.TagInternal != args.Shape.TagInternal)
						{
							otherExtent = other.ProjectedExtent;
							if (otherExtent.XMax >= shapeExtent.XMin && otherExtent.XMin <= shapeExtent.XMax && otherExtent.YMax >= shapeExtent.YMin && otherExtent.YMin <= shapeExtent.YMax)
							{
								candidates.Add(other);
							}
						}
					}
				}
			}
			partCount = args.Shape.GetNumParts();
			args.Vertices = new Elrevia.Vcl.TList();
			for (partIndex = 0; partIndex <= partCount - 1; partIndex++)
			{
				partSize = args.Shape.GetPartSize(partIndex);
				vertex = new ClassMetadata.ObjectHelper();
				vertex.Anchor = args.Shape.GetPoint(partIndex, 0);
				// The first vertex of each part is flagged IsVisible, which marks a part boundary
				// in the flat list. The first and last vertices start out active. Interior
				// vertices start inactive.
				vertex.IsActive = true;
				vertex.IsVisible = true;
				args.Vertices.Add(vertex);
				for (vertexIndex = 1; vertexIndex <= partSize - 1; vertexIndex++)
				{
					vertex = new ClassMetadata.ObjectHelper();
					vertex.Anchor = args.Shape.GetPoint(partIndex, vertexIndex);
					if (vertexIndex == partSize - 1)
					{
						vertex.IsActive = true;
					}
					args.Vertices.Add(vertex);
				}
			}
			for (shapeIndex = 0; shapeIndex <= candidates.Count - 1; shapeIndex++)
			{
				other = candidates[shapeIndex] as TGIS_Shape;
				otherPartCount = other.GetNumParts();
				for (otherPartIndex = 0; otherPartIndex <= otherPartCount - 1; otherPartIndex++)
				{
					otherPartSize = other.GetPartSize(otherPartIndex);
					for (segmentIndex = 0; segmentIndex <= otherPartSize - 2; segmentIndex++)
					{
						if (segmentIndex > 0)
						{
							otherSegment.Start = otherSegment.End;
						}
						else
						{
							otherSegment.Start = other.GetPoint(otherPartIndex, 0);
						}
						otherSegment.End = other.GetPoint(otherPartIndex, segmentIndex + 1);
						// Zero-length segments of the other shape are skipped, because they can
						// neither touch nor cross anything.
						if (otherSegment.Start.X != otherSegment.End.X || otherSegment.Start.Y != otherSegment.End.Y)
						{
							vertexIndex = 0;
							do
							{
								found = false;
								inserted = false;
								segment.Start = (args.Vertices[vertexIndex] as ClassMetadata.ObjectHelper).Anchor;
								segment.End = (args.Vertices[vertexIndex + 1] as ClassMetadata.ObjectHelper).Anchor;
								// When the next vertex starts a new part, the walk steps over the
								// gap between parts. This way no segment ever joins the end of one
								// part to the start of the next.
								if ((args.Vertices[vertexIndex + 1] as ClassMetadata.ObjectHelper).IsVisible)
								{
									segment.Start = segment.End;
									vertexIndex++;
									segment.End = (args.Vertices[vertexIndex + 1] as ClassMetadata.ObjectHelper).Anchor;
								}
								if (segment.Start.X != segment.End.X || segment.Start.Y != segment.End.Y)
								{
									// Another segment's endpoint lying within Tolerance3 of this
									// segment counts as a hit before any true crossing is tested.
									// This lets T-junctions split the arc.
									distance = LorlaRel.NDK.Units.GisDefs.GisLine2Point(segment.Start, segment.End, otherSegment.Start);
									if (distance < Tolerance3)
									{
										hitPoint = otherSegment.Start;
										found = true;
									}
									else
									{
										distance = LorlaRel.NDK.Units.GisDefs.GisLine2Point(segment.Start, segment.End, otherSegment.End);
										if (distance < Tolerance3)
										{
											hitPoint = otherSegment.End;
											found = true;
										}
									}
									if ( ! found)
									{
										if (LorlaRel.NDK.Units.GisLayerVector.GisGetLinesCrossing(segment, otherSegment, ref crossPoint))
										{
											found = true;
											hitPoint = crossPoint;
										}
									}
									if (found)
									{
										// A hit close to an existing vertex activates that vertex
										// rather than adding a near-duplicate point.
										if (LorlaRel.NDK.Units.GisDefs.GisPoint2Point(hitPoint, segment.Start) <= Tolerance3)
										{
											if ( ! (args.Vertices[vertexIndex] as ClassMetadata.ObjectHelper).IsActive)
											{
												if ((hitPoint.X != segment.End.X) || (hitPoint.Y != segment.End.Y))
												{
													(args.Vertices[vertexIndex] as ClassMetadata.ObjectHelper).IsActive = true;
													changed = true;
												}
											}
										}
										else
										{
											if (LorlaRel.NDK.Units.GisDefs.GisPoint2Point(hitPoint, segment.End) <= Tolerance3)
											{
												if ( ! (args.Vertices[vertexIndex + 1] as ClassMetadata.ObjectHelper).IsActive)
												{
													(args.Vertices[vertexIndex + 1] as ClassMetadata.ObjectHelper).IsActive = true;
													changed = true;
												}
											}
											else
											{
												vertex = new ClassMetadata.ObjectHelper();
												vertex.Anchor = hitPoint;
												vertex.IsActive = true;
												changed = true;
												inserted = true;
												// After an insertion the index is not advanced. The
												// shortened segment ending at the new vertex is
												// therefore tested again against the same other
												// segment.
												args.Vertices.Insert(vertexIndex + 1, vertex);
											}
										}
									}
								}
								if ( ! inserted)
								{
									vertexIndex++;
								}
							}
							while (vertexIndex < args.Vertices.Count - 1);
						}
					}
				}
			}
			candidates.Free();
			if (changed)
			{
				result = CreateArcFromPoints(ref args);
			}
			// The helper objects are freed whether or not a result was built, so
			// CreateArcFromPoints must not keep references to them.
			for (vertexIndex = args.Vertices.Count - 1; vertexIndex >= 0; vertexIndex--)
			{
				object item = args.Vertices[vertexIndex];
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref item);
			}
			args.Vertices.Free();
		}
		return result;
	}

	/// <summary>
	/// Returns the index in _list of the first candidate whose part count, part sizes and every
	/// vertex coordinate exactly equal those of _shp, or -1 if none does. Candidates are live
	/// shapes partially inside _shp's extent, excluding _shp itself by Uid and Layer. No tolerance
	/// is applied. Two shapes with zero parts count as equal.
	/// </summary>
	public int FindSameOnList([System.Runtime.InteropServices.In] System.Collections.ArrayList _list, [System.Runtime.InteropServices.In] TGIS_Shape _shp)
	{
		int pointIndex;
		int partIndex;
		TGIS_Shape shape;
		int result;
		Elrevia.Vcl.TList candidates;
		TGIS_Point shapePoint;
		TGIS_Point otherPoint;
		int index;
		int otherPartSize;
		int partSize;
		int otherPartCount;
		int partCount;
		TGIS_Extent extent;
		extent = _shp.ProjectedExtent;
		candidates = new Elrevia.Vcl.TList();
		for (index = 0; index <= _list.Count - 1; index++)
		{
			shape = _list[index] as TGIS_Shape;
			if (shape?.IsDeleted == false)
			{
				if ( ! (shape.Uid == _shp.Uid && object.Equals(shape.Layer, _shp.Layer)))
				{
					if (shape.IsInsideExtent(extent, TGIS_InsideType.gisInsideTypePartial))
					{
						candidates.Add(shape);
					}
				}
			}
		}
		partCount = _shp.GetNumParts();
		result = -1;
		for (index = 0; index <= candidates.Count - 1; index++)
		{
			shape = candidates[index] as TGIS_Shape;
			otherPartCount = shape.GetNumParts();
			// The candidate is presumed to match until a difference resets result to -1. A
			// non-negative value therefore both ends the search and identifies the matching
			// candidate.
			result = index;
			if (otherPartCount != partCount)
			{
				result = -1;
			}
			else
			{
				for (partIndex = 0; partIndex <= otherPartCount - 1; partIndex++)
				{
					otherPartSize = shape.GetPartSize(partIndex);
					partSize = _shp.GetPartSize(partIndex);
					if (otherPartSize != partSize)
					{
						result = -1;
						break;
					}
					for (pointIndex = 0; pointIndex <= otherPartSize - 1; pointIndex++)
					{
						otherPoint = shape.GetPoint(partIndex, pointIndex);
						shapePoint = _shp.GetPoint(partIndex, pointIndex);
						if (otherPoint.X != shapePoint.X || otherPoint.Y != shapePoint.Y)
						{
							result = -1;
							break;
						}
					}
					if (result == -1)
					{
						break;
					}
				}
				if (result >= 0)
				{
					break;
				}
			}
		}
		if (result >= 0)
		{
			TGIS_Shape match = candidates[result] as TGIS_Shape;
			// The match's index in the candidates list is not its index in _list, so it is looked
			// up again by Layer and Uid.
			for (partIndex = 0; partIndex <= _list.Count - 1; partIndex++)
			{
				shape = _list[partIndex] as TGIS_Shape;
				if (object.Equals(shape.Layer, match.Layer) && match.Uid == shape.Uid)
				{
					result = partIndex;
					break;
				}
			}
		}
		candidates.Free();
		return result;
	}
}
}
