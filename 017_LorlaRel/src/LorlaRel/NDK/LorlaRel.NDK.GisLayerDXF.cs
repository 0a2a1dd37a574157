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

    internal void readSpline()
    {
      int numPoints ;
      int pointCount = 0 ;
      int controlCount = 0 ;
      numPoints = 0 ;
      dzx();
      TGIS_Point3D ptStartTangent = default( TGIS_Point3D ) ;
      TGIS_Point3D ptEndTangent   = default( TGIS_Point3D ) ;
      TGIS_Point3D ptControl      = default( TGIS_Point3D ) ;
      TGIS_Point3D ptFit          = default( TGIS_Point3D ) ;
      TGIS_Point3D ptNormal = LorlaRel.NDK.Units.GisDefs.GisPoint3D( 0, 0, 1, 0 );
      TGIS_Point3D[] points = null;
      if  (
             ( !YPkjS6PBi( 8, "" ) ) ||
             ( fx0Puyebf( dzm) )
       ) {
        i4YbBXFJb8 = CreateShape( TGIS_ShapeType.gisShapeTypeArc );
        i4YbBXFJb8.Lock( TGIS_Lock.gisLockProjection );
        i4YbBXFJb8.AddPart();
        i4YbBXFJb8.SetField(
            cs.akt( "RABYAEYAXwBUAFkAUABFAA=="), 
            Elrevia.Vcl.VariantHelper.op_Implicit( cs.akt( "UwBQAEwASQBOAEUA")) );
        VFDIQk33b(ptNormal);
        while   (
                 ( !aKNbIOTcln ) &&
                 ( !YPkjS6PBi( 0, "" ) )
         ) {
          if ( YPkjS6PBi( 5, "" ) ) {
            i4YbBXFJb8.SetField(
                cs.akt( "RABYAEYAXwBIAEEATgBEAEwARQA="), 
                Elrevia.Vcl.VariantHelper.op_Implicit( dzm) );
          } else if ( YPkjS6PBi( 8, "" ) ) {
            i4YbBXFJb8.SetField(
                cs.akt( "RABYAEYAXwBMAEEAWQBFAFIA"), 
                Elrevia.Vcl.VariantHelper.op_Implicit( LorlaRel.NDK.Units.GisDefs.ConvertStr2StrCP(dzm,CodePage,OutCodePage) ) );
            i4YbBXFJb8.IsHidden = yhCZAbSMi(dzm);
            qh0iJjT4t(dzm, 0);
          } else if ( YPkjS6PBi( 62, "" ) ) {
            i4YbBXFJb8.SetField(
                cs.akt( "RABYAEYAXwBDAE8ATABPAFIA"), 
                Elrevia.Vcl.VariantHelper.op_Implicit( Elrevia.Vcl.Units.SysUtils.StrToInt(dzm)) );
            qh0iJjT4t("", Elrevia.Vcl.Units.SysUtils.StrToInt(dzm));
          } else if ( YPkjS6PBi( 10, "" ) ) {
            ptControl.X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } else if ( YPkjS6PBi( 20, "" ) ) {
            ptControl.Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } else if ( YPkjS6PBi( 30, "" ) ) {
            ptControl.Z = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
            if  ( pointCount >= ( (points!=null)?points.Length:0 ) ) {
              Array.Resize( ref points, pointCount + 1 );
            }
            points[pointCount]= hTQ63sgXf(ptControl);
            pointCount= pointCount+1;
          } else if ( YPkjS6PBi( 11, "" ) ) {
            ptFit.X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } else if ( YPkjS6PBi( 21, "" ) ) {
            ptFit.Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } else if ( YPkjS6PBi( 31, "" ) ) {
            ptFit.Z = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
            if  ( pointCount >= ( (points!=null)?points.Length:0 ) ) {
              Array.Resize( ref points, pointCount + 1 );
            }
            points[pointCount]= hTQ63sgXf(ptFit);
            pointCount= pointCount+1;
          } else if ( YPkjS6PBi( 12, "" ) ) {
            ptStartTangent.X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } else if ( YPkjS6PBi( 22, "" ) ) {
            ptStartTangent.Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } else if ( YPkjS6PBi( 32, "" ) ) {
            ptStartTangent.Z = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } else if ( YPkjS6PBi( 13, "" ) ) {
            ptEndTangent.X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } else if ( YPkjS6PBi( 23, "" ) ) {
            ptEndTangent.Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } else if ( YPkjS6PBi( 33, "" ) ) {
            ptEndTangent.Z = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } else if ( YPkjS6PBi( 40, "" ) ) {
          } else if ( YPkjS6PBi( 70, "" ) ) {
          } else if ( YPkjS6PBi( 71, "" ) ) {
          } else if ( YPkjS6PBi( 72, "" ) ) {
          } else if ( YPkjS6PBi( 73, "" ) ) {
            controlCount = Elrevia.Vcl.Units.SysUtils.StrToInt(dzm);
          } else if ( YPkjS6PBi( 74, "" ) ) {
            numPoints = Elrevia.Vcl.Units.SysUtils.StrToInt(dzm);
            if ( numPoints == 0 ) {
              numPoints = controlCount;
            }
            Array.Resize( ref points, Math.Max( numPoints, 0 ) );
          }
          dzx();
        }
        BDiDwynRp( this, points, numPoints << 2 );
        i4YbBXFJb8.Unlock();
        points = null;
      }

    }
    internal void readPolyline()
    {
      wyQOQuXxeGolxS6QxSI.ajh frame = default( wyQOQuXxeGolxS6QxSI.ajh );
      frame.fet = LorlaRel.NDK.Units.GisDefs.GisPoint3D( 0, 0, 1, 0 );
      i4YbBXFJb8 = null;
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
      dzp = null;
      l2kbKB9bfa = null;
      normalSet = false;
      skip = false;
      while   (
               ( !aKNbIOTcln ) &&
               ( !YPkjS6PBi( 0, cs.akt( "UwBFAFEARQBOAEQA")) ) &&
               ( !skip )
       ) {
        if ( YPkjS6PBi( 5, "" ) ) {
          frame.qKtPQjW3t = dzm;
        } else if ( YPkjS6PBi( 8, "" ) ) {
          frame.rCvc1934k = dzm;
          if ( !fx0Puyebf(dzm) ) {
            skip = true;
          }
        } else if ( YPkjS6PBi( 62, "" ) ) {
          frame.h7KEeSqJR = Elrevia.Vcl.Units.SysUtils.StrToInt(dzm);
        } else if ( YPkjS6PBi( 6, "" ) ) {
          frame.aaS64n3fu = dzm;
          u7kpntcnx(dzm);
        } else if ( YPkjS6PBi( 370, "" ) ) {
          frame.feu = dzm;
          dzw(dzm);
        } else if ( YPkjS6PBi( 30, "" ) ) {
          frame.svVI2urqM = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
        } else if ( YPkjS6PBi( 210, "" ) ) {
          frame.fet.X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
        } else if ( YPkjS6PBi( 220, "" ) ) {
          frame.fet.Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
        } else if ( YPkjS6PBi( 230, "" ) ) {
          frame.fet.Z = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
        } else if ( YPkjS6PBi( 70, "" ) ) {
          frame.UinnsNh0Z = Elrevia.Vcl.Units.SysUtils.StrToInt(dzm);
        } else if ( YPkjS6PBi( 71, "" ) ) {
          mCount = Elrevia.Vcl.Units.SysUtils.StrToInt(dzm);
        } else if ( YPkjS6PBi( 72, "" ) ) {
          nCount = Elrevia.Vcl.Units.SysUtils.StrToInt(dzm);
        } else if ( YPkjS6PBi( 73, "" ) ) {
          mDensity = Elrevia.Vcl.Units.SysUtils.StrToInt(dzm);
        } else if ( YPkjS6PBi( 74, "" ) ) {
          nDensity = Elrevia.Vcl.Units.SysUtils.StrToInt(dzm);
        } else {
          if ( YPkjS6PBi( 0, cs.akt( "")) ) {
            if ( !normalSet ) {
              VFDIQk33b(frame.fet);
              normalSet = true;
            }
            readVertex();
            continue;
          } else if ( YPkjS6PBi( 0x3E9, cs.akt( "QQBEAEUA")) ) {
            pI2fcgoq2(ref frame,this);
            dzs();
          }
        }
        dzx();
      }
      {
        TGIS_Topology topology = null;
        ArrayList shapes = null;
        TGIS_Shape face = null;
        TGIS_Point3D ptg;
        if ( ( (dzp!=null)?dzp.Length:0 ) > 0 ) {
          if ( ( frame.UinnsNh0Z & 80 ) == 0 ) {
            pI2fcgoq2(ref frame,this);
            i4YbBXFJb8.AddPart();
            int count = (dzp!=null)?dzp.Length:0;
            for ( i = 0; i < count ; i++ ) {
              if ( dzp[i].M == 0.0 ) {
                i4YbBXFJb8.AddPoint3D( hTQ63sgXf( dzp[i] ) );
              } else if ( i >= count - 1 ) {
                i4YbBXFJb8.AddPoint3D( hTQ63sgXf( dzp[i] ) );
              } else {
                x8uAMHaFE(dzp[i],dzp[i+1]);
              }
            }
          } else if ( ( frame.UinnsNh0Z & 16 ) != 0 ) {
            pI2fcgoq2(ref frame,this);
            if ( mDensity != 0 ) {
              mCount = mDensity;
            }
            if ( nDensity != 0 ) {
              nCount = nDensity;
            }
            int vertexCount = dzp.Length;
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
              for ( i = 0 ; i <= mCount - 1 ; i++ )  {
                i4YbBXFJb8.AddPart();
                {
                  for ( j = 0 ; j <= nCount - 1 ; j++ )  {
                    i4YbBXFJb8.AddPoint3D( hTQ63sgXf( dzp[i * nCount + j] ) );
                  }
                }
              }
            }
            {
              for ( i = 0 ; i <= nCount - 1 ; i++ )  {
                i4YbBXFJb8.AddPart();
                i4YbBXFJb8.AddPoint3D( hTQ63sgXf( dzp[i] ) );
                {
                  for ( j = 1 ; j <= mCount - 1 ; j++ )  {
                    i4YbBXFJb8.AddPoint3D( hTQ63sgXf( dzp[j * nCount + i] ) );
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
                for ( i = 0 ; i <= ( (l2kbKB9bfa!=null)?l2kbKB9bfa.Length:0 ) - 1 ; i++ )  {
                  face = new TGIS_ShapePolygon( null,null,false,-1,null ) ;
                  shapes.Add( face );
                  face.AddPart();
                  for ( j = 0 ; j <= 3 ; j++ )  {
                    if ( isVertexIndex( l2kbKB9bfa[i][j], dzp.Length ) ) {
                      ptg = hTQ63sgXf(dzp[Math.Abs(l2kbKB9bfa[i][j]) - 1]);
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
                  if ( isVertexIndex( l2kbKB9bfa[i][0], dzp.Length ) ) {
                    face.AddPoint3D( hTQ63sgXf(dzp[Math.Abs(l2kbKB9bfa[i][0]) - 1]) );
                  }
                }
              }
              if ( nonPlanar ) {
                {
                  for ( i = 0 ; i <= shapes.Count - 1 ; i++ )  {
                    pI2fcgoq2(ref frame,this);
                    i4YbBXFJb8.CopyGeometry( shapes[i] as TGIS_Shape );
                    i4YbBXFJb8.Unlock();
                    i4YbBXFJb8 = null;
                  }
                }
              } else {
                pI2fcgoq2(ref frame,this);
                topology = new TGIS_Topology() ;
                try {
                  face = topology.UnionOnList( shapes, false );
                  try {
                    i4YbBXFJb8.CopyGeometry( face );
                  }
                  finally {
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
                for ( i = 0 ; i <= shapes.Count - 1 ; i++ )  {
                  ( shapes[i] as TGIS_ShapePolygon ).Free();
                }
              }
              Elrevia.Delphi.TObjectHelper.Free(shapes);
            }
          }
        }
        if ( i4YbBXFJb8 != null ) {
          i4YbBXFJb8.Unlock();
        }
      }

    }
    internal void readVertex()
    {
      dzx();
      int flags;
      int faceCount;
      TGIS_Point3D ptg = LorlaRel.NDK.Units.GisDefs.GisPoint3D( 0, 0, 0, 0 );
      while   (
               ( !aKNbIOTcln ) &&
               ( !YPkjS6PBi( 0, "" ) )
       ) {
        if ( YPkjS6PBi( 10, "" ) ) {
          ptg.X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
        } else if ( YPkjS6PBi( 20, "" ) ) {
          ptg.Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
        } else if ( YPkjS6PBi( 30, "" ) ) {
          ptg.Z = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
        } else if ( YPkjS6PBi( 42, "" ) ) {
          try {
            ptg.M = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } catch (  Exception ex ){
            object excObj = (ex is System.Runtime.CompilerServices.RuntimeWrappedException) ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
            Elrevia.Delphi.Units.System.baf = excObj;
            Elrevia.Delphi.Units.System.baf = null;
          }
        } else if ( YPkjS6PBi( 70, "" ) ) {
          flags = Elrevia.Vcl.Units.SysUtils.StrToInt(dzm);
          if ( ( flags & 64 ) == 0 ) {
            faceCount = ( (l2kbKB9bfa!=null)?l2kbKB9bfa.Length:0 ) + 1;
            Array.Resize( ref l2kbKB9bfa, faceCount );
            l2kbKB9bfa[faceCount - 1] = new int[4];
          }
        } else if ( YPkjS6PBi( 71, "" ) && ( ( (l2kbKB9bfa!=null)?l2kbKB9bfa.Length:0 ) > 0 ) ) {
          l2kbKB9bfa[( (l2kbKB9bfa!=null)?l2kbKB9bfa.Length:0 ) - 1][0] = Elrevia.Vcl.Units.SysUtils.StrToInt(dzm);
        } else if ( YPkjS6PBi( 72, "" ) && ( ( (l2kbKB9bfa!=null)?l2kbKB9bfa.Length:0 ) > 0 ) ) {
          l2kbKB9bfa[( (l2kbKB9bfa!=null)?l2kbKB9bfa.Length:0 ) - 1][1] = Elrevia.Vcl.Units.SysUtils.StrToInt(dzm);
        } else if ( YPkjS6PBi( 73, "" ) && ( ( (l2kbKB9bfa!=null)?l2kbKB9bfa.Length:0 ) > 0 ) ) {
          l2kbKB9bfa[( (l2kbKB9bfa!=null)?l2kbKB9bfa.Length:0 ) - 1][2] = Elrevia.Vcl.Units.SysUtils.StrToInt(dzm);
        } else if ( YPkjS6PBi( 74, "" ) && ( ( (l2kbKB9bfa!=null)?l2kbKB9bfa.Length:0 ) > 0 ) ) {
          l2kbKB9bfa[( (l2kbKB9bfa!=null)?l2kbKB9bfa.Length:0 ) - 1][3] = Elrevia.Vcl.Units.SysUtils.StrToInt(dzm);
        }
        dzx();
      }
      Array.Resize( ref dzp, ( (dzp!=null)?dzp.Length:0 ) + 1 );
      dzp[dzp.Length - 1] = ptg;
      dzp[dzp.Length - 1].M = ptg.M;
    }
    private bool isVertexIndex( int _index, int _count )
    {
      return ( _index != 0 ) && ( _index >= -_count ) && ( _index <= _count );
    }
    internal void readLwPolyline()
    {
      vZCnajXKvAXC2C6fvvE.xEl6AlXHi9NaWXoiqvj frame = default( vZCnajXKvAXC2C6fvvE.xEl6AlXHi9NaWXoiqvj );
      int i;
      bool skip;
      TGIS_Point3D ptNormal = LorlaRel.NDK.Units.GisDefs.GisPoint3D( 0, 0, 1, 0 );
      i4YbBXFJb8 = null;
      frame.fdx = 0;
      frame.qKtPQjW3t = "";
      frame.rCvc1934k = "";
      frame.h7KEeSqJR = 0;
      frame.svVI2urqM = 0;
      skip = false;
      dzx();
      TGIS_Point3D[] points = null;
      if (
              ( !YPkjS6PBi( 8, "" ) ) ||
              ( fx0Puyebf(dzm) )
       ) {
        while   (
                 ( !aKNbIOTcln ) &&
                 ( !YPkjS6PBi( 0, "" ) ) &&
                 ( !skip )
         ) {
          if ( YPkjS6PBi( 5, "" ) ) {
            frame.qKtPQjW3t = dzm;
          } else if ( YPkjS6PBi( 8, "" ) ) {
            frame.rCvc1934k = dzm;
            if ( !fx0Puyebf(dzm) ) {
              skip = true;
            }
          } else if ( YPkjS6PBi( 62, "" ) ) {
            frame.h7KEeSqJR = Elrevia.Vcl.Units.SysUtils.StrToInt(dzm);
          } else if ( YPkjS6PBi( 6, "" ) ) {
            frame.aaS64n3fu = dzm;
            u7kpntcnx(dzm);
          } else if ( YPkjS6PBi( 370, "" ) ) {
            frame.fdy = dzm;
            dzw(dzm);
          } else if ( YPkjS6PBi( 70, "" ) ) {
            frame.fdx = Elrevia.Vcl.Units.SysUtils.StrToInt(dzm);
          } else if ( YPkjS6PBi( 10, "" ) ) {
            RHs9NUDHS(ref frame,this);
            frame.UinnsNh0Z = frame.UinnsNh0Z + 1;
            Array.Resize( ref points, frame.UinnsNh0Z );
            points[frame.UinnsNh0Z-1].X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } else if ( YPkjS6PBi( 20, "" ) ) {
            points[frame.UinnsNh0Z-1].Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } else if ( YPkjS6PBi( 30, "" ) ) {
            points[frame.UinnsNh0Z-1].Z = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
            frame.svVI2urqM = points[frame.UinnsNh0Z-1].Z;
          } else if ( YPkjS6PBi( 42, "" ) ) {
            points[frame.UinnsNh0Z-1].M = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } else if ( YPkjS6PBi( 210, "" ) ) {
            ptNormal.X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } else if ( YPkjS6PBi( 220, "" ) ) {
            ptNormal.Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } else if ( YPkjS6PBi( 230, "" ) ) {
            ptNormal.Z = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } else if ( YPkjS6PBi( 0x3E9, cs.akt( "QQBEAEUA")) ) {
            RHs9NUDHS(ref frame,this);
            dzs();
          }
          dzx();
        }
        if ( ( frame.fdx & 1 ) == 1 ) {
          Array.Resize( ref points, ( (points!=null)?points.Length:0 ) + 1 );
          points[points.Length - 1] = points[0];
        }
        if ( i4YbBXFJb8 != null ) {
          VFDIQk33b(ptNormal);
          {
            for ( i = 0 ; i < ( (points!=null)?points.Length:0 ) ; i++ )  {
              if ( points[i].M != 0.0 ) {
                if ( ( (points!=null)?points.Length:0 ) <= i + 1 ) {
                  i4YbBXFJb8.AddPoint3D( hTQ63sgXf( points[i] ) );
                } else {
                  x8uAMHaFE(points[i],points[i+1]);
                }
              } else {
                i4YbBXFJb8.AddPoint3D( hTQ63sgXf( points[i] ) );
              }
            }
          }

          i4YbBXFJb8.Unlock();
        }
        if ( points != null ) {
          points = null;
        }
      }

    }
    internal void readFlatPolyline()
    {
      tUja9XXeXe9bpemIQYn.sy1f7CXUVCYOACnNDaM frame = default( tUja9XXeXe9bpemIQYn.sy1f7CXUVCYOACnNDaM );
      int i;
      bool skip;
      int pointCount;
      TGIS_Point3D ptNormal = LorlaRel.NDK.Units.GisDefs.GisPoint3D( 0, 0, 1, 0 );
      i4YbBXFJb8 = null;
      frame.fbx = "";
      frame.UinnsNh0Z = "";
      frame.rCvc1934k = 0;
      frame.qKtPQjW3t = 0;
      skip = false;
      pointCount = 0;
      dzx();
      TGIS_Point3D[] points = null;
      if (
              ( !YPkjS6PBi( 8, "" ) ) ||
              ( fx0Puyebf(dzm) )
       ) {
        while   (
                 ( !aKNbIOTcln ) &&
                 ( !YPkjS6PBi( 0, "" ) ) &&
                 ( !skip )
         ) {
          if ( YPkjS6PBi( 5, "" ) ) {
            frame.fbx = dzm;
          } else if ( YPkjS6PBi( 8, "" ) ) {
            frame.UinnsNh0Z = dzm;
            if ( !fx0Puyebf(dzm) ) {
              skip = true;
            }
          } else if ( YPkjS6PBi( 62, "" ) ) {
            frame.rCvc1934k = Elrevia.Vcl.Units.SysUtils.StrToInt(dzm);
          } else if ( YPkjS6PBi( 6, "" ) ) {
            frame.svVI2urqM = dzm;
            u7kpntcnx(dzm);
          } else if ( YPkjS6PBi( 370, "" ) ) {
            frame.h7KEeSqJR = dzm;
            dzw(dzm);
          } else if ( YPkjS6PBi( 70, "" ) ) {
          } else if ( YPkjS6PBi( 10, "" ) ) {
            pointCount++;
            Array.Resize( ref points, pointCount );
            points[pointCount-1].X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } else if ( YPkjS6PBi( 20, "" ) ) {
            points[pointCount-1].Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } else if ( YPkjS6PBi( 210, "" ) ) {
            ptNormal.X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } else if ( YPkjS6PBi( 220, "" ) ) {
            ptNormal.Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          } else if ( YPkjS6PBi( 230, "" ) ) {
            ptNormal.Z = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(dzm);
          }
          dzx();
        }
        if ( ( (points!=null)?points.Length:0 ) > 0 ) {
          kaZCheWLr(ref frame,this);
          VFDIQk33b(ptNormal);
          {
            for ( i = 1 ; i < ( (points!=null)?points.Length:0 ) ; i++ )  {
              i4YbBXFJb8.AddPoint3D( hTQ63sgXf( points[i] ) );
            }
          }

          i4YbBXFJb8.Unlock();
        }
        if (points != null) {
          points = null;
        }
      }

    }
    #endregion //private


  }
}
