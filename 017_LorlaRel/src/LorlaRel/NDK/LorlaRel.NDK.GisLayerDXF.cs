/*
 * Turns DXF group-code/value pairs into vector shapes on this layer, one entity record per call.
 * Each reader pulls tokens with ReadToken, tests the current group code with IsTokenCode and
 * parses currentValue, and stops at the next code-0 token, which stays current for the caller.
 * Geometry goes through SetExtrusionTransform and TransformPoint before it is added to
 * currentShape, which is shared member state and is unlocked when the record is done. readPolyline
 * clears the shared pointBuffer and indexBuffers, readVertex appends to them once per nested
 * vertex record, and readPolyline builds the shape from them only after its loop ends.
 */
using cs = Elrevia.Delphi.cs;
namespace LorlaRel.NDK
{
  using System;
  using System.Collections;
  using System.Windows.Forms;

  using Elrevia.Vcl;
  using LorlaRel.NDK;

  /// <summary>
  ///   DXF layer class.
  /// </summary>
  public partial class TGIS_LayerDXF : TGIS_LayerVector
  {
    #region private

    /// <summary>
    /// Reads one spline record into an arc shape made of its raw points, with no curve evaluation.
    /// The shape is created only when the first token is not a layer code (8) or MarkVisited
    /// returns true for that layer. Otherwise nothing is read and the caller's token stays
    /// unchanged.
    /// </summary>
    internal void readSpline()
    {
      // Point count taken from code 74, or from code 73 when 74 is zero; it is later passed on as
      // four times its value.
      int numPoints ;
      // Number of slots in points filled so far, shared by control points and fit points.
      int pointCount = 0 ;
      int controlCount = 0 ;
      numPoints = 0 ;
      // Moves past the current token, so the layer test below sees the record's first pair.
      ReadToken();
      TGIS_Point3D ptStartTangent = default( TGIS_Point3D ) ;
      TGIS_Point3D ptEndTangent   = default( TGIS_Point3D ) ;
      TGIS_Point3D ptControl      = default( TGIS_Point3D ) ;
      TGIS_Point3D ptFit          = default( TGIS_Point3D ) ;
      // The extrusion normal is fixed to +Z here because the loop never reads codes 210/220/230
      // for splines.
      TGIS_Point3D ptNormal = LorlaRel.NDK.Units.GisDefs.GisPoint3D( 0, 0, 1, 0 );
      TGIS_Point3D[] points = null;
      if  (
             ( !IsTokenCode( 8, "" ) ) ||
             ( MarkVisited( currentValue) )
       ) {
        // The shape is locked so that projection is not applied while points are added. Unlock at
        // the end of the method must always pair with this.
        currentShape = CreateShape( TGIS_ShapeType.gisShapeTypeArc );
        currentShape.Lock( TGIS_Lock.gisLockProjection );
        currentShape.AddPart();
        // Field names and the type value are encoded constants and are used as they stand.
        currentShape.SetField(
            cs.akt( "RABYAEYAXwBUAFkAUABFAA=="), 
            Elrevia.Vcl.VariantHelper.op_Implicit( cs.akt( "UwBQAEwASQBOAEUA")) );
        // Set before any point is read, because TransformPoint in the loop depends on the
        // transform being current.
        SetExtrusionTransform(ptNormal);
        // Each pass handles the current pair and then reads the next one. The loop ends at the
        // next code-0 token, which starts the following entity and is left for the caller.
        while   (
                 ( !EndOfFile ) &&
                 ( !IsTokenCode( 0, "" ) )
         ) {
          if ( IsTokenCode( 5, "" ) ) {
            currentShape.SetField(
                cs.akt( "RABYAEYAXwBIAEEATgBEAEwARQA="), 
                Elrevia.Vcl.VariantHelper.op_Implicit( currentValue) );
          } else if ( IsTokenCode( 8, "" ) ) {
            // The layer name is recoded from CodePage to OutCodePage before it is stored.
            // Visibility and colour are then derived from the raw layer value.
            currentShape.SetField(
                cs.akt( "RABYAEYAXwBMAEEAWQBFAFIA"), 
                Elrevia.Vcl.VariantHelper.op_Implicit( LorlaRel.NDK.Units.GisDefs.ConvertStr2StrCP(currentValue,CodePage,OutCodePage) ) );
            currentShape.IsHidden = ShouldHide(currentValue);
            ApplyColor(currentValue, 0);
          } else if ( IsTokenCode( 62, "" ) ) {
            // StrToInt raises on a non-numeric colour. Colour 0 is passed with the layer name in
            // the branch above and with an empty layer name here.
            currentShape.SetField(
                cs.akt( "RABYAEYAXwBDAE8ATABPAFIA"), 
                Elrevia.Vcl.VariantHelper.op_Implicit( Elrevia.Vcl.Units.SysUtils.StrToInt(currentValue)) );
            ApplyColor("", Elrevia.Vcl.Units.SysUtils.StrToInt(currentValue));
          } else if ( IsTokenCode( 10, "" ) ) {
            ptControl.X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } else if ( IsTokenCode( 20, "" ) ) {
            ptControl.Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } else if ( IsTokenCode( 30, "" ) ) {
            // A point is stored only when its Z code arrives, so an X/Y pair without a code 30 is
            // never added. The array grows one slot at a time, and only once the presized slots
            // are used up.
            ptControl.Z = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
            if  ( pointCount >= ( (points!=null)?points.Length:0 ) ) {
              Array.Resize( ref points, pointCount + 1 );
            }
            points[pointCount]= TransformPoint(ptControl);
            pointCount= pointCount+1;
          } else if ( IsTokenCode( 11, "" ) ) {
            ptFit.X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } else if ( IsTokenCode( 21, "" ) ) {
            ptFit.Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } else if ( IsTokenCode( 31, "" ) ) {
            // Fit points go into the same array as control points, in file order. With 4 control
            // points and 3 fit points, points ends up with 7 entries, controls first when they
            // come first.
            ptFit.Z = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
            if  ( pointCount >= ( (points!=null)?points.Length:0 ) ) {
              Array.Resize( ref points, pointCount + 1 );
            }
            points[pointCount]= TransformPoint(ptFit);
            pointCount= pointCount+1;
          } else if ( IsTokenCode( 12, "" ) ) {
            // Tangent values are only parsed into locals.
            ptStartTangent.X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } else if ( IsTokenCode( 22, "" ) ) {
            ptStartTangent.Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } else if ( IsTokenCode( 32, "" ) ) {
            ptStartTangent.Z = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } else if ( IsTokenCode( 13, "" ) ) {
            ptEndTangent.X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } else if ( IsTokenCode( 23, "" ) ) {
            ptEndTangent.Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } else if ( IsTokenCode( 33, "" ) ) {
            ptEndTangent.Z = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } else if ( IsTokenCode( 40, "" ) ) {
          } else if ( IsTokenCode( 70, "" ) ) {
          } else if ( IsTokenCode( 71, "" ) ) {
          } else if ( IsTokenCode( 72, "" ) ) {
          } else if ( IsTokenCode( 73, "" ) ) {
            // Control-point count, kept so that a zero in code 74 can fall back to it.
            controlCount = Elrevia.Vcl.Units.SysUtils.StrToInt(currentValue);
          } else if ( IsTokenCode( 74, "" ) ) {
            numPoints = Elrevia.Vcl.Units.SysUtils.StrToInt(currentValue);
            if ( numPoints == 0 ) {
              numPoints = controlCount;
            }
            // Presizes points to exactly numPoints slots, which may cut off points already stored.
            // For example, 73=4 followed by 74=0 gives numPoints=4, so points gets 4 slots and the
            // next four control points fill them without any further resize. Math.Max keeps a
            // negative count from reaching Array.Resize.
            Array.Resize( ref points, Math.Max( numPoints, 0 ) );
          }
          ReadToken();
        }
        // numPoints << 2 is four times the count, so 5 becomes 20.
        BDiDwynRp( this, points, numPoints << 2 );
        // Balances the Lock above.
        currentShape.Unlock();
        points = null;
      }

    }
    /// <summary>
    /// Reads a polyline header and its nested vertex records, then builds one of three geometries
    /// from the DXF flags (code 70). Flag bits 16 and 64 both clear gives a polyline with possible
    /// bulge arcs. Bit 16 gives a mesh drawn as row and column lines. Bit 64 gives a polyface built
    /// from the face index records.
    /// </summary>
    internal void readPolyline()
    {
      // The frame collects header values (handle, layer, colour, line style, width, elevation,
      // extrusion normal, flags) for pI2fcgoq2. The normal starts as +Z.
      PolylineEntity.ajh frame = default( PolylineEntity.ajh );
      frame.fet = LorlaRel.NDK.Units.GisDefs.GisPoint3D( 0, 0, 1, 0 );
      currentShape = null;
      frame.UinnsNh0Z = 0;
      frame.qKtPQjW3t = "";
      frame.rCvc1934k = "";
      frame.h7KEeSqJR = 0;
      frame.svVI2urqM = 0;
      int i;
      int j;
      bool normalSet;
      bool skip;
      int mCount = 0;
      nCount_init:;
      int nCount = 0;
      int mDensity = 0;
      int nDensity = 0;
      // Clears the buffers that readVertex appends to, so points from an earlier polyline never
      // leak into this one.
      pointBuffer = null;
      indexBuffers = null;
      normalSet = false;
      skip = false;
      // Ends at a code-0 token carrying the encoded end-marker value, at end of file, or once skip
      // is set.
      while   (
               ( !EndOfFile ) &&
               ( !IsTokenCode( 0, cs.akt( "UwBFAFEARQBOAEQA")) ) &&
               ( !skip )
       ) {
        if ( IsTokenCode( 5, "" ) ) {
          frame.qKtPQjW3t = currentValue;
        } else if ( IsTokenCode( 8, "" ) ) {
          frame.rCvc1934k = currentValue;
          // A false result from MarkVisited for the layer stops the loop before any vertex is
          // read.
          if ( !MarkVisited(currentValue) ) {
            skip = true;
          }
        } else if ( IsTokenCode( 62, "" ) ) {
          frame.h7KEeSqJR = Elrevia.Vcl.Units.SysUtils.StrToInt(currentValue);
        } else if ( IsTokenCode( 6, "" ) ) {
          frame.aaS64n3fu = currentValue;
          ApplyLineStyle(currentValue);
        } else if ( IsTokenCode( 370, "" ) ) {
          frame.feu = currentValue;
          ApplyLineWidth(currentValue);
        } else if ( IsTokenCode( 30, "" ) ) {
          frame.svVI2urqM = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
        } else if ( IsTokenCode( 210, "" ) ) {
          frame.fet.X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
        } else if ( IsTokenCode( 220, "" ) ) {
          frame.fet.Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
        } else if ( IsTokenCode( 230, "" ) ) {
          frame.fet.Z = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
        } else if ( IsTokenCode( 70, "" ) ) {
          frame.UinnsNh0Z = Elrevia.Vcl.Units.SysUtils.StrToInt(currentValue);
        } else if ( IsTokenCode( 71, "" ) ) {
          mCount = Elrevia.Vcl.Units.SysUtils.StrToInt(currentValue);
        } else if ( IsTokenCode( 72, "" ) ) {
          nCount = Elrevia.Vcl.Units.SysUtils.StrToInt(currentValue);
        } else if ( IsTokenCode( 73, "" ) ) {
          mDensity = Elrevia.Vcl.Units.SysUtils.StrToInt(currentValue);
        } else if ( IsTokenCode( 74, "" ) ) {
          nDensity = Elrevia.Vcl.Units.SysUtils.StrToInt(currentValue);
        } else {
          // A code-0 token opens a nested vertex record. The extrusion transform is set only once,
          // before the first vertex, so later frame.fet changes do not affect it. readVertex
          // consumes tokens up to the next code 0 and leaves it current, so continue re-tests that
          // token instead of skipping it with ReadToken.
          if ( IsTokenCode( 0, cs.akt( "")) ) {
            if ( !normalSet ) {
              SetExtrusionTransform(frame.fet);
              normalSet = true;
            }
            readVertex();
            continue;
          } else if ( IsTokenCode( 0x3E9, cs.akt( "QQBEAEUA")) ) {
            pI2fcgoq2(ref frame,this);
            ReadAttributeField();
          }
        }
        ReadToken();
      }
      {
        TGIS_Topology topology = null;
        ArrayList shapes = null;
        TGIS_Shape face = null;
        TGIS_Point3D ptg;
        // With no vertices buffered, no geometry is built. Only a shape already assigned is
        // unlocked at the end.
        if ( ( (pointBuffer!=null)?pointBuffer.Length:0 ) > 0 ) {
          // 80 is 16|64, so this branch runs only when both the mesh bit and the polyface bit are
          // clear.
          if ( ( frame.UinnsNh0Z & 80 ) == 0 ) {
            pI2fcgoq2(ref frame,this);
            currentShape.AddPart();
            int count = (pointBuffer!=null)?pointBuffer.Length:0;
            for ( i = 0; i < count ; i++ ) {
              // M holds the vertex bulge (code 42). A zero bulge adds a straight vertex. A nonzero
              // bulge on the last vertex also adds a plain point, because there is no following
              // vertex to arc towards. Otherwise AddArc uses the vertex and its successor.
              if ( pointBuffer[i].M == 0.0 ) {
                currentShape.AddPoint3D( TransformPoint( pointBuffer[i] ) );
              } else if ( i >= count - 1 ) {
                currentShape.AddPoint3D( TransformPoint( pointBuffer[i] ) );
              } else {
                AddArc(pointBuffer[i],pointBuffer[i+1]);
              }
            }
          } else if ( ( frame.UinnsNh0Z & 16 ) != 0 ) {
            pI2fcgoq2(ref frame,this);
            // Nonzero densities (codes 73/74) replace the vertex counts from codes 71/72.
            if ( mDensity != 0 ) {
              mCount = mDensity;
            }
            if ( nDensity != 0 ) {
              nCount = nDensity;
            }
            // Clamps the grid so that i * nCount + j stays inside pointBuffer. For example, 12
            // vertices with nCount 4 and mCount 5 gives mCount = 12 / 4 = 3.
            int vertexCount = pointBuffer.Length;
            if ( nCount > vertexCount ) {
              nCount = vertexCount;
            }
            if ( mCount > vertexCount ) {
              mCount = vertexCount;
            }
            if ( ( nCount > 0 ) && ( mCount > vertexCount / nCount ) ) {
              mCount = vertexCount / nCount;
            }
            {
              // One part per row, each with nCount points. The example above yields 3 parts of 4
              // points.
              for ( i = 0 ; i <= mCount - 1 ; i++ )  {
                currentShape.AddPart();
                {
                  for ( j = 0 ; j <= nCount - 1 ; j++ )  {
                    currentShape.AddPoint3D( TransformPoint( pointBuffer[i * nCount + j] ) );
                  }
                }
              }
            }
            {
              // One part per column, each with mCount points taken at stride nCount. The example
              // above yields 4 parts of 3 points.
              for ( i = 0 ; i <= nCount - 1 ; i++ )  {
                currentShape.AddPart();
                currentShape.AddPoint3D( TransformPoint( pointBuffer[i] ) );
                {
                  for ( j = 1 ; j <= mCount - 1 ; j++ )  {
                    currentShape.AddPoint3D( TransformPoint( pointBuffer[j * nCount + i] ) );
                  }
                }
              }
            }
          } else if ( ( frame.UinnsNh0Z & 64 ) == 64 ) {
            bool first = true;
            bool nonPlanar = false;
            double zValue = 0.0;
            shapes = new ArrayList();
            try {
              {
                // Runs zero times when no face records were read, which leaves shapes empty.
                for ( i = 0 ; i <= ( (indexBuffers!=null)?indexBuffers.Length:0 ) - 1 ; i++ )  {
                  face = new TGIS_ShapePolygon( null,null,false,-1,null ) ;
                  shapes.Add( face );
                  face.AddPart();
                  // Indices are 1-based and may be negative (invisible edge), hence Math.Abs(...)
                  // - 1. The first index that is zero or out of range ends the face, so a triangle
                  // with a zero fourth index keeps three corners.
                  for ( j = 0 ; j <= 3 ; j++ )  {
                    if ( isVertexIndex( indexBuffers[i][j], pointBuffer.Length ) ) {
                      ptg = TransformPoint(pointBuffer[Math.Abs(indexBuffers[i][j]) - 1]);
                      if ( first ) {
                        first = false;
                        zValue = ptg.Z;
                      } else if ( !nonPlanar && zValue == ptg.Z ) {
                        nonPlanar = false;
                      } else {
                        nonPlanar = true;
                      }
                      face.AddPoint3D( ptg );
                    } else {
                      break;
                    }
                  }
                  // Closes the ring by repeating the first corner, when that index is valid.
                  if ( isVertexIndex( indexBuffers[i][0], pointBuffer.Length ) ) {
                    face.AddPoint3D( TransformPoint(pointBuffer[Math.Abs(indexBuffers[i][0]) - 1]) );
                  }
                }
              }
              // Faces at differing heights each become their own shape through pI2fcgoq2. Each one
              // is unlocked and currentShape is cleared, so the final unlock below skips them.
              if ( nonPlanar ) {
                {
                  for ( i = 0 ; i <= shapes.Count - 1 ; i++ )  {
                    pI2fcgoq2(ref frame,this);
                    currentShape.CopyGeometry( shapes[i] as TGIS_Shape );
                    currentShape.Unlock();
                    currentShape = null;
                  }
                }
              } else {
                // Faces that share one Z are merged into a single shape by a topology union.
                pI2fcgoq2(ref frame,this);
                topology = new TGIS_Topology() ;
                try {
                  face = topology.UnionOnList( shapes, false );
                  try {
                    currentShape.CopyGeometry( face );
                  }
                  finally {
                    // The union result is owned here and is freed through FreeObject once its
                    // geometry has been copied.
                    object obj = face;
                    LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
                    face = obj as TGIS_Shape;
                  }
                }
                finally {
                  topology.Free();
                }
              }
            }
            finally {
              {
                // The temporary polygons are freed even if the union or a copy throws.
                for ( i = 0 ; i <= shapes.Count - 1 ; i++ )  {
                  ( shapes[i] as TGIS_ShapePolygon ).Free();
                }
              }
              Elrevia.Delphi.TObjectHelper.Free(shapes);
            }
          }
        }
        // Releases the lock on the shape still held after the flag branch, if there is one.
        if ( currentShape != null ) {
          currentShape.Unlock();
        }
      }

    }
    /// <summary>
    /// Reads one vertex record into a point and appends it to pointBuffer. It also appends a 4-slot
    /// index entry to indexBuffers when flag bit 64 is clear, and codes 71-74 then fill that
    /// entry's slots.
    /// </summary>
    internal void readVertex()
    {
      // Steps past the record's opening code 0. The loop below stops at the next code 0, leaving
      // it for readPolyline.
      ReadToken();
      int flags;
      int faceCount;
      // Coordinates missing from the record stay 0, and M (bulge) also defaults to 0.
      TGIS_Point3D ptg = LorlaRel.NDK.Units.GisDefs.GisPoint3D( 0, 0, 0, 0 );
      while   (
               ( !EndOfFile ) &&
               ( !IsTokenCode( 0, "" ) )
       ) {
        if ( IsTokenCode( 10, "" ) ) {
          ptg.X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
        } else if ( IsTokenCode( 20, "" ) ) {
          ptg.Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
        } else if ( IsTokenCode( 30, "" ) ) {
          ptg.Z = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
        } else if ( IsTokenCode( 42, "" ) ) {
          // A bulge that fails to parse is swallowed and M keeps its previous value.
          try {
            ptg.M = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } catch (  Exception ex ){
            object excObj = (ex is System.Runtime.CompilerServices.RuntimeWrappedException) ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
            Elrevia.Delphi.Units.System.baf = excObj;
            Elrevia.Delphi.Units.System.baf = null;
          }
        } else if ( IsTokenCode( 70, "" ) ) {
          flags = Elrevia.Vcl.Units.SysUtils.StrToInt(currentValue);
          // The new entry starts as four zeros. Slots that no code fills stay 0, and isVertexIndex
          // later treats 0 as the end of the face.
          if ( ( flags & 64 ) == 0 ) {
            faceCount = ( (indexBuffers!=null)?indexBuffers.Length:0 ) + 1;
            Array.Resize( ref indexBuffers, faceCount );
            indexBuffers[faceCount - 1] = new int[4];
          }
        } else if ( IsTokenCode( 71, "" ) && ( ( (indexBuffers!=null)?indexBuffers.Length:0 ) > 0 ) ) {
          indexBuffers[( (indexBuffers!=null)?indexBuffers.Length:0 ) - 1][0] = Elrevia.Vcl.Units.SysUtils.StrToInt(currentValue);
        } else if ( IsTokenCode( 72, "" ) && ( ( (indexBuffers!=null)?indexBuffers.Length:0 ) > 0 ) ) {
          indexBuffers[( (indexBuffers!=null)?indexBuffers.Length:0 ) - 1][1] = Elrevia.Vcl.Units.SysUtils.StrToInt(currentValue);
        } else if ( IsTokenCode( 73, "" ) && ( ( (indexBuffers!=null)?indexBuffers.Length:0 ) > 0 ) ) {
          indexBuffers[( (indexBuffers!=null)?indexBuffers.Length:0 ) - 1][2] = Elrevia.Vcl.Units.SysUtils.StrToInt(currentValue);
        } else if ( IsTokenCode( 74, "" ) && ( ( (indexBuffers!=null)?indexBuffers.Length:0 ) > 0 ) ) {
          indexBuffers[( (indexBuffers!=null)?indexBuffers.Length:0 ) - 1][3] = Elrevia.Vcl.Units.SysUtils.StrToInt(currentValue);
        }
        ReadToken();
      }
      // Grows the buffer by one per vertex record, so the buffer order matches the 1-based face
      // indices.
      Array.Resize( ref pointBuffer, ( (pointBuffer!=null)?pointBuffer.Length:0 ) + 1 );
      pointBuffer[pointBuffer.Length - 1] = ptg;
      pointBuffer[pointBuffer.Length - 1].M = ptg.M;
    }
    /// <summary>
    /// True when _index is nonzero and its magnitude is at most _count. With 5 vertices, -5 and 5
    /// pass, while 0 and 6 fail.
    /// </summary>
    private bool isVertexIndex( int _index, int _count )
    {
      return ( _index != 0 ) && ( _index >= -_count ) && ( _index <= _count );
    }
    /// <summary>
    /// Reads a lightweight polyline in which every vertex is given inline by codes 10/20/30/42. The
    /// vertices become one shape, with bulge arcs between them and a closing point when flag bit 1
    /// is set.
    /// </summary>
    internal void readLwPolyline()
    {
      LwPolylineEntity.Values frame = default( LwPolylineEntity.Values );
      int i;
      bool skip;
      TGIS_Point3D ptNormal = LorlaRel.NDK.Units.GisDefs.GisPoint3D( 0, 0, 1, 0 );
      currentShape = null;
      frame.fdx = 0;
      frame.qKtPQjW3t = "";
      frame.rCvc1934k = "";
      frame.h7KEeSqJR = 0;
      frame.svVI2urqM = 0;
      skip = false;
      ReadToken();
      TGIS_Point3D[] points = null;
      // Skips the entity unless the first token is not a layer code or MarkVisited accepts the
      // layer.
      if (
              ( !IsTokenCode( 8, "" ) ) ||
              ( MarkVisited(currentValue) )
       ) {
        while   (
                 ( !EndOfFile ) &&
                 ( !IsTokenCode( 0, "" ) ) &&
                 ( !skip )
         ) {
          if ( IsTokenCode( 5, "" ) ) {
            frame.qKtPQjW3t = currentValue;
          } else if ( IsTokenCode( 8, "" ) ) {
            frame.rCvc1934k = currentValue;
            // A rejected layer ends the loop at once, but what was gathered so far is still
            // processed below.
            if ( !MarkVisited(currentValue) ) {
              skip = true;
            }
          } else if ( IsTokenCode( 62, "" ) ) {
            frame.h7KEeSqJR = Elrevia.Vcl.Units.SysUtils.StrToInt(currentValue);
          } else if ( IsTokenCode( 6, "" ) ) {
            frame.aaS64n3fu = currentValue;
            ApplyLineStyle(currentValue);
          } else if ( IsTokenCode( 370, "" ) ) {
            frame.fdy = currentValue;
            ApplyLineWidth(currentValue);
          } else if ( IsTokenCode( 70, "" ) ) {
            frame.fdx = Elrevia.Vcl.Units.SysUtils.StrToInt(currentValue);
          } else if ( IsTokenCode( 10, "" ) ) {
            // Code 10 starts a new vertex. frame.UinnsNh0Z counts vertices, and codes 20, 30 and
            // 42 write into the last one.
            RHs9NUDHS(ref frame,this);
            frame.UinnsNh0Z = frame.UinnsNh0Z + 1;
            Array.Resize( ref points, frame.UinnsNh0Z );
            points[frame.UinnsNh0Z-1].X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } else if ( IsTokenCode( 20, "" ) ) {
            points[frame.UinnsNh0Z-1].Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } else if ( IsTokenCode( 30, "" ) ) {
            points[frame.UinnsNh0Z-1].Z = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
            // The last Z read is also kept in the frame.
            frame.svVI2urqM = points[frame.UinnsNh0Z-1].Z;
          } else if ( IsTokenCode( 42, "" ) ) {
            points[frame.UinnsNh0Z-1].M = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } else if ( IsTokenCode( 210, "" ) ) {
            ptNormal.X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } else if ( IsTokenCode( 220, "" ) ) {
            ptNormal.Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } else if ( IsTokenCode( 230, "" ) ) {
            ptNormal.Z = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } else if ( IsTokenCode( 0x3E9, cs.akt( "QQBEAEUA")) ) {
            RHs9NUDHS(ref frame,this);
            ReadAttributeField();
          }
          ReadToken();
        }
        // Closed flag: the first vertex is appended again. Three vertices become four points, with
        // the last equal to the first.
        if ( ( frame.fdx & 1 ) == 1 ) {
          Array.Resize( ref points, ( (points!=null)?points.Length:0 ) + 1 );
          points[points.Length - 1] = points[0];
        }
        // currentShape was cleared at the start, so points are added only if a call inside the
        // loop assigned a shape.
        if ( currentShape != null ) {
          SetExtrusionTransform(ptNormal);
          {
            for ( i = 0 ; i < ( (points!=null)?points.Length:0 ) ; i++ )  {
              // The bulge is in M. The last vertex, or any vertex whose bulge is zero, is added as
              // a plain point, and AddArc joins the others to their next vertex.
              if ( points[i].M != 0.0 ) {
                if ( ( (points!=null)?points.Length:0 ) <= i + 1 ) {
                  currentShape.AddPoint3D( TransformPoint( points[i] ) );
                } else {
                  AddArc(points[i],points[i+1]);
                }
              } else {
                currentShape.AddPoint3D( TransformPoint( points[i] ) );
              }
            }
          }

          currentShape.Unlock();
        }
        if ( points != null ) {
          points = null;
        }
      }

    }
    /// <summary>
    /// Reads a flat polyline in which only X (code 10) and Y (code 20) are stored per vertex, so Z
    /// stays 0. Code 70 is read and ignored.
    /// </summary>
    internal void readFlatPolyline()
    {
      MPolygonEntity.Values frame = default( MPolygonEntity.Values );
      int i;
      bool skip;
      int pointCount;
      TGIS_Point3D ptNormal = LorlaRel.NDK.Units.GisDefs.GisPoint3D( 0, 0, 1, 0 );
      currentShape = null;
      frame.fbx = "";
      frame.UinnsNh0Z = "";
      frame.rCvc1934k = 0;
      frame.qKtPQjW3t = 0;
      skip = false;
      pointCount = 0;
      ReadToken();
      TGIS_Point3D[] points = null;
      // Uses the same layer gate as the other readers: either the first token is not code 8, or
      // MarkVisited accepts its value.
      if (
              ( !IsTokenCode( 8, "" ) ) ||
              ( MarkVisited(currentValue) )
       ) {
        while   (
                 ( !EndOfFile ) &&
                 ( !IsTokenCode( 0, "" ) ) &&
                 ( !skip )
         ) {
          if ( IsTokenCode( 5, "" ) ) {
            frame.fbx = currentValue;
          } else if ( IsTokenCode( 8, "" ) ) {
            frame.UinnsNh0Z = currentValue;
            if ( !MarkVisited(currentValue) ) {
              skip = true;
            }
          } else if ( IsTokenCode( 62, "" ) ) {
            frame.rCvc1934k = Elrevia.Vcl.Units.SysUtils.StrToInt(currentValue);
          } else if ( IsTokenCode( 6, "" ) ) {
            frame.svVI2urqM = currentValue;
            ApplyLineStyle(currentValue);
          } else if ( IsTokenCode( 370, "" ) ) {
            frame.h7KEeSqJR = currentValue;
            ApplyLineWidth(currentValue);
          } else if ( IsTokenCode( 70, "" ) ) {
          } else if ( IsTokenCode( 10, "" ) ) {
            // Each code 10 grows points by one, and code 20 fills Y on that newest point.
            pointCount++;
            Array.Resize( ref points, pointCount );
            points[pointCount-1].X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } else if ( IsTokenCode( 20, "" ) ) {
            points[pointCount-1].Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } else if ( IsTokenCode( 210, "" ) ) {
            ptNormal.X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } else if ( IsTokenCode( 220, "" ) ) {
            ptNormal.Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          } else if ( IsTokenCode( 230, "" ) ) {
            ptNormal.Z = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(currentValue);
          }
          ReadToken();
        }
        // kaZCheWLr is called only when at least one point was read. The extrusion transform is
        // set before any point goes through TransformPoint.
        if ( ( (points!=null)?points.Length:0 ) > 0 ) {
          kaZCheWLr(ref frame,this);
          SetExtrusionTransform(ptNormal);
          {
            for ( i = 1 ; i < ( (points!=null)?points.Length:0 ) ; i++ )  {
              currentShape.AddPoint3D( TransformPoint( points[i] ) );
            }
          }

          currentShape.Unlock();
        }
        if (points != null) {
          points = null;
        }
      }

    }
    #endregion //private


  }
}
