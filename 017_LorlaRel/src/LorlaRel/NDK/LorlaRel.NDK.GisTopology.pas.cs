/*
 * Combines point and multipoint geometries by union, intersection, difference and symmetrical
 * difference, and tests pairs of polygons or pairs of arcs against a relation string read one
 * position at a time. The combine methods compare coordinates with GisPoint2Point against
 * Tolerance3, so points closer than that count as the same point. Each builds its result on _l1's
 * layer, and all but CombinePoints hold an extent lock while adding points and unlock afterwards.
 * An empty result from the locked builders is released through FreeObject, and the two methods
 * that mix a point with a multipoint turn a one-point result into a TGIS_ShapePoint. The relation
 * methods let ProcessShapePair or PrepareRelation run first, then read FirstGraph and ClipGraph,
 * and finally free each graph whose Tracking flag is off.
 */
using System;

using Gis.Topology;
using ShapePolygons;
using ShapeRecords2;

namespace LorlaRel.NDK
{
	/// <summary>
	///   Class for performing topological operations on the shape's geometries.
	/// </summary>
	public partial class TGIS_Topology : System.IDisposable
	{
#pragma warning disable 1591

		// Build result for multipoints on a multipoint
		internal TGIS_Shape CombineMultiPoints( TGIS_ShapeMultiPoint _l1,
															TGIS_ShapeMultiPoint _l2,
															TGIS_TopologyCombineType _combineType
														  ) {
			// state carries the output shape and the Anchor point that AddVertexToPart appends, so
			// each vertex to keep is written into Anchor before that call.
			ShapeRecord state = default( ShapeRecord ) ;
			TGIS_Shape srcShape   ;
			TGIS_Shape dstShape   ;
			TGIS_Point ptNext     ;
			TGIS_Point ptNearest = default( TGIS_Point ) ;
			int passes            ;
			int pass              ;
			int part              ;
			int pt                ;
			int i                 ;
			int j                 ;
			bool exact            ;
			double dist          ;
			double minDist       ;

			// The extent lock stays on while vertices are added and is released only for a
			// non-empty result; an empty result is freed while still locked.
			state.Shape = new TGIS_ShapeMultiPoint( null, null, false, 0, _l1.Layer );
			state.Shape.Lock( TGIS_Lock.gisLockExtent );

			// Union and symmetrical difference need points from both inputs, so they run a second
			// pass with the roles of _l1 and _l2 swapped; intersection and difference walk _l1's
			// points only.
			if ( ( _combineType == TGIS_TopologyCombineType.gisTopologyCombineTypeSymmetricalDifference ) ||
				 ( _combineType == TGIS_TopologyCombineType.gisTopologyCombineTypeUnion ) ) {
				passes = 2 ;
			}
			else {
				passes = 1 ;
			}

			srcShape = _l1 ;
			dstShape = _l2 ;
			for ( pass = 1 ; pass <= passes ; pass++ ) {
				for ( part = 0 ; part <= srcShape.GetNumParts() - 1 ; part++ ) {
					state.IsVisible = true ;

					for ( pt = 0 ; pt <= srcShape.GetPartSize( part ) - 1 ; pt++ ) {
						state.Anchor = srcShape.GetPoint( part, pt ) ;

						// find the nearest point of the other shape
						minDist = -1 ;
						// minDist stays -1 when no point of dstShape lies within Tolerance3, which
						// the switch below reads as no match; otherwise ptNearest holds the
						// closest point found.
						for ( i = 0 ; i <= dstShape.GetNumParts() - 1 ; i++ ) {
							exact = false ;
							for ( j = 0 ; j <= dstShape.GetPartSize( i ) - 1 ; j++ ) {
								ptNext = dstShape.GetPoint( i, j ) ;
								dist = LorlaRel.NDK.Units.GisDefs.GisPoint2Point( state.Anchor, ptNext ) ;

								if ( dist <= Tolerance3 ) {
									if ( ( minDist < 0 ) || ( dist < minDist ) ) {
										minDist   = dist ;
										ptNearest = ptNext ;
										// A distance of zero cannot be beaten, so the search stops
										// at both loop levels through the exact flag.
										if ( dist == 0 ) {
											exact = true ;
											break ;
										}
									}
								}
							}
							if ( exact ) {
								break ;
							}
						}

						// Example: union of {(0,0),(5,5)} with {(0,0),(9,9)} and a Tolerance3
						// below 5: pass one keeps (0,0) and (5,5) unconditionally, pass two finds
						// (0,0) matched and skips it, then adds (9,9), giving three points.
						switch ( _combineType ) {
							case TGIS_TopologyCombineType.gisTopologyCombineTypeUnion :
								if ( ( pass == 1 ) || ( minDist < 0 ) ) {
									AddVertexToPart( ref state ) ;
								}
								break ;
							case TGIS_TopologyCombineType.gisTopologyCombineTypeIntersection :
								if ( minDist >= 0 ) {
									// Intersection stores the matching point of _l2 rather than
									// the source point, so coincident points within tolerance take
									// _l2's coordinates.
									state.Anchor = ptNearest ;
									AddVertexToPart( ref state ) ;
								}
								break ;
							case TGIS_TopologyCombineType.gisTopologyCombineTypeDifference :
								if ( minDist < 0 ) {
									AddVertexToPart( ref state ) ;
								}
								break ;
							// Because distance is symmetric, a pair matched in one pass is matched
							// in the other too, so symmetrical difference drops it on both sides
							// and keeps only unmatched points.
							case TGIS_TopologyCombineType.gisTopologyCombineTypeSymmetricalDifference :
								if ( minDist < 0 ) {
									AddVertexToPart( ref state ) ;
								}
								break ;
						}
					}
				}

				// Swapping after the first pass makes the second pass walk _l2 and search _l1.
				srcShape = _l2 ;
				dstShape = _l1 ;
			}

			// An empty result is released with FreeObject, and whatever FreeObject leaves in the
			// reference is what gets returned.
			if ( state.Shape.IsEmpty ) {
				object _temp_shape = state.Shape ;
				LorlaRel.NDK.Units.GisDefs.FreeObject( ref _temp_shape ) ;
				state.Shape = _temp_shape as TGIS_Shape ;
			}
			else {
				state.Shape.Unlock() ;
			}

			return state.Shape ;
		}

		// Build result for a point on a multipoint
		internal TGIS_Shape CombinePointWithMultiPoint( TGIS_ShapePoint _l1, TGIS_ShapeMultiPoint _l2, TGIS_TopologyCombineType
																_combineType
															  ) {
			int part              ;
			int pt                ;
			double dist          ;

			TGIS_Shape result = new TGIS_ShapeMultiPoint( null, null, false, 0, _l1.Layer );
			result.Lock( TGIS_Lock.gisLockExtent );

			// ptNext is the single point of _l1, read from part 0, index 0.
			TGIS_Point ptNext = _l1.GetPoint( 0, 0 );
			TGIS_Point pt1;
			bool newPart;
			bool overlap;
			switch ( _combineType ) {
				// Union copies every point of _l2 into one part and appends _l1's point only when
				// no point of _l2 lies within Tolerance3 of it.
				case TGIS_TopologyCombineType.gisTopologyCombineTypeUnion :
					newPart = true;
					result.AddPart();
					for ( part = 0 ; part <= _l2.GetNumParts() - 1 ; part++ ) {
						for ( pt = 0 ; pt <= _l2.GetPartSize( part ) - 1 ; pt++ ) {
							pt1 = _l2.GetPoint( part, pt );
							result.AddPoint( pt1 );
							dist = LorlaRel.NDK.Units.GisDefs.GisPoint2Point( ptNext, pt1 );
							if ( dist <= Tolerance3 ) {
								newPart = false;
							}

						} //for

					} //for

					if ( newPart ) {
						result.AddPoint( ptNext );
					}
					break ;
				// Intersection keeps at most one point: the first point of _l2 within tolerance,
				// stored with _l2's coordinates; the double break stops at that first hit.
				case TGIS_TopologyCombineType.gisTopologyCombineTypeIntersection :
					overlap = false;
					result.AddPart();
					for ( part = 0 ; part <= _l2.GetNumParts() - 1 ; part++ ) {
						for ( pt = 0 ; pt <= _l2.GetPartSize( part ) - 1 ; pt++ ) {
							pt1 = _l2.GetPoint( part, pt );
							dist = LorlaRel.NDK.Units.GisDefs.GisPoint2Point( ptNext, pt1 );
							if ( dist <= Tolerance3 ) {
								result.AddPoint( pt1 );
								overlap = true;
								break ;
							}
						} //for
						if ( overlap ) {
							break ;
						}
					} //for
					break ;
				// Difference returns _l1's point only when nothing in _l2 is near it; otherwise no
				// part is added and the result stays empty.
				case TGIS_TopologyCombineType.gisTopologyCombineTypeDifference :
					overlap = false;
					for ( part = 0 ; part <= _l2.GetNumParts() - 1 ; part++ ) {
						for ( pt = 0 ; pt <= _l2.GetPartSize( part ) - 1 ; pt++ ) {
							pt1 = _l2.GetPoint( part, pt );
							dist = LorlaRel.NDK.Units.GisDefs.GisPoint2Point( ptNext, pt1 );
							if ( dist <= Tolerance3 ) {
								overlap = true;
								break ;
							}
						} //for
						if ( overlap ) {
							break ;
						}
					} //for
					if ( !overlap ) {
						result.AddPart();
						result.AddPoint( ptNext );
					}
					break ;
				// Any other combine type, symmetrical difference among them, keeps the points of
				// _l2 farther than Tolerance3 and appends _l1's point only if none was near it.
				// Example: point (0,0) against {(0,0),(4,4)} with a small tolerance leaves just
				// (4,4).
				default :
					 newPart = true;
					 result.AddPart();
					 for ( part = 0 ; part <= _l2.GetNumParts() - 1 ; part++ )
					 {
						for ( pt = 0 ; pt <= _l2.GetPartSize( part ) - 1 ; pt++ )
						{
						   pt1 = _l2.GetPoint(part, pt);
						   dist = LorlaRel.NDK.Units.GisDefs.GisPoint2Point(ptNext, pt1);
						   if (dist > Tolerance3)
							  result.AddPoint(pt1);
						   else
							  newPart = false;
						}
					 }
					 if (newPart)
						result.AddPoint(ptNext);
					 break;
			}

			if ( result.IsEmpty )
			{
				 object _temp_result = result;
				 LorlaRel.NDK.Units.GisDefs.FreeObject( ref _temp_result );
				 result = _temp_result as TGIS_Shape;
			}
			else
			{
				// A multipoint holding one point is replaced by a new TGIS_ShapePoint on the same
				// layer, so the (4,4) result above comes back as a point shape; the new shape is
				// locked as well, so the Unlock below applies to whichever shape result holds.
				if ( ( result.ShapeType == TGIS_ShapeType.gisShapeTypeMultiPoint ) && ( result.GetNumPoints() == 1 ) )
				{
					ptNext = result.GetPoint( 0, 0 );
					Object temp = ( Object ) result;
					LorlaRel.NDK.Units.GisDefs.FreeObject( ref temp );
					result = temp as TGIS_Shape;
					result = new TGIS_ShapePoint( null, null, false, 0, _l1.Layer );
					result.Lock( TGIS_Lock.gisLockExtent );
					result.AddPart();
					result.AddPoint( ptNext );
				}
				result.Unlock();
			}

			return result ;
		}

		// Build result for a multipoint without a point
		internal TGIS_Shape ExcludePointFromMultiPoint( TGIS_ShapeMultiPoint _l1, TGIS_ShapePoint _l2 ) {
			int part              ;
			int pt                ;
			bool newPart          ;
			double dist          ;

			TGIS_Shape result = new TGIS_ShapeMultiPoint( null, null, false, 0, _l1.Layer );
			result.Lock( TGIS_Lock.gisLockExtent );

			TGIS_Point ptNext = _l2.GetPoint( 0, 0 );
			TGIS_Point pt1;

			// Parts are opened lazily on the first kept point, so a part whose points all lie
			// within Tolerance3 of _l2's point is dropped instead of left empty, and the remaining
			// points keep their part grouping.
			for ( part = 0 ; part <= _l1.GetNumParts() - 1 ; part++ ) {
				newPart = true;

				for ( pt = 0 ; pt <= _l1.GetPartSize( part ) - 1 ; pt++ ) {
					pt1 = _l1.GetPoint( part, pt );
					dist = LorlaRel.NDK.Units.GisDefs.GisPoint2Point( ptNext, pt1 );

					if ( dist > Tolerance3 ) {
						if ( newPart ) {
							result.AddPart();
							newPart = false;
						}

						result.AddPoint( pt1 );
					}
				}
			} //for

			if ( result.IsEmpty ) {
				Object temp = ( Object ) result;
				LorlaRel.NDK.Units.GisDefs.FreeObject( ref temp );
				result = temp as TGIS_Shape;
			}
			else {
				if ( ( result.ShapeType == TGIS_ShapeType.gisShapeTypeMultiPoint ) && ( result.GetNumPoints() == 1 ) ) {
					ptNext = result.GetPoint( 0, 0 );
					Object temp = ( Object ) result;
					LorlaRel.NDK.Units.GisDefs.FreeObject( ref temp );
					result = temp as TGIS_Shape;
					result = new TGIS_ShapePoint( null, null, false, 0, _l1.Layer );
					result.Lock( TGIS_Lock.gisLockExtent );
					result.AddPart();
					result.AddPoint( ptNext );
				}
				result.Unlock();
			}

			return result ;
		}

		// Build result for points on a point
		internal TGIS_Shape CombinePoints( TGIS_ShapePoint _l1, TGIS_ShapePoint _l2, TGIS_TopologyCombineType _combineType
															  ) {
			TGIS_Shape result         ;
			double dist          ;
			bool isPoint          ;

			TGIS_Point l1Pt = _l1.GetPoint( 0, 0 ) ;
			TGIS_Point l2Pt = _l2.GetPoint( 0, 0 ) ;
			dist = LorlaRel.NDK.Units.GisDefs.GisPoint2Point( l1Pt, l2Pt );
			// isPoint means the two points coincide within Tolerance3; every case below decides on
			// that flag alone.
			if ( dist <= Tolerance3 ) {
				isPoint = true;
			}
			else {
				isPoint = false;
			}

			// result starts as null, so intersection of distant points and difference or
			// symmetrical difference of coincident points return null; these shapes are never
			// locked.
			result = null;
			switch ( _combineType ) {
				// Coincident points give one point shape with _l1's coordinates; distinct ones
				// give a two-point multipoint.
				case TGIS_TopologyCombineType.gisTopologyCombineTypeUnion :
					if ( isPoint ) {
						result = new TGIS_ShapePoint( null, null, false, 0, _l1.Layer );
						result.AddPart();
						result.AddPoint( l1Pt );
					}
					else {
						result = new TGIS_ShapeMultiPoint( null, null, false, 0, _l1.Layer );
						result.AddPart();
						result.AddPoint( l1Pt );
						result.AddPoint( l2Pt );
					}
					break ;
				case TGIS_TopologyCombineType.gisTopologyCombineTypeIntersection :
					if ( isPoint ) {
						result = new TGIS_ShapePoint( null, null, false, 0, _l1.Layer );
						result.AddPart();
						result.AddPoint( l1Pt );
					}
					break ;
				case TGIS_TopologyCombineType.gisTopologyCombineTypeDifference :
					if ( !isPoint ) {
						result = new TGIS_ShapePoint( null, null, false, 0, _l1.Layer );
						result.AddPart();
						result.AddPoint( l1Pt );
					}
					break ;
				// The default branch, covering symmetrical difference and any other type, yields
				// both points only when they are distinct.
				default :
					if ( !isPoint ) {
						result = new TGIS_ShapeMultiPoint( null, null, false, 0, _l1.Layer );
						result.AddPart();
						result.AddPoint( l1Pt );
						result.AddPoint( l2Pt );
					}
					break ;
			}

			return result ;
		}

		// Find if polygons match the relation string
		internal bool MatchesPolygonRelation( TGIS_ShapePolygon _l1,
															TGIS_ShapePolygon _l2,
															String _relString
															  ) {
			ShapePolygonRecord state = default( ShapePolygonRecord ) ;
			PolygonTopology first ;
			PolygonTopology clip  ;
			int i;
			int len;
			bool result;

			// _l2 goes in as Clip and _l1 as Outline; when ProcessShapePair returns false the
			// relation string is not read and false is returned, though the graphs are still freed
			// below.
			state.Clip    = _l2 ;
			state.Outline = _l1 ;
			state.Note    = _relString ;

			result = ProcessShapePair( this, ref state ) ;

			if ( result ) {
				// Both graphs are read only after ProcessShapePair has run; the checks use their
				// HasInside, HasOutside and HasOnEdge flags plus LinkCount of this object.
				first = FirstGraph as PolygonTopology ;
				clip  = ClipGraph  as PolygonTopology ;

				len = state.Note == null ? 0 : state.Note.Length ;

				// Each character tests one condition for its position, and the loop stops at the
				// first failure. Characters the switch doesn't handle, such as '*', leave result
				// unchanged and so accept anything. Example: "T*F**F***" with first.HasInside true
				// and first.HasOutside false passes position 1, then positions 3 and 6 on
				// !first.HasOutside, so the pair matches.
				for ( i = 1 ; i <= len ; i++ ) {
					switch ( state.Note[i - 1] ) {
						case 'F' :
						case 'f' :
							switch ( i ) {
								case 1 :
									// Position 1 'F' fails when either graph has inside content,
									// or when first has neither inside nor outside content.
									result = !(
									 first.HasInside || clip.HasInside ||
									 ( !first.HasInside && !first.HasOutside ) ) ;
									break ;
								case 2 :
									result = !( clip.HasInside ) ;
									break ;
								case 4 :
									result = !( first.HasInside ) ;
									break ;
								case 3 :
								case 6 :
									result = !( first.HasOutside ) ;
									break ;
								case 5 :
									result = !( ( LinkCount > 0 ) || ( first.HasOnEdge ) ) ;
									break ;
								case 7 :
								case 8 :
									result = !( clip.HasOutside ) ;
									break ;
								case 9 :
									// An 'F' in position 9 always fails.
									result = false ;
									break ;
							}
							break ;

						case 'T' :
						case 't' :
						// '2' shares the 'T' tests but fails at positions 2, 4, 5, 6 and 8 through
						// the != '2' checks, so it can pass only at 1, 3, 7 and 9.
						case '2' :
							switch ( i ) {
								case 1 :
									result = clip.HasInside || first.HasInside ||
									 ( !first.HasInside && !first.HasOutside ) ;
									break ;
								case 2 :
									result = clip.HasInside && ( _relString[i - 1] != '2' ) ;
									break ;
								case 4 :
									result = first.HasInside && ( _relString[i - 1] != '2' ) ;
									break ;
								case 3 :
									result = first.HasOutside ;
									break ;
								case 6 :
									result = first.HasOutside && ( _relString[i - 1] != '2' ) ;
									break ;
								case 5 :
									result = ( _relString[i - 1] != '2' ) &&
										( ( LinkCount > 0 ) || ( first.HasOnEdge ) ) ;
									break ;
								case 7 :
									result = clip.HasOutside ;
									break ;
								case 8 :
									result = ( _relString[i - 1] != '2' ) && ( clip.HasOutside ) ;
									break ;
								// Position 9 accepts 'T' and '2' without any test.
								case 9 :
									break ;
							}
							break ;

						// '0' and '1' can pass only at position 5, and only when LinkCount is
						// above zero; a '0' there also fails when first.HasOnEdge is set.
						case '0' :
						case '1' :
							switch ( i ) {
								case 1 :
								case 2 :
								case 3 :
								case 4 :
									result = false ;
									break ;
								case 5 :
									if ( LinkCount > 0 ) {
										if ( ( _relString[i - 1] == '0' ) && ( first.HasOnEdge ) ) {
											result = false ;
										}
									}
									else {
										result = false ;
									}

									break ;
								case 6 :
								case 7 :
								case 8 :
								case 9 :
									result = false ;
									break ;
							}
							break ;
					}

					if ( !result ) {
						break ;
					} //if
				} //for
			}

			// Graphs with Tracking set are kept; the others are freed and the field takes what
			// FreeObject leaves. This runs whatever result was, including after a failed
			// ProcessShapePair.
			if ( ( FirstGraph != null ) && !( FirstGraph as PolygonTopology ).Tracking )
			{
				object _temp_first = FirstGraph;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref _temp_first);
				FirstGraph = _temp_first;
			}
			if ( ( ClipGraph != null ) && !( ClipGraph as PolygonTopology ).Tracking )
			{
				object _temp_clip = ClipGraph;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref _temp_clip);
				ClipGraph = _temp_clip;
			}

			return result;
		}

		// Find if arcs match the relation string
		internal bool MatchesArcRelation( TGIS_ShapeArc _l1,
														TGIS_ShapeArc _l2,
														String _relString
															  ) {
			ArcRelations.ArcState state = default( ArcRelations.ArcState ) ;
			PolygonTopology first ;
			PolygonTopology clip  ;
			int i;
			int len;
			bool result;

			// _l2 goes in as PrevArc and _l1 as Arc; PrepareRelation must return true before the
			// string is read.
			state.PrevArc = _l2 ;
			state.Arc     = _l1 ;
			state.Text    = _relString ;

			result = PrepareRelation( this, ref state ) ;

			if ( result ) {
				first = FirstGraph as PolygonTopology ;
				clip  = ClipGraph  as PolygonTopology ;

				len = state.Text == null ? 0 : state.Text.Length ;

				// Same walk as MatchesPolygonRelation: unhandled characters accept anything and
				// the first failure ends the loop. The tests here use HasCrossingEdge,
				// IsLineTouching with the two graphs in either order, IsLineTouchingSecondary,
				// each graph's CachedPointCount and OnEdgeTotal, and state.Segments and
				// state.Count.
				for ( i = 1 ; i <= len ; i++ ) {
					switch ( state.Text[i - 1] ) {
						case 'F' :
						case 'f' :
							switch ( i ) {
								case 1 :
									result = !(
										( first.HasOnEdge ) ||
										( HasCrossingEdge( ref state, this ) )
									);
									break ;
								case 2 :
									result = !( IsLineTouching( this, ref state, ClipGraph, FirstGraph ) ) ;
									break ;
								case 3 :
									// 'F' at position 3 requires first's CachedPointCount not to
									// exceed its OnEdgeTotal; for example 5 cached and 5 on edge
									// passes, while 6 and 5 fails.
									result = !( first.CachedPointCount > first.OnEdgeTotal ) ;
									break ;
								case 4 :
									result = !( IsLineTouching( this, ref state, FirstGraph, ClipGraph ) ) ;
									break ;
								case 6 :
									result = !( state.Segments > 0 ) ;
									break ;
								case 5 :
									result = !( IsLineTouchingSecondary( ref state, this ) ) ;
									break ;
								case 7 :
									result = !( clip.OnEdgeTotal < clip.CachedPointCount ) ;
									break ;
								case 8 :
									result = !( state.Count > 0 ) ;
									break ;
								case 9 :
									result = false ;
									break ;
							}
							break ;

						case 'T' :
						case 't' :
							switch ( i ) {
								case 1 :
									result = ( HasCrossingEdge( ref state, this ) ) || ( first.HasOnEdge ) ;
									break ;
								case 2 :
									result = IsLineTouching( this, ref state, ClipGraph, FirstGraph ) ;
									break ;
								case 3 :
									result = first.CachedPointCount > first.OnEdgeTotal ;
									break ;
								case 4 :
									result = IsLineTouching( this, ref state, FirstGraph, ClipGraph ) ;
									break ;
								case 6 :
									result = state.Segments > 0;
									break;
								case 5 :
									result = IsLineTouchingSecondary( ref state, this );
									break;
								case 7 :
									result = clip.OnEdgeTotal < clip.CachedPointCount ;
									break ;
								case 8 :
									result = state.Count > 0 ;
									break ;
								case 9 :
									// Inside the 'T' case the character is never '1', so position
									// 9 always passes.
									result = _relString[i - 1] != '1' ;
									break ;
							}
							break ;

						// '1' can pass only at positions 1, 3 and 7: position 1 needs
						// first.HasOnEdge, while 3 and 7 use the same count tests as 'T'; every
						// other position fails.
						case '1' :
							switch ( i ) {
								case 1 :
									result = first.HasOnEdge ;
									break ;
								case 2 :
								case 4 :
								case 5 :
								case 6 :
									result = false ;
									break ;
								case 3 :
									result = first.CachedPointCount > first.OnEdgeTotal ;
									break ;
								case 7 :
									result = clip.CachedPointCount > clip.OnEdgeTotal ;
									break ;
								case 8 :
								case 9 :
									result = false ;
									break ;
							}
							break ;

						// '0' at position 1 requires a crossing edge with first.HasOnEdge off;
						// positions 3, 7 and 9 fail, and the rest reuse the 'T' tests.
						case '0' :
							switch ( i ) {
								case 1 :
									result = ( HasCrossingEdge( ref state, this ) ) &&
										   !( first.HasOnEdge );
									break ;
								case 2 :
									result = IsLineTouching( this, ref state, ClipGraph, FirstGraph ) ;
									break ;
								case 3 :
									result = false ;
									break ;
								case 4 :
									result = IsLineTouching( this, ref state, FirstGraph, ClipGraph ) ;
									break ;
								case 6 :
									result = state.Segments > 0;
									break;
								case 5 :
									result = IsLineTouchingSecondary( ref state, this );
									break;
								case 7 :
									result = false ;
									break ;
								case 8 :
									result = state.Count > 0 ;
									break ;
								case 9 :
									result = false ;
									break ;
							}
							break ;

						// '2' is accepted only at position 9.
						case '2' :
							if ( i != 9 ) {
								result = false ;
							}
							break ;
					}

					if ( !result ) {
						break ;
					} //if
				} //for
			}

			// Graph cleanup matches MatchesPolygonRelation and also runs when PrepareRelation
			// returned false.
			if ( ( FirstGraph != null ) && !( FirstGraph as PolygonTopology ).Tracking )
			{
				object _temp_first = FirstGraph;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref _temp_first);
				FirstGraph = _temp_first;
			}
			if ( ( ClipGraph != null ) && !( ClipGraph as PolygonTopology ).Tracking )
			{
				object _temp_clip = ClipGraph;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref _temp_clip);
				ClipGraph = _temp_clip;
			}

			return result;
		}

		#pragma warning restore 1591

	}
}
