/*
 * Provides geometry tests (point in extent, point in polygon, segment crossing) and three decoders
 * that build shapes from WKT text, WKB bytes and a tagged binary GDO layout. Each decoder's full
 * public overload fills a state struct (QueryState, ShapeRecord or ShapeReadState) and passes it
 * by ref to small readers. These readers share a cursor, advance it and append parts and points to
 * one shape. A dispatcher picks the shape class from a keyword or type code, locks the shape with
 * gisLockInternal while points are added and unlocks it afterwards. Some multi-part results are
 * then passed through TGIS_Topology.FixShape. The one-argument overloads hand the input to a
 * temporary point shape and turn any exception into a null result.
 */
using System;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
using LorlaRel.NDK;

namespace LorlaRel.NDK.Units
{
  /// <summary>
  ///   Contains the most important functions for vector layer creation and
  ///   transformation.
  /// </summary>
  public sealed class GisLayerVector
  {
    /// <summary>
    /// Copies count bytes from source, starting at offset, into the start of target, then moves
    /// offset past them, so repeated calls walk a buffer. The range check is done in long
    /// arithmetic so offset + count cannot wrap. A negative offset, or a read past the end, throws
    /// ArgumentOutOfRangeException before anything is copied. Example: source length 10, offset 6,
    /// count 4 copies bytes 6..9 and leaves offset at 10; offset 8 with count 4 gives 12 &gt; 10
    /// and throws. All WKB readers below go through it.
    /// </summary>
    internal static void ReadBytes([System.Runtime.InteropServices.In] byte[] source, ref int offset, ref byte[] target, [System.Runtime.InteropServices.In] uint count)
    {
      if ((offset < 0) || ((long)offset + count > source.Length))
      {
        throw new ArgumentOutOfRangeException("count");
      }
      System.Buffer.BlockCopy(source, offset, target, 0, (int)count);
      offset = offset + (int)count;
    }

    /// <summary>
    /// Output counterpart of ReadBytes: writes the first count bytes of source into target at
    /// offset and moves offset past them. Bounds are left to Buffer.BlockCopy, which throws if
    /// either range falls outside its array.
    /// </summary>
    internal static void WriteBytes(ref byte[] target, ref int offset, [System.Runtime.InteropServices.In] byte[] source, [System.Runtime.InteropServices.In] uint count)
    {
      System.Buffer.BlockCopy(source, 0, target, offset, (int)count);
      offset = offset + (int)count;
    }

    /// <summary>
    /// Same contract as ReadBytes, including the long-arithmetic range check. The GDO readers call
    /// it on ShapeReadState.Buffer.
    /// </summary>
    internal static void ReadBufferBytes([System.Runtime.InteropServices.In] byte[] source, ref int offset, ref byte[] target, [System.Runtime.InteropServices.In] uint count)
    {
      if ((offset < 0) || ((long)offset + count > source.Length))
      {
        throw new ArgumentOutOfRangeException("count");
      }
      System.Buffer.BlockCopy(source, offset, target, 0, (int)count);
      offset = offset + (int)count;
    }

    /// <summary>
    /// Same contract as WriteBytes: copy to target at offset, then advance offset by count.
    /// </summary>
    internal static void WriteBufferBytes(ref byte[] target, ref int offset, [System.Runtime.InteropServices.In] byte[] source, [System.Runtime.InteropServices.In] uint count)
    {
      System.Buffer.BlockCopy(source, 0, target, offset, (int)count);
      offset = offset + (int)count;
    }

    /*
      Check if a point located inside extent.
      <param name="_ptg">checked point</param>
      <param name="_extent">checked extent</param>
      <returns> True if a point is inside the extent.</returns>
    */
    public static bool GisIsPointInsideExtent([System.Runtime.InteropServices.In] TGIS_Point _ptg, [System.Runtime.InteropServices.In] TGIS_Extent _extent)
    {
      bool tmp_result = default;
      tmp_result = false;
      // All four comparisons are inclusive, so points on an edge or corner count as inside.
      // Example: extent X 0..10, Y 0..5 gives true for (10, 5) and false for (10.1, 5).
      if ((((_ptg.X >= _extent.XMin) && (_ptg.X <= _extent.XMax)) && (_ptg.Y >= _extent.YMin)) && (_ptg.Y <= _extent.YMax))
      {
        tmp_result = true;
      }
      return tmp_result;
    }

    /*
      Check if a point located inside part poligon.
      <param name="_ptg">point</param>
      <param name="_shape">poligone</param>
      <param name="_part">shape part. If -1 do for all part of shape</param>
      <returns> True if a point is inside the part of poligone. </returns>
    */
    public static bool GisIsPointInsidePolygon([System.Runtime.InteropServices.In] TGIS_Point _ptg, [System.Runtime.InteropServices.In] TGIS_ShapePolygon _shape, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DefaultParameterValue(-1)] int _part)
    {
      // pi is the part being tested, ti the index of the previous vertex, pts the vertex count of
      // the part, and tp the number of edge crossings found in that part.
      int pi = default;
      int ti = default;
      int pts = default;
      int tp = default;
      bool tmp_result = default;
      tmp_result = false;
      // A null shape, or any shape whose type is not polygon, gives false without looking at the
      // point.
      if (_shape == null)
      {
        return tmp_result;
      }
      if (_shape.ShapeType != TGIS_ShapeType.gisShapeTypePolygon)
      {
        return tmp_result;
      }
          TGIS_Extent _ex_ = _shape.Extent;
      // When the shape's extent has zero width and zero height, the method returns true here
      // without comparing _ptg to anything.
      if ((_ex_.XMax == _ex_.XMin) && (_ex_.YMax == _ex_.YMin))
      {
        tmp_result = true;
        return tmp_result;
      }
      int noOfParts = _shape.GetNumParts();
      int startPart ;
      int endPart;
      // A negative _part tests every part from 0 to the last; any other value tests just that one
      // part.
      if (_part < 0)
      {
        startPart = 0;
        endPart = noOfParts - 1;
      }
      else
      {
        startPart = _part;
        endPart = _part;
      }
      if (endPart > (noOfParts - 1))
      {
        endPart = 1;
      }
      // The do-while loops below compare against an end bumped by one, so they run from the start
      // to the end inclusive. If the end is below the start, no part is tested and false is
      // returned.
      int tmpStart = startPart;
      int tmpEnd = endPart;
      pi = tmpStart;
      if (tmpEnd >= pi)
      {
          tmpEnd++;
        do
        {
          pts = _shape.GetPartSize(pi);
          // ti starts at the last vertex, so the first edge joins the last and first vertices.
          // This closes the ring without needing a repeated closing point.
          ti = pts - 1;
          tp = 0;
          int tmpStart1 = 0;
          int tmpEnd1 = pts - 1;
          int tmp = tmpStart1;
          if (tmpEnd1 >= tmp)
          {
                tmpEnd1++;
            do
            {
              // Builds the edge from the previous vertex pr to the current vertex pt. ti then
              // moves to the current vertex, which becomes the previous one on the next pass.
              TGIS_Point _pt = _shape.GetPoint(pi, tmp);
              TGIS_Point _pr = _shape.GetPoint(pi, ti);
              ti = tmp;
              try
              {
                // Ray casting: counts edges crossed by a horizontal ray from _ptg toward +X. The Y
                // test is half-open (<= at one end, < at the other), so a vertex lying on the ray
                // is counted once and horizontal edges never pass, keeping the divisor nonzero.
                // Example, square (0,0),(2,0),(2,2),(0,2) and point (1,1): only edge (2,0)-(2,2)
                // has an intersection X of 2 greater than 1, so tp ends at 1.
                if ((((_pt.Y <= _ptg.Y) && (_ptg.Y < _pr.Y)) || ((_pr.Y <= _ptg.Y) && (_ptg.Y < _pt.Y))) && (_ptg.X < ((((((_pr.X - _pt.X) * (_ptg.Y - _pt.Y)) / (_pr.Y - _pt.Y)) + _pt.X)))))
                {
                  tp = tp + 1;
                }
              }
              catch (System.Exception _e_)
              {
                // Any exception from the edge test is stored in ExceptObject and cleared at once.
                // That edge is simply not counted, and the loop goes on.
                object E = (_e_ is System.Runtime.CompilerServices.RuntimeWrappedException ? (object) ((System.Runtime.CompilerServices.RuntimeWrappedException) _e_).WrappedException : (object) _e_);
                Elrevia.Delphi.Units.System.ExceptObject = E;
                Elrevia.Delphi.Units.System.ExceptObject = null;
              }
              tmp = tmp + 1;
            }
            while (tmp != tmpEnd1);
          }
          // An odd count means the point lies inside this ring. The result is toggled rather than
          // set, so a point inside an outer ring and also inside a hole ring flips twice and ends
          // false.
          if ((tp % 2) == 1)
          {
            tmp_result = !tmp_result;
          }
          pi = pi + 1;
        }
        while (pi != tmpEnd);
      }
      return tmp_result;
    }

    /*
      Chech if two lines have common point.
      <param name="_line1">line 1</param>
      <param name="_line2">line 2</param>
      <returns> True if two lines have common point.</returns>
    */
    public static bool GisIsLinesCommonPoint([System.Runtime.InteropServices.In] TGIS_Line _line1, [System.Runtime.InteropServices.In] TGIS_Line _line2)
    {
      bool tmp_result = default;
      // D is the cross product of the two direction vectors. It is zero for parallel or collinear
      // segments, and every such pair takes the false branch here.
      double D =
        (((_line1.End.X - _line1.Start.X) * (_line2.End.Y - _line2.Start.Y)) - ((_line1.End.Y - _line1.Start.Y) * (_line2.End.X - _line2.Start.X)));
      if (D != 0)
      {
        // Ua is the position along line1, from 0 at Start to 1 at End, where the two infinite
        // lines meet. Outside 0..1 the meeting point lies off segment 1. Example: (0,0)-(2,2)
        // against (0,2)-(2,0) gives D = -8 and Ua = -4 / -8 = 0.5.
        double Ua = ((((_line1.Start.Y - _line2.Start.Y) * (_line2.End.X - _line2.Start.X)) - ((_line1.Start.X - _line2.Start.X) * (_line2.End.Y - _line2.Start.Y))) / D);
        if ((Ua >= 0) && (Ua <= 1))
        {
          // Ub is the same position measured along line2. Both bounds are inclusive, so segments
          // that merely touch at an endpoint also return true.
          double Ub = ((((_line1.Start.Y - _line2.Start.Y) * (_line1.End.X - _line1.Start.X)) - ((_line1.Start.X - _line2.Start.X) * (_line1.End.Y - _line1.Start.Y))) / D);
          if ((Ub >= 0) && (Ub <= 1))
          {
            tmp_result = true;
          }
          else
          {
            tmp_result = false;
          }
        }
        else
        {
          tmp_result = false;
        }
      }
      else
      {
        tmp_result = false;
      }
      return tmp_result;
    }

    /*
      Chech if two lines cross.
      <param name="_line1">line 1</param>
      <param name="_line2">line 2</param>
      <param name="_ptg">crossing point</param>
      <returns>True if two lines cross.</returns>
    */
    public static bool GisGetLinesCrossing([System.Runtime.InteropServices.In] TGIS_Line _line1, [System.Runtime.InteropServices.In] TGIS_Line _line2, ref TGIS_Point _ptg)
    {
      bool tmp_result = default;
      // Uses the same D, Ua and Ub formulas as GisIsLinesCommonPoint. _ptg is written only when
      // true is returned; on false it keeps whatever the caller passed in.
      double D =
        (((_line1.End.X - _line1.Start.X) * (_line2.End.Y - _line2.Start.Y)) - ((_line1.End.Y - _line1.Start.Y) * (_line2.End.X - _line2.Start.X)));
      if (D != 0)
      {
        double Ua = ((((_line1.Start.Y - _line2.Start.Y) * (_line2.End.X - _line2.Start.X)) - ((_line1.Start.X - _line2.Start.X) * (_line2.End.Y - _line2.Start.Y))) / D);
        if ((Ua >= 0) && (Ua <= 1))
        {
          double Ub = ((((_line1.Start.Y - _line2.Start.Y) * (_line1.End.X - _line1.Start.X)) - ((_line1.Start.X - _line2.Start.X) * (_line1.End.Y - _line1.Start.Y))) / D);
          if ((Ub >= 0) && (Ub <= 1))
          {
            // The crossing is Start + Ua * (End - Start) on line1. Example: (0,0)-(2,2) with Ua =
            // 0.5 gives (1, 1).
            _ptg.X = _line1.Start.X + (Ua * (_line1.End.X - _line1.Start.X));
            _ptg.Y = _line1.Start.Y + (Ua * (_line1.End.Y - _line1.Start.Y));
            tmp_result = true;
          }
          else
          {
            tmp_result = false;
          }
        }
        else
        {
          tmp_result = false;
        }
      }
      else
      {
        tmp_result = false;
      }
      return tmp_result;
    }


    /*
      Create shape from ASCII WKT format.
      <param name="_wkt">WKT format string</param>
      <returns>Shape.</returns>
    */
    public static TGIS_Shape GisCreateShapeFromWKT([System.Runtime.InteropServices.In] string _wkt)
    {
      // The throwaway point shape, with no layer or data, is used only to call its instance method
      // CreateFromWKT. The finally block frees it whether parsing succeeds or fails.
      TGIS_ShapePoint tmp = new TGIS_ShapePoint(null, null, false, 0, null);
      TGIS_Shape tmp_result = default;
      try
      {
        tmp_result = tmp.CreateFromWKT(_wkt);
      }
      catch (System.Exception _e_)
      {
        // Any parse failure is recorded in ExceptObject, then cleared, and turns into a null
        // result instead of propagating.
        object E = (_e_ is System.Runtime.CompilerServices.RuntimeWrappedException ? (object) ((System.Runtime.CompilerServices.RuntimeWrappedException) _e_).WrappedException : (object) _e_);
        Elrevia.Delphi.Units.System.ExceptObject = E;
        tmp_result = null;
        Elrevia.Delphi.Units.System.ExceptObject = null;
      }
      finally
      {
        tmp.Free();
      }
      return tmp_result;
    }

    internal static void SkipWhitespace([System.Runtime.InteropServices.In] ref WktParsing.QueryState state)
    {
      // Index is 1-based, so the current character is Name[Index - 1]. The unsigned test (c - 9) <
      // 2 matches codes 9 and 10 in one compare; 13 and 32 are checked separately. The loop stops
      // at the first other character.
      if (state.Index < state.Length)
      {
          do
          {
              char c = state.Name[state.Index - 1];
              if ((uint)(c - 9) < 2u || c == 13 || c == 32)
            {

            }
            else
            {
              break;
            }
            state.Index = state.Index + 1;
          }
          while (state.Index < state.Length);
      }
    }

    /// <summary>
    /// Collects characters up to whitespace or '(' (code 40) into state.Path, upper-cased, so
    /// keyword matching does not depend on input case. Example: "abc (1 2)" leaves Path "ABC" with
    /// Index on '('. Whitespace is skipped before and after, so ExpectOpenParen sees the
    /// parenthesis directly.
    /// </summary>
    internal static void ReadKeyword(ref WktParsing.QueryState state)
    {
      SkipWhitespace(ref state);
      state.Path = "";
      if (state.Index < state.Length)
      {
        do
        {
          char c = state.Name[state.Index - 1];
          if ((uint)(c - 9) < 2u || c == 13 || c == 32 || c == 40)
          {
            break;
          }
          String tmp;
          if (Elrevia.Delphi.Units.System.CompareStr(Elrevia.Delphi.Units.System.Char2string(c), null) != 0)
          {
            tmp = Elrevia.Delphi.Units.System.Char2string(c).ToUpper();
          }
          else
          {
            tmp = "";
          }
          state.Path = state.Path + tmp;
          state.Index = state.Index + 1;
        }
        while (state.Index < state.Length);
      }
      SkipWhitespace(ref state);
    }

    internal static void ExpectOpenParen(ref WktParsing.QueryState state)
    {

      // The current character must be '(' or Abort is called. Otherwise the cursor steps past it
      // and skips whitespace, so the next reader starts on content.
      if (state.Name[state.Index - 1] != '(')
      {
        Elrevia.Vcl.Units.SysUtils.Abort();
      }
      state.Index = state.Index + 1;
      SkipWhitespace(ref state);
    }

    /// <summary>
    /// Gathers characters until whitespace, ')' (41) or ',' (44), and converts them with
    /// GisDefs.DotStrToFloat. Trailing whitespace is skipped, so in "1 2" the second call starts
    /// right on "2".
    /// </summary>
    internal static double ReadNumber(ref WktParsing.QueryState state)
    {
      char ch;
      double tmp_result = default;
      string s = "";
      if (state.Index < state.Length)
      {
        do
        {
            ch = state.Name[state.Index - 1];

            if ((uint)(ch-9)<2u || ch == 13 || ch == 32 ||
            ch == 41 || ch == 44)
          {
            break;
          }
          s += Elrevia.Delphi.Units.System.Char2string(ch);
          state.Index = state.Index + 1;
        }
        while (state.Index < state.Length);
      }
      tmp_result = GisDefs.DotStrToFloat(s);
      SkipWhitespace(ref state);
      return tmp_result;
    }

    /// <summary>
    /// Reads X then Y and appends the point to the shape's current part. No part is opened here, so
    /// a caller must have called AddPart first.
    /// </summary>
    internal static void ReadCoordinatePair(ref WktParsing.QueryState state)
    {
      double x = ReadNumber(ref state);
      double y = ReadNumber(ref state);
      state.Shape.AddPoint(GisDefs.GisPoint(x, y));
    }

    /// <summary>
    /// Parses one list "( x y , x y ... )". AddPart runs only on the first pass, so the whole list
    /// becomes a single part. After each pair the current character is either ')', which ends the
    /// list, or a separator that is stepped over unchecked. Example: "(1 2, 3 4)" adds one part
    /// with points (1,2) and (3,4) and leaves Index past ')'.
    /// </summary>
    internal static void ReadPart(ref WktParsing.QueryState state)
    {
      bool first = true;
      ExpectOpenParen(ref state);
      if (state.Index < state.Length)
      {
        do
        {
          if (first)
          {
            state.Shape.AddPart();
            first = false;
          }
          ReadCoordinatePair(ref state);
          if (state.Name[state.Index - 1] == ')')
          {
            state.Index = state.Index + 1;
            SkipWhitespace(ref state);
            break;
          }
          state.Index = state.Index + 1;
          SkipWhitespace(ref state);
        }
        while (state.Index < state.Length);
      }
    }

    /// <summary>
    /// Adds one nesting level, "( (...) , (...) )". Each inner list goes through ReadPart and
    /// becomes its own part of the same shape.
    /// </summary>
    internal static void ReadParts(ref WktParsing.QueryState state)
    {
      ExpectOpenParen(ref state);
      if (state.Index < state.Length)
      {
        do
        {
          ReadPart(ref state);
          if (state.Name[state.Index - 1] == ')')
          {
            state.Index = state.Index + 1;
            SkipWhitespace(ref state);
            break;
          }
          state.Index = state.Index + 1;
          SkipWhitespace(ref state);
        }
        while (state.Index < state.Length);
      }
    }

    /// <summary>
    /// Three nesting levels. The rings of every polygon are appended as further parts of the one
    /// shape, so several polygons end up as a single multi-part polygon shape.
    /// </summary>
    internal static void ReadPolygons(ref WktParsing.QueryState state)
    {
      ExpectOpenParen(ref state);
      if (state.Index < state.Length)
      {
        do
        {
          ReadParts(ref state);
          if (state.Name[state.Index - 1] == ')')
          {
            state.Index = state.Index + 1;
            SkipWhitespace(ref state);
            break;
          }
          state.Index = state.Index + 1;
          SkipWhitespace(ref state);
        }
        while (state.Index < state.Length);
      }
    }

    internal static void FixWktTopology(ref WktParsing.QueryState state)
    {
      // Only shapes with more than one part are passed to FixShape. The temporary TGIS_Topology is
      // freed in finally even if FixShape throws.
      if (state.Shape.GetNumParts() > 1)
      {
        TGIS_Topology _tp = new TGIS_Topology();
        try
        {
          _tp.FixShape(state.Shape, false);
        }
        finally
        {
          _tp.Free();
        }
      }
    }

    internal static void ParseWktShape(ref WktParsing.QueryState state)
    {
      // Path holds the upper-cased keyword. It is compared case-sensitively by CompareStr against
      // six encoded constants; each match picks a shape class and the reader for that nesting
      // depth.
      ReadKeyword(ref state);
      if (Elrevia.Delphi.Units.System.CompareStr(state.Path, TextHelpers.DecodeBase64Unicode("UABPAEkATgBUAA==")) == 0)
      {
        // Every branch builds the shape from the caller's construction values held in the state.
        // It locks the shape while the reader appends points and unlocks it afterwards.
        state.Shape = new TGIS_ShapePoint(state.ClipShape, state.Payload, state.IsActive, state.Priority, state.Layer);
        state.Shape.Lock(TGIS_Lock.gisLockInternal);
        ReadPart(ref state);
        state.Shape.Unlock();
      }
      else if (Elrevia.Delphi.Units.System.CompareStr(state.Path, TextHelpers.DecodeBase64Unicode("TQBVAEwAVABJAFAATwBJAE4AVAA=")) == 0)
      {
        // A multipoint is read as one flat list, so all its points share a single part.
        state.Shape = new TGIS_ShapeMultiPoint(state.ClipShape, state.Payload, state.IsActive, state.Priority, state.Layer);
        state.Shape.Lock(TGIS_Lock.gisLockInternal);
        ReadPart(ref state);
        state.Shape.Unlock();
      }
      else if (Elrevia.Delphi.Units.System.CompareStr(state.Path, TextHelpers.DecodeBase64Unicode("TABJAE4ARQBTAFQAUgBJAE4ARwA=")) == 0)
      {
        // A single flat list of points becomes a one-part arc.
        state.Shape = new TGIS_ShapeArc(state.ClipShape, state.Payload, state.IsActive, state.Priority, state.Layer);
        state.Shape.Lock(TGIS_Lock.gisLockInternal);
        ReadPart(ref state);
        state.Shape.Unlock();
      }
      else if (Elrevia.Delphi.Units.System.CompareStr(state.Path, TextHelpers.DecodeBase64Unicode("TQBVAEwAVABJAEwASQBOAEUAUwBUAFIASQBOAEcA")) == 0)
      {
        // Each inner list becomes a separate part of one arc shape.
        state.Shape = new TGIS_ShapeArc(state.ClipShape, state.Payload, state.IsActive, state.Priority, state.Layer);
        state.Shape.Lock(TGIS_Lock.gisLockInternal);
        ReadParts(ref state);
        state.Shape.Unlock();
      }
      else if (Elrevia.Delphi.Units.System.CompareStr(state.Path, TextHelpers.DecodeBase64Unicode("UABPAEwAWQBHAE8ATgA=")) == 0)
      {
        // Each inner list becomes a ring part of one polygon; this branch does not run a topology
        // fix.
        state.Shape = new TGIS_ShapePolygon(state.ClipShape, state.Payload, state.IsActive, state.Priority, state.Layer);
        state.Shape.Lock(TGIS_Lock.gisLockInternal);
        ReadParts(ref state);
        state.Shape.Unlock();
      }
      else if (Elrevia.Delphi.Units.System.CompareStr(state.Path, TextHelpers.DecodeBase64Unicode("TQBVAEwAVABJAFAATwBMAFkARwBPAE4A")) == 0)
      {
        // Rings from all nested polygons are collected into one polygon shape, so FixWktTopology
        // runs afterwards when there is more than one part.
        state.Shape = new TGIS_ShapePolygon(state.ClipShape, state.Payload, state.IsActive, state.Priority, state.Layer);
        state.Shape.Lock(TGIS_Lock.gisLockInternal);
        ReadPolygons(ref state);
        state.Shape.Unlock();
        FixWktTopology(ref state);
      }
      else
      {
        // Any other keyword raises EGIS_Exception with the unsupported-WKT resource and the
        // upper-cased keyword.
        throw new LorlaRel.NDK.EGIS_Exception(GisResource.GIS_RS_ERR_UNSUPPORTEDWKT, state.Path, 0);
      }
    }


    /*
      Create shape from ASCII WKT format.
      <param name="_wkt">WKT format string</param>
      <param name="_source">source shape</param>
      <param name="_ptr">byte array for serialized shape's data</param>
      <param name="_mapped">shape mapped on some layer</param>
      <param name="_uid">UID to create</param>
      <param name="_layer">parent layer</param>
      <returns> created shape.</returns>
    */
    public static TGIS_Shape GisCreateShapeFromWKT([System.Runtime.InteropServices.In] string _wkt,
    [System.Runtime.InteropServices.In] TGIS_Shape _source, [System.Runtime.InteropServices.In] TGIS_Bytes _ptr,
    [System.Runtime.InteropServices.In] bool _mapped, [System.Runtime.InteropServices.In] int _uid,
    [System.Runtime.InteropServices.In] TGIS_LayerVector _layer)
    {
      // ClipShape, Payload, IsActive and Priority carry _source, _ptr, _mapped and _uid through to
      // the shape constructors in ParseWktShape.
      WktParsing.QueryState state = default;
      state.Layer = _layer;
      state.Priority = _uid;
      state.IsActive = _mapped;
      state.Payload = _ptr;
      state.ClipShape = _source;
      state.Name = _wkt;
      state.Shape = null;
      string tmp = state.Name;
      // A null _wkt gives length 0.
      state.Length = tmp == null ? 0 : tmp.Length;
      // The cursor is 1-based; every reader indexes Name[Index - 1].
      state.Index = 1;
      ParseWktShape(ref state);
      // No catch wraps this overload, so parse errors reach the caller, unlike the one-argument
      // overload.
      return state.Shape;
    }

    /*
      Create shape from ASCII Well Known Binary Format (WKB OpenGIS standard) .
      <param name="_wkb">WKB string</param>
      <returns>Shape.</returns>
    */
    public static TGIS_Shape GisCreateShapeFromWKB([System.Runtime.InteropServices.In] [Elrevia.Vcl.OleVariant] object _wkb)
    {
      TGIS_ShapePoint tmp = new TGIS_ShapePoint(null, null, false, 0, null);
      TGIS_Shape tmp_result = default;
      try
      {
        // A null variant returns null without parsing. Any exception from CreateFromWKB is
        // likewise turned into null, and the temporary shape is freed in finally.
        if (Elrevia.Vcl.Units.Variants.VarIsNull(Elrevia.Vcl.OleVariantHelper.op_Implicit(_wkb)))
        {
          tmp_result = null;
        }
        else
        {
          tmp_result = tmp.CreateFromWKB(_wkb);
        }
      }
      catch (System.Exception _e_)
      {
        object E = (_e_ is System.Runtime.CompilerServices.RuntimeWrappedException ? (object) ((System.Runtime.CompilerServices.RuntimeWrappedException) _e_).WrappedException : (object) _e_);
        Elrevia.Delphi.Units.System.ExceptObject = E;
        tmp_result = null;
        Elrevia.Delphi.Units.System.ExceptObject = null;
      }
      finally
      {
        tmp.Free();
      }
      return tmp_result;
    }

    internal static byte ReadWkbByte(ref Records.ShapeRecord state)
    {
      byte tmp_result = default;
      byte[] buf = new byte[1];
      // Reads one byte at state.Offset and advances the offset by one.
      ReadBytes(state.Data, ref state.Offset, ref buf, (uint)1); ;
      tmp_result = buf[0];
      return tmp_result;
    }

    internal static uint ReadWkbUInt32LE(ref Records.ShapeRecord state)
    {
      uint tmp_result = default;
      byte[] buf = new byte[4];
      ReadBytes(state.Data, ref state.Offset, ref buf, (uint)4); ;
      // Little-endian assembly. Example: bytes 01 00 00 00 give 1, while 00 00 00 01 give
      // 16777216.
      tmp_result = (uint)(buf[0] | (buf[1] << 8) | (buf[2] << 16) | (buf[3] << 24));
      return tmp_result;
    }

    internal static uint ReadWkbUInt32BE(ref Records.ShapeRecord state)
    {
      uint tmp_result = default;
      byte[] buf = new byte[4];
      ReadBytes(state.Data, ref state.Offset, ref buf, (uint)4); ;
      // Big-endian assembly: the same bytes 00 00 00 01 give 1.
      tmp_result = (uint)(buf[3] | (buf[2] << 8) | (buf[1] << 16) | (buf[0] << 24));
      return tmp_result;
    }

    internal static uint ReadWkbUInt32(ref Records.ShapeRecord state)
    {
      uint tmp_result = default;
      // IsVisible holds the byte-order byte of the current WKB header. A value of 1 selects
      // little-endian; any other value selects big-endian.
      if (state.IsVisible)
      {
        tmp_result = ReadWkbUInt32LE(ref state);
      }
      else
      {
        tmp_result = ReadWkbUInt32BE(ref state);
      }
      return tmp_result;
    }

    internal static double ReadWkbDoubleLE(ref Records.ShapeRecord state)
    {
      double tmp_result = default;
      byte[] buf = new byte[8];

      ReadBytes(state.Data, ref state.Offset, ref buf, (uint)8); ;
      tmp_result = BitConverter.ToDouble(buf, 0);
      return tmp_result;
    }

    internal static double ReadWkbDoubleBE(ref Records.ShapeRecord state)
    {
      int i ;
      byte sv;
      double tmp_result = default;
      byte[] buf = new byte[8];
      ReadBytes(state.Data, ref state.Offset, ref buf, (uint)8); ;
      // Reverses all 8 bytes by swapping positions i and 7 - i for i = 0..3, four swaps in total.
      // This turns a big-endian value into the little-endian layout BitConverter reads on a
      // little-endian host.
      i = 0;
      do
      {

        sv = buf[i];
        buf[i] = buf[7 - i];
        buf[7 - i] = sv;
        i++;
      }
      while (i != 4);
      tmp_result = System.BitConverter.ToDouble(buf, 0);
      return tmp_result;
    }

    internal static TGIS_Point ReadWkbPointLE(ref Records.ShapeRecord state)
    {
      TGIS_Point tmp_result = default;
      // A WKB point is two doubles, X then Y, 16 bytes in all.
      tmp_result.X = ReadWkbDoubleLE(ref state);
      tmp_result.Y = ReadWkbDoubleLE(ref state);
      return tmp_result;
    }

    internal static TGIS_Point ReadWkbPointBE(ref Records.ShapeRecord state)
    {
      TGIS_Point tmp_result = default;
      tmp_result.X = ReadWkbDoubleBE(ref state);
      tmp_result.Y = ReadWkbDoubleBE(ref state);
      return tmp_result;
    }

    internal static TGIS_Point ReadWkbPoint(ref Records.ShapeRecord state)
    {
      TGIS_Point tmp_result = default;
      // Uses the byte order set by the most recently read header.
      if (state.IsVisible)
      {
        tmp_result = ReadWkbPointLE(ref state);
      }
      else
      {
        tmp_result = ReadWkbPointBE(ref state);
      }
      return tmp_result;
    }

    internal static void ReadWkbPointShape(ref Records.ShapeRecord state)
    {
      // Every WKB geometry starts with its own byte-order byte and a uint32 type, read again here.
      // Because of this, each member of a multipoint may use its own byte order. Flags receives
      // the type but is not checked.
      state.IsVisible = ReadWkbByte(ref state) == 1;
      state.Flags = ReadWkbUInt32(ref state);
      // A part is opened only while the shape is empty. Points coming from ReadWkbMultiPoint
      // therefore all land in one part.
      if (state.Shape.IsEmpty)
      {
        state.Shape.AddPart();
      }
      state.Shape.AddPoint(ReadWkbPoint(ref state));
    }

    internal static void ReadWkbArc(ref Records.ShapeRecord state)
    {
      state.IsVisible = ReadWkbByte(ref state) == 1;
      state.Flags = ReadWkbUInt32(ref state);
      // Every linestring opens a new part, so members of a multi-linestring stay separate.
      state.Shape.AddPart();
      int tmp;
      int i;
      int NoOfPoints = (int)(ReadWkbUInt32(ref state));
      int tmpStart1 = 0;
      int tmpStart = NoOfPoints - 1;
      int tmpEnd = tmpStart1;
      // tmp starts at the point count and counts down to zero. The guard (count - 1 >= 0) means a
      // count of 0 reads no points. Example: count 3 reads 3 points, 48 bytes.
      tmp = tmpStart;
      i = tmpEnd;
      int tmpEnd1 = 0;
      tmp = tmp + 1;
      if (tmpStart >= tmpEnd1)
      {
        do
        {
          state.Shape.AddPoint(ReadWkbPoint(ref state));
          tmp = tmp - 1;
        }
        while (tmp != 0);
      }
    }

    internal static void ReadWkbPolygon(ref Records.ShapeRecord state)
    {
      state.IsVisible = ReadWkbByte(ref state) == 1;
      state.Flags = ReadWkbUInt32(ref state);
      // A part is opened when the shape is still empty; after that, each ring gets its own AddPart
      // before its points are read.
      if (state.Shape.IsEmpty)
      {
        state.Shape.AddPart();
      }
      int tmp;
      int i, j;
      int NoOfLines = (int)(ReadWkbUInt32(ref state));
      int tmpStart1 = 0;
      int tmpStart = NoOfLines - 1;
      int tmpEnd = tmpStart1;
      j = tmpStart;
      int k = tmpEnd;
      int tmpEnd1 = 0;
      j = j + 1;
      // j counts the rings down. Example: 2 rings holding 5 and 4 points read two counts and 9
      // points, each point 16 bytes.
      if (tmpStart >= tmpEnd1)
      {
        do
        {
          state.Shape.AddPart();
          int NoOfPoints = (int)(ReadWkbUInt32(ref state));
          int tmpStart2 = 0;
          int tmpStart3 = NoOfPoints - 1;
          int tmpEnd2 = tmpStart2;
          tmp = tmpStart3;
          i = tmpEnd2;
          int tmpEnd3 = 0;
          tmp = tmp + 1;
          if (tmpStart3 >= tmpEnd3)
          {
            do
            {
              state.Shape.AddPoint(ReadWkbPoint(ref state));
              tmp = tmp - 1;
            }
            while (tmp != 0);
          }
          j = j - 1;
        }
        while (j != 0);
      }
    }

    internal static void ReadWkbMultiPoint(ref Records.ShapeRecord state)
    {
      // Reads the collection header and its member count. Each member is a complete point geometry
      // with its own header, handled by ReadWkbPointShape.
      state.IsVisible = ReadWkbByte(ref state) == 1;
      state.Flags = ReadWkbUInt32(ref state);
      int tmp;
      int i;
      int NoOfPoints = (int)(ReadWkbUInt32(ref state));
      int tmpStart1 = 0;
      int tmpStart = NoOfPoints - 1;
      int tmpEnd = tmpStart1;
      tmp = tmpStart;
      i = tmpEnd;
      int tmpEnd1 = 0;
      tmp = tmp + 1;
      if (tmpStart >= tmpEnd1)
      {
        do
        {
          ReadWkbPointShape(ref state);
          tmp = tmp - 1;
        }
        while (tmp != 0);
      }
    }

    /// <summary>
    /// Each member is a full linestring with its own header and point count. Each one opens its own
    /// part through ReadWkbArc.
    /// </summary>
    internal static void ReadWkbMultiArc(ref Records.ShapeRecord state)
    {
      state.IsVisible = ReadWkbByte(ref state) == 1;
      state.Flags = ReadWkbUInt32(ref state);
      int tmp;
      int i;
      int NoOfLines = (int)(ReadWkbUInt32(ref state));
      int tmpStart1 = 0;
      int tmpStart = NoOfLines - 1;
      int tmpEnd = tmpStart1;
      tmp = tmpStart;
      i = tmpEnd;
      int tmpEnd1 = 0;
      tmp = tmp + 1;
      if (tmpStart >= tmpEnd1)
      {
        do
        {
          ReadWkbArc(ref state);
          tmp = tmp - 1;
        }
        while (tmp != 0);
      }
    }

    /// <summary>
    /// Each member is a full polygon. All rings of all members become parts of the one polygon
    /// shape held in state.
    /// </summary>
    internal static void ReadWkbMultiPolygon(ref Records.ShapeRecord state)
    {
      state.IsVisible = ReadWkbByte(ref state) == 1;
      state.Flags = ReadWkbUInt32(ref state);
      int tmp;
      int i;
      int NoOfPolygons = (int)(ReadWkbUInt32(ref state));
      int tmpStart1 = 0;
      int tmpStart = NoOfPolygons - 1;
      int tmpEnd = tmpStart1;
      tmp = tmpStart;
      i = tmpEnd;
      int tmpEnd1 = 0;
      tmp = tmp + 1;
      if (tmpStart >= tmpEnd1)
      {
        do
        {
          ReadWkbPolygon(ref state);
          tmp = tmp - 1;
        }
        while (tmp != 0);
      }
    }

    internal static void FixWkbTopology(ref Records.ShapeRecord state)
    {
      // Runs FixShape only when the assembled shape has more than one part; the topology object is
      // freed in finally.
      if (state.Shape.GetNumParts() > 1)
      {
        TGIS_Topology _tp = new TGIS_Topology();
        try
        {
          _tp.FixShape(state.Shape, false);
        }
        finally
        {
          _tp.Free();
        }
      }
    }

    /*
      Create shape from ASCII Well Known Binary Format (WKB OpenGIS standard) .
      <param name="_wkb">WKB string</param>
      <param name="_source">source shape</param>
      <param name="_ptr">byte array for serialized shape's data</param>
      <param name="_mapped">shape mapped on some layer</param>
      <param name="_uid">UID to create</param>
      <param name="_layer">parent layer</param>
      <returns> created shape.</returns>
    */
    public static TGIS_Shape GisCreateShapeFromWKB([System.Runtime.InteropServices.In] [Elrevia.Vcl.OleVariant] object _wkb, [System.Runtime.InteropServices.In] TGIS_Shape _source,
    [System.Runtime.InteropServices.In] TGIS_Bytes _ptr, [System.Runtime.InteropServices.In] bool _mapped,
    [System.Runtime.InteropServices.In] int _uid, [System.Runtime.InteropServices.In] TGIS_LayerVector _layer)
    {
      Records.ShapeRecord state = default;
      // The variant is expected to hold a byte array; the cursor starts at its first byte.
      state.Data = _wkb as byte[];
      state.Offset = 0;
      // Peeks at the top-level header to learn the geometry type.
      state.IsVisible = ReadWkbByte(ref state) == 1;
      state.Flags = ReadWkbUInt32(ref state);
      // Rewinds to 0 so the chosen reader parses the header again itself, exactly as it does for
      // nested members.
      state.Offset = 0;
      // The cases follow the WKB geometry type codes 1 to 6. Types 2 and 5 both give an arc, and 3
      // and 6 both give a polygon.
      switch (state.Flags)
      {
        case 1 :
          state.Shape = new TGIS_ShapePoint(_source, _ptr, _mapped, _uid, _layer);
          state.Shape.Lock(TGIS_Lock.gisLockInternal);
          ReadWkbPointShape(ref state);
          state.Shape.Unlock();
          break;

        case 2 :
          state.Shape = new TGIS_ShapeArc(_source, _ptr, _mapped, _uid, _layer);
          state.Shape.Lock(TGIS_Lock.gisLockInternal);
          ReadWkbArc(ref state);
          state.Shape.Unlock();
          break;

        case 3 :
          state.Shape = new TGIS_ShapePolygon(_source, _ptr, _mapped, _uid, _layer);
          state.Shape.Lock(TGIS_Lock.gisLockInternal);
          ReadWkbPolygon(ref state);
          state.Shape.Unlock();
          break;

        case 4 :
          state.Shape = new TGIS_ShapeMultiPoint(_source, _ptr, _mapped, _uid, _layer);
          state.Shape.Lock(TGIS_Lock.gisLockInternal);
          ReadWkbMultiPoint(ref state);
          state.Shape.Unlock();
          break;

        case 5 :
          state.Shape = new TGIS_ShapeArc(_source, _ptr, _mapped, _uid, _layer);
          state.Shape.Lock(TGIS_Lock.gisLockInternal);
          ReadWkbMultiArc(ref state);
          state.Shape.Unlock();
          break;

        case 6 :
          state.Shape = new TGIS_ShapePolygon(_source, _ptr, _mapped, _uid, _layer);
          state.Shape.Lock(TGIS_Lock.gisLockInternal);
          ReadWkbMultiPolygon(ref state);
          state.Shape.Unlock();
          // Only the multi-polygon case runs the topology fix, because that is where rings from
          // separate polygons are merged into one shape.
          FixWkbTopology(ref state);
          break;

        default:
          // Any other type code raises EGIS_Exception carrying the code read from the header.
          throw new LorlaRel.NDK.EGIS_Exception(GisResource.GIS_RS_ERR_UNSUPPORTEDWKB, "", (int)(state.Flags));
      }
      return state.Shape;
    }

    /*
      Create shape from private format WKB (generalized)
      <param name="_gdo">GDO string</param>
      <returns>Shape.</returns>
    */
    public static TGIS_Shape GisCreateShapeFromGDO([System.Runtime.InteropServices.In] [Elrevia.Vcl.OleVariant] object _gdo)
    {
      TGIS_ShapePoint tmp = new TGIS_ShapePoint(null, null, false, 0, null);
      TGIS_Shape tmp_result = default;
      try
      {
        // Same pattern as the WKB overload. A null variant, or any exception from CreateFromGDO,
        // gives null, and the temporary point shape is always freed.
        if (Elrevia.Vcl.Units.Variants.VarIsNull(Elrevia.Vcl.OleVariantHelper.op_Implicit(_gdo)))
        {
          tmp_result = null;
        }
        else
        {
          tmp_result = tmp.CreateFromGDO(_gdo);
        }
      }
      catch (System.Exception _e_)
      {
        object E = (_e_ is System.Runtime.CompilerServices.RuntimeWrappedException ? (object) ((System.Runtime.CompilerServices.RuntimeWrappedException) _e_).WrappedException : (object) _e_);
        Elrevia.Delphi.Units.System.ExceptObject = E;
        tmp_result = null;
        Elrevia.Delphi.Units.System.ExceptObject = null;
      }
      finally
      {
        tmp.Free();
      }
      return tmp_result;
    }
    internal static void AdvanceOffset(ref int offset, [System.Runtime.InteropServices.In] uint count)
    {
      // Skips count bytes without reading them and without a range check. The next ReadBufferBytes
      // call still rejects an offset beyond the buffer.
      offset = offset + (int)count;
    }

    internal static byte ReadGdoByte(ref ShapeReaders.ShapeReadState state)
    {
      byte tmp_result = default;
      byte[] buf = new byte[1];
      // Reads one byte and advances the offset by one.
      ReadBufferBytes(state.Buffer, ref state.Offset, ref buf, (uint)1); ;
      tmp_result = buf[0];
      return tmp_result;
    }

    internal static ushort ReadGdoUInt16LE(ref ShapeReaders.ShapeReadState state)
    {
      ushort tmp_result = default;
      byte[] buf = new byte[2];
      ReadBufferBytes(state.Buffer, ref state.Offset, ref buf, (uint)2); ;
      // Example: bytes 34 12 give 0x1234.
      tmp_result = (ushort)(buf[0] | (buf[1] << 8));
      return tmp_result;
    }

    internal static ushort ReadGdoUInt16BE(ref ShapeReaders.ShapeReadState state)
    {
      ushort tmp_result = default;
      byte[] buf = new byte[2];
      ReadBufferBytes(state.Buffer, ref state.Offset, ref buf, (uint)2); ;
      // Example: bytes 12 34 give 0x1234.
      tmp_result = (ushort)(buf[1] | (buf[0] << 8));
      return tmp_result;
    }

    internal static ushort ReadGdoUInt16(ref ShapeReaders.ShapeReadState state)
    {
      ushort tmp_result = default;
      // IsValid picks the byte order for GDO reads: true selects little-endian, false big-endian.
      if (state.IsValid)
      {
        tmp_result = ReadGdoUInt16LE(ref state);
      }
      else
      {
        tmp_result = ReadGdoUInt16BE(ref state);
      }
      return tmp_result;
    }

    internal static uint ReadGdoUInt32LE(ref ShapeReaders.ShapeReadState state)
    {
      uint tmp_result = default;
      byte[] buf = new byte[4];
      ReadBufferBytes(state.Buffer, ref state.Offset, ref buf, (uint)4); ;
      // Same assembly as ReadWkbUInt32LE, but reading from the GDO buffer.
      tmp_result = (uint)(buf[0] | (buf[1] << 8) | (buf[2] << 16) | (buf[3] << 24));
      return tmp_result;
    }

    internal static uint ReadGdoUInt32BE(ref ShapeReaders.ShapeReadState state)
    {
      uint tmp_result = default;
      byte[] buf = new byte[4];
      ReadBufferBytes(state.Buffer, ref state.Offset, ref buf, (uint)4); ;
      // Same assembly as ReadWkbUInt32BE, but reading from the GDO buffer.
      tmp_result = (uint)(buf[3] | (buf[2] << 8) | (buf[1] << 16) | (buf[0] << 24));
      return tmp_result;
    }

    internal static uint ReadGdoUInt32(ref ShapeReaders.ShapeReadState state)
    {
      uint tmp_result = default;
      if (state.IsValid)
      {
        tmp_result = ReadGdoUInt32LE(ref state);
      }
      else
      {
        tmp_result = ReadGdoUInt32BE(ref state);
      }
      return tmp_result;
    }

    internal static double ReadGdoDoubleLE(ref ShapeReaders.ShapeReadState state)
    {
      double tmp_result = default;
      byte[] buf = new byte[8];
    

      ReadBufferBytes(state.Buffer, ref state.Offset, ref buf, (uint)8); ;
      // Bytes are handed to BitConverter in the order stored.
      tmp_result = BitConverter.ToDouble(buf, 0);
      return tmp_result;
    }

    internal static double ReadGdoDoubleBE(ref ShapeReaders.ShapeReadState state)
    {
       int i ;
      byte sv;
      double tmp_result = default;
      byte[] buf = new byte[8];
      ReadBufferBytes(state.Buffer, ref state.Offset, ref buf, (uint)8); ;
      // Four swaps reverse the 8 bytes, the same as in ReadWkbDoubleBE.
      i = 0;
      do
      {
        sv = buf[i];
        buf[i] = buf[7 - i];
        buf[7 - i] = sv;
        i++;
      }
      while (i != 4);
      tmp_result = System.BitConverter.ToDouble(buf, 0);
      return tmp_result;
    }

    internal static double ReadGdoDouble(ref ShapeReaders.ShapeReadState state)
    {
      double tmp_result = default;
      if (state.IsValid)
      {
        tmp_result = ReadGdoDoubleLE(ref state);
      }
      else
      {
        tmp_result = ReadGdoDoubleBE(ref state);
      }
      return tmp_result;
    }

    internal static ushort ReadGdoGeometryType(ref ShapeReaders.ShapeReadState state)
    {
      ushort tmp_result = default;
      // Every GDO geometry header is 16 bytes: a 2-byte type code, then 14 bytes that are skipped.
      // Example: a read at offset 0 leaves the offset at 16.
      tmp_result = ReadGdoUInt16(ref state);
      AdvanceOffset(ref state.Offset, (uint)14);
      return tmp_result;
    }

    internal static TGIS_Point ReadGdoPointLE(ref ShapeReaders.ShapeReadState state)
    {
      TGIS_Point tmp_result = default;
      // Two doubles, X then Y, 16 bytes.
      tmp_result.X = ReadGdoDoubleLE(ref state);
      tmp_result.Y = ReadGdoDoubleLE(ref state);
      return tmp_result;
    }

    internal static TGIS_Point ReadGdoPointBE(ref ShapeReaders.ShapeReadState state)
    {
      TGIS_Point tmp_result = default;
      tmp_result.X = ReadGdoDoubleBE(ref state);
      tmp_result.Y = ReadGdoDoubleBE(ref state);
      return tmp_result;
    }

    internal static TGIS_Point ReadGdoPoint(ref ShapeReaders.ShapeReadState state)
    {
      TGIS_Point tmp_result = default;
      if (state.IsValid)
      {
        tmp_result = ReadGdoPointLE(ref state);
      }
      else
      {
        tmp_result = ReadGdoPointBE(ref state);
      }
      return tmp_result;
    }

    internal static TGIS_Point3D ReadGdoPoint3DLE(ref ShapeReaders.ShapeReadState state)
    {
      TGIS_Point3D tmp_result = default;
      // Three doubles, X, Y and Z, 24 bytes.
      tmp_result.X = ReadGdoDoubleLE(ref state);
      tmp_result.Y = ReadGdoDoubleLE(ref state);
      tmp_result.Z = ReadGdoDoubleLE(ref state);
      return tmp_result;
    }

    internal static TGIS_Point3D ReadGdoPoint3DBE(ref ShapeReaders.ShapeReadState state)
    {
      TGIS_Point3D tmp_result = default;
      tmp_result.X = ReadGdoDoubleBE(ref state);
      tmp_result.Y = ReadGdoDoubleBE(ref state);
      tmp_result.Z = ReadGdoDoubleBE(ref state);
      return tmp_result;
    }

    internal static TGIS_Point3D ReadGdoPoint3D(ref ShapeReaders.ShapeReadState state)
    {
      TGIS_Point3D tmp_result = default;
      if (state.IsValid)
      {
        tmp_result = ReadGdoPoint3DLE(ref state);
      }
      else
      {
        tmp_result = ReadGdoPoint3DBE(ref state);
      }
      return tmp_result;
    }

    internal static String ReadGdoString(ref ShapeReaders.ShapeReadState state, [System.Runtime.InteropServices.In] int length)
    {
      String tmp_result = "";
      byte[] buf = default;
      // Checks, in long arithmetic, that length bytes starting at Offset lie inside the buffer;
      // otherwise it throws before copying.
      if ((state.Offset < 0) || ((long)state.Offset + length > state.Buffer.Length))
      {
        throw new ArgumentOutOfRangeException("length");
      }
      if (length > 0)
      {
        byte[] tmp1 = buf;
        int arrayLen;

        int tmp2 = length;
        if (length < 0)
        {
          tmp2 = 0;
        }
        // A fresh array exactly length bytes long receives the text bytes.
        byte[] arrayResult = new byte[tmp2];


        byte[] arrayTmp = arrayResult;
        if (length > 0 && tmp1 != null)
        {

          if ((arrayLen = tmp1.Length) > length)
          {
            arrayLen = length;
          }
          if (arrayLen > 0)
          {
            Array.Copy(tmp1, arrayTmp, arrayLen);
          }
        }

        buf = arrayResult;

      }

      // Copies from the current Offset without advancing it. ReadGdoEntity later moves the cursor
      // to the end of the record, so nothing after the text is read out of place.
      System.Buffer.BlockCopy(state.Buffer, state.Offset, buf, 0, length);
      tmp_result = Elrevia.Delphi.Units.System.StringOf(buf);
      return tmp_result;
    }

    internal static void ReadGdoPointShape(ref ShapeReaders.ShapeReadState state)
    {
      // Forces little-endian, then reads the 16-byte header, leaving the cursor on the
      // coordinates.
      state.IsValid = true;
      state.ShapeType = ReadGdoGeometryType(ref state);
      if (((state.ShapeType == 65472) || (state.ShapeType == 65480)))
      {
        // A new part is opened when the shape is empty or a multi container is active. Under a
        // multi container each point therefore gets its own part; otherwise points join the single
        // part.
        if (state.CurrentShape.IsEmpty || state.IsMulti)
        {
          state.CurrentShape.AddPart();
        }
        state.CurrentShape.AddPoint(ReadGdoPoint(ref state));
      }
      else if (state.ShapeType == 65481)
      {
        if (state.CurrentShape.IsEmpty || state.IsMulti)
        {
          state.CurrentShape.AddPart();
        }
        // This type code carries extra data after the point: 8 skipped bytes, a double angle, 26
        // skipped bytes, then a flag byte.
        state.CurrentShape.AddPoint(ReadGdoPoint(ref state));
        AdvanceOffset(ref state.Offset, (uint)8);
        double _ang = ReadGdoDouble(ref state);
        // The factor equals pi/180, the degree-to-radian ratio. The result is negated and used as
        // the label rotation.
        double A = _ang * 0.017453292519943295;
        TGIS_ParamsSectionVector _pv;
        double  _angle = -A;
        AdvanceOffset(ref state.Offset, 26);
        // A flag byte of 1 means label fields follow; with any other value nothing more is read
        // for this point.
        if (ReadGdoByte(ref state) == 1)
        {
          try
          {
            // Label settings are written only when a layer exists, the layer's own label Value is
            // empty, and IgnoreShapeParams is false. Otherwise one byte is read and the rest of
            // the label data is left, since the record end is restored later.
            if (((state.Layer != null) && (Elrevia.Delphi.Units.System.CompareStr(state.Layer.Params.Labels.Value, "") == 0)) && !state.Layer.IgnoreShapeParams)
            {
              _pv = state.CurrentShape.Params;
              _pv.Labels.Rotate = _angle;
              // The alignment byte maps 0, 1 and 2 to middle center, left and right; 4, 5 and 6 to
              // up; 8, 9 and 10 to down. Any other value leaves Position unchanged.
              switch (ReadGdoByte(ref state))
              {
                case 0 :
                  _pv.Labels.Position = TGIS_LabelPositions.gisLabelPositionMiddleCenter;
                  break;

                case 1 :
                  _pv.Labels.Position = TGIS_LabelPositions.gisLabelPositionMiddleLeft;
                  break;

                case 2 :
                  _pv.Labels.Position = TGIS_LabelPositions.gisLabelPositionMiddleRight;
                  break;

                case 4 :
                  _pv.Labels.Position = TGIS_LabelPositions.gisLabelPositionUpCenter;
                  break;

                case 5 :
                  _pv.Labels.Position = TGIS_LabelPositions.gisLabelPositionUpLeft;
                  break;

                case 6 :
                  _pv.Labels.Position = TGIS_LabelPositions.gisLabelPositionUpRight;
                  break;

                case 8 :
                  _pv.Labels.Position = TGIS_LabelPositions.gisLabelPositionDownCenter;
                  break;

                  case 9 :
                  _pv.Labels.Position = TGIS_LabelPositions.gisLabelPositionDownLeft;
                  break;

                  case 10 :
                  _pv.Labels.Position = TGIS_LabelPositions.gisLabelPositionDownRight;
                  break;
              }
              _pv.Labels.Width = -1000;
              // The label text is stored as a uint32 length followed by that many bytes.
              _pv.Labels.Value = ReadGdoString(ref state, (int)(ReadGdoUInt32(ref state)));
            }
            else
            {
              ReadGdoByte(ref state);
            }
          }
          catch (System.Exception _e_)
          {
            // Exceptions inside the label block are recorded and cleared. The point already added
            // stays in the shape.
            object E = (_e_ is System.Runtime.CompilerServices.RuntimeWrappedException ? (object) ((System.Runtime.CompilerServices.RuntimeWrappedException) _e_).WrappedException : (object) _e_);

            Elrevia.Delphi.Units.System.ExceptObject = E;

            Elrevia.Delphi.Units.System.ExceptObject = null;
          }
        }
      }
    }

    internal static void ReadGdoLine(ref ShapeReaders.ShapeReadState state)
    {

      // Reads exactly two vertices. Each takes 24 bytes: X and Y are read and the trailing 8 bytes
      // are skipped.
      state.IsValid = true;
      state.ShapeType = ReadGdoGeometryType(ref state);
      if (state.CurrentShape.IsEmpty || state.IsMulti)
      {
        state.CurrentShape.AddPart();
      }
      int tmp = 2;
      do
      {
        // Both vertices go into the same part, opened above only when needed.
        state.CurrentShape.AddPoint(ReadGdoPoint(ref state));
        AdvanceOffset(ref state.Offset, (uint)8);
        tmp = tmp - 1;
      }
      while (tmp != 0);
    }

    internal static void ReadGdoPolyline(ref ShapeReaders.ShapeReadState state)
    {
      state.IsValid = true;
      state.ShapeType = ReadGdoGeometryType(ref state);
      // Opens a part only when the shape is empty or a multi container is active, so in single
      // mode consecutive polylines extend one part.
      if (state.CurrentShape.IsEmpty || state.IsMulti)
      {
        state.CurrentShape.AddPart();
      }
      int tmp;
      int i;
      int NoOfPoints = (int)(ReadGdoUInt32(ref state));
      int tmpStart1 = 0;
      int tmpStart = NoOfPoints - 1;
      int tmpEnd = tmpStart1;
      tmp = tmpStart;
      i = tmpEnd;
      int tmpEnd1 = 0;
      tmp = tmp + 1;
      // A uint32 count, then count vertices of 24 bytes each. Example: count 3 consumes 72 bytes
      // after the count; count 0 consumes none.
      if (tmpStart >= tmpEnd1)
      {
        do
        {
          state.CurrentShape.AddPoint(ReadGdoPoint(ref state));
          AdvanceOffset(ref state.Offset, (uint)8);
          tmp = tmp - 1;
        }
        while (tmp != 0);
      }
    }

    internal static void ReadGdoPart(ref ShapeReaders.ShapeReadState state)
    {
      state.IsValid = true;
      state.ShapeType = ReadGdoGeometryType(ref state);
      // Same layout as ReadGdoPolyline, but it always opens a new part, so each record of this
      // type becomes a separate ring.
      state.CurrentShape.AddPart();
      int tmp;
      int i;
      int NoOfPoints = (int)(ReadGdoUInt32(ref state));
      int tmpStart1 = 0;
      int tmpStart = NoOfPoints - 1;
      int tmpEnd = tmpStart1;
      tmp = tmpStart;
      i = tmpEnd;
      int tmpEnd1 = 0;
      tmp = tmp + 1;
      if (tmpStart >= tmpEnd1)
      {
        do
        {
          state.CurrentShape.AddPoint(ReadGdoPoint(ref state));
          AdvanceOffset(ref state.Offset, (uint)8);
          tmp = tmp - 1;
        }
        while (tmp != 0);
      }
    }

    internal static void ReadGdoRectangle(ref ShapeReaders.ShapeReadState state)
    {
      state.IsValid = true;
      state.ShapeType = ReadGdoGeometryType(ref state);
      if (state.CurrentShape.IsEmpty)
      {
        state.CurrentShape.AddPart();
      }
      double width, height;
      // Z of the corner point is read and dropped. Width and height follow as two doubles.
      TGIS_Point3D P = ReadGdoPoint3D(ref state);
      width = ReadGdoDouble(ref state);
      height = ReadGdoDouble(ref state);
      // Adds the four corners in order with no closing repeat. Example: P (10, 20), width 5,
      // height 3 gives (10,20), (15,20), (15,23), (10,23).
      state.CurrentShape.AddPoint(GisDefs.GisPoint(P.X, P.Y));
      state.CurrentShape.AddPoint(GisDefs.GisPoint(P.X + width, P.Y));
      state.CurrentShape.AddPoint(GisDefs.GisPoint(P.X + width, P.Y + height));
      state.CurrentShape.AddPoint(GisDefs.GisPoint(P.X, P.Y + height));
    }

    internal static void ReadGdoMultiArc(ref ShapeReaders.ShapeReadState state)
    {
      state.IsValid = true;
      state.ShapeType = ReadGdoGeometryType(ref state);
      // IsMulti stays on while the nested records are read, so each nested point, line or polyline
      // opens its own part. It is reset afterwards so later siblings are not affected.
      state.IsMulti = true;
      int tmp;
      int i;
      int NoOfCenterLines = (int)(ReadGdoUInt32(ref state));
      int tmpStart1 = 0;
      int tmpStart = NoOfCenterLines - 1;
      int tmpEnd = tmpStart1;
      tmp = tmpStart;
      i = tmpEnd;
      int tmpEnd1 = 0;
      tmp = tmp + 1;
      if (tmpStart >= tmpEnd1)
      {
        do
        {
          // Each nested record is size-prefixed and read by ReadGdoEntity, which also moves the
          // cursor to the end of the record.
          ReadGdoEntity(ref state);
          tmp = tmp - 1;
        }
        while (tmp != 0);
      }
      state.IsMulti = false;
    }

    internal static void ReadGdoPolygonPart(ref ShapeReaders.ShapeReadState state)
    {
      state.IsValid = true;
      state.ShapeType = ReadGdoGeometryType(ref state);
      // Opens one part, then reads the count of nested records that follow; each is read through
      // ReadGdoEntity.
      state.CurrentShape.AddPart();
      int tmp;
      int i;
      int NoOfCenterLines = (int)(ReadGdoUInt32(ref state));
      int tmpStart1 = 0;
      int tmpStart = NoOfCenterLines - 1;
      int tmpEnd = tmpStart1;
      tmp = tmpStart;
      i = tmpEnd;
      int tmpEnd1 = 0;
      tmp = tmp + 1;
      if (tmpStart >= tmpEnd1)
      {
        do
        {
          ReadGdoEntity(ref state);
          tmp = tmp - 1;
        }
        while (tmp != 0);
      }
    }

    internal static void ReadGdoCollection(ref ShapeReaders.ShapeReadState state)
    {
      state.IsValid = true;
      state.ShapeType = ReadGdoGeometryType(ref state);
      int tmp;
      int i;
      int NoOfCenterLines = (int)(ReadGdoUInt32(ref state));
      int tmpStart1 = 0;
      // With more than one member, multi mode is switched on so members open separate parts. It is
      // left on after this method returns.
      if (NoOfCenterLines > 1)
      {
        state.IsMulti = true;
      }
      int tmpStart = NoOfCenterLines - 1;
      int tmpEnd = tmpStart1;
      tmp = tmpStart;
      i = tmpEnd;
      int tmpEnd1 = 0;
      tmp = tmp + 1;
      if (tmpStart >= tmpEnd1)
      {
        do
        {
          ReadGdoEntity(ref state);
          tmp = tmp - 1;
        }
        while (tmp != 0);
      }
    }

    internal static void ReadGdoMultiPart(ref ShapeReaders.ShapeReadState state)
    {
      state.IsValid = true;
      state.ShapeType = ReadGdoGeometryType(ref state);
      // Always reads exactly two nested entity records.
      int tmp = 2;
      do
      {
        ReadGdoEntity(ref state);
        tmp = tmp - 1;
      }
      while (tmp != 0);
    }

    internal static void ReadGdoEntity(ref ShapeReaders.ShapeReadState state)
    {
      int prevOffset;
      // A nested record is a uint32 size followed by that many bytes, which begin with the usual
      // 16-byte header. prevOffset marks the start of the record after the size field.
      int pPointRecSize = (int)(ReadGdoUInt32(ref state));
      prevOffset = state.Offset;
      if ((pPointRecSize < 0) || ((long)prevOffset + pPointRecSize > state.Buffer.Length))
      {
        throw new ArgumentOutOfRangeException("pPointRecSize");
      }
      state.ShapeType = ReadGdoGeometryType(ref state);
      // The type was only peeked at; rewinding lets the chosen reader parse the header again.
      state.Offset = prevOffset;
      // HasParts is set only by the top-level collection case. The first member decides the shape
      // class: point codes give a multipoint, line codes an arc, area codes a polygon. HasParts is
      // then cleared so every later member appends to that same shape. Other codes leave
      // CurrentShape as it is.
      if (state.HasParts)
      {
        switch (state.ShapeType)
        {
          case 65472:
          case 65480:
          case 65481:
            state.CurrentShape = new TGIS_ShapeMultiPoint(state.PreviousShape, state.RawBytes, state.IsEnd, state.Position, state.Layer);
            state.CurrentShape.Lock(TGIS_Lock.gisLockInternal);
            state.HasParts = false;
            break;

          case 65473:
          case 65474:
          case 65483:
            state.CurrentShape = new TGIS_ShapeArc(state.PreviousShape, state.RawBytes, state.IsEnd, state.Position, state.Layer);
            state.CurrentShape.Lock(TGIS_Lock.gisLockInternal);
            state.HasParts = false;
            break;

          case 65475:
          case 65477:
          case 65479:
          case 65484:
            state.CurrentShape = new TGIS_ShapePolygon(state.PreviousShape, state.RawBytes, state.IsEnd, state.Position, state.Layer);
            state.CurrentShape.Lock(TGIS_Lock.gisLockInternal);
            state.HasParts = false;
            break;
        }
      }
      switch (state.ShapeType)
      {
        case 65472:
          ReadGdoPointShape(ref state);
          break;

        case 65480:
          ReadGdoPointShape(ref state);
          break;

        case 65481:
          ReadGdoPointShape(ref state);
          break;

        case 65473:
          ReadGdoLine(ref state);
          break;

        case 65474:
          ReadGdoPolyline(ref state);
          break;

        case 65475:
          ReadGdoPart(ref state);
          break;

        case 65477:
          ReadGdoMultiPart(ref state);
          break;

        case 65478:
          ReadGdoCollection(ref state);
          break;

        case 65479:
          ReadGdoRectangle(ref state);
          break;

        case 65483:
          ReadGdoMultiArc(ref state);
          break;

        case 65484:
          ReadGdoPolygonPart(ref state);
          break;
      }
      // The cursor is forced to the start of the record plus its size, whatever the reader
      // consumed. Skipped label text or unknown codes therefore never misalign the next record.
      // Example: a record starting at 100 with size 60 leaves the offset at 160.
      state.Offset = prevOffset;
      AdvanceOffset(ref state.Offset, (uint)pPointRecSize);
    }

    internal static void FixGdoTopology(ref ShapeReaders.ShapeReadState state)
    {
      // Runs FixShape only when the shape has more than one part; the topology object is freed in
      // finally.
      if (state.CurrentShape.GetNumParts() > 1)
      {
        TGIS_Topology _tp = new TGIS_Topology();
        try
        {
          _tp.FixShape(state.CurrentShape, false);
        }
        finally
        {
          _tp.Free();
        }
      }
    }

    /*
      Create shape from private format WKB (generalized).
      <param name="_gdo">GDO string</param>
      <param name="_source">source shape</param>
      <param name="_ptr">byte array for serialized shape's data</param>
      <param name="_mapped">shape mapped on some layer</param>
      <param name="_uid">UID to create</param>
      <param name="_layer">parent layer</param>
      <returns> created shape.</returns>
    */
    public static TGIS_Shape GisCreateShapeFromGDO([System.Runtime.InteropServices.In] [Elrevia.Vcl.OleVariant] object _gdo, [System.Runtime.InteropServices.In] TGIS_Shape _source,
    [System.Runtime.InteropServices.In] TGIS_Bytes _ptr, [System.Runtime.InteropServices.In] bool _mapped,
    [System.Runtime.InteropServices.In] int _uid, [System.Runtime.InteropServices.In] TGIS_LayerVector _layer)
    {
      ShapeReaders.ShapeReadState state = default;
      // Position, IsEnd, RawBytes and PreviousShape carry _uid, _mapped, _ptr and _source into
      // every shape constructor, including those built inside ReadGdoEntity.
      state.Layer = _layer;
      state.Position = _uid;
      state.IsEnd = _mapped;
      state.RawBytes = _ptr;
      state.PreviousShape = _source;
      state.CurrentShape = null;
      state.Buffer = _gdo as byte[];
      state.Offset = 0;
      int _p = state.Offset;
      state.IsValid = true;
      state.IsMulti = false;
      state.HasParts = false;
      state.ShapeType = 0;
      // The top-level geometry has no size prefix. Its type is peeked and the cursor rewound so
      // the reader parses the header itself.
      state.ShapeType = ReadGdoGeometryType(ref state);
      state.Offset = _p;
      switch (state.ShapeType)
      {
        case 65472 :
          state.CurrentShape = new TGIS_ShapePoint(state.PreviousShape, state.RawBytes, state.IsEnd, state.Position, state.Layer);
          state.CurrentShape.Lock(TGIS_Lock.gisLockInternal);
          ReadGdoPointShape(ref state);
          state.CurrentShape.Unlock();
          break;

        case 65480 :
          state.CurrentShape = new TGIS_ShapePoint(state.PreviousShape, state.RawBytes, state.IsEnd, state.Position, state.Layer);
          state.CurrentShape.Lock(TGIS_Lock.gisLockInternal);
          ReadGdoPointShape(ref state);
          state.CurrentShape.Unlock();
          break;

        case 65481 :
          state.CurrentShape = new TGIS_ShapePoint(state.PreviousShape, state.RawBytes, state.IsEnd, state.Position, state.Layer);
          state.CurrentShape.Lock(TGIS_Lock.gisLockInternal);
          ReadGdoPointShape(ref state);
          state.CurrentShape.Unlock();
          break;

        case 65473 :
          state.CurrentShape = new TGIS_ShapeArc(state.PreviousShape, state.RawBytes, state.IsEnd, state.Position, state.Layer);
          state.CurrentShape.Lock(TGIS_Lock.gisLockInternal);
          ReadGdoLine(ref state);
          state.CurrentShape.Unlock();
          break;

        case 65474 :
          state.CurrentShape = new TGIS_ShapeArc(state.PreviousShape, state.RawBytes, state.IsEnd, state.Position, state.Layer);
          state.CurrentShape.Lock(TGIS_Lock.gisLockInternal);
          ReadGdoPolyline(ref state);
          state.CurrentShape.Unlock();
          break;

        case 65475 :
          state.CurrentShape = new TGIS_ShapePolygon(state.PreviousShape, state.RawBytes, state.IsEnd, state.Position, state.Layer);
          state.CurrentShape.Lock(TGIS_Lock.gisLockInternal);
          ReadGdoPart(ref state);
          state.CurrentShape.Unlock();
          break;

        case 65477 :
          state.CurrentShape = new TGIS_ShapePolygon(state.PreviousShape, state.RawBytes, state.IsEnd, state.Position, state.Layer);
          state.CurrentShape.Lock(TGIS_Lock.gisLockInternal);
          ReadGdoMultiPart(ref state);
          state.CurrentShape.Unlock();
          // Multi-part and area results run the topology fix after unlocking, which has an effect
          // only when more than one part was built.
          FixGdoTopology(ref state);
          break;

        case 65478 :
          // No shape is created here. ReadGdoEntity builds and locks it from the first member, and
          // the Unlock below balances that lock.
          state.HasParts = true;
          ReadGdoCollection(ref state);
          state.CurrentShape.Unlock();
          break;

        case 65479 :
          state.CurrentShape = new TGIS_ShapePolygon(state.PreviousShape, state.RawBytes, state.IsEnd, state.Position, state.Layer);
          state.CurrentShape.Lock(TGIS_Lock.gisLockInternal);
          ReadGdoRectangle(ref state);
          state.CurrentShape.Unlock();
          FixGdoTopology(ref state);
          break;

        // This code is accepted but builds nothing, so CurrentShape stays null and null is
        // returned.
        case 65482 :
          break;

        case 65483 :
          state.CurrentShape = new TGIS_ShapeArc(state.PreviousShape, state.RawBytes, state.IsEnd, state.Position, state.Layer);
          state.CurrentShape.Lock(TGIS_Lock.gisLockInternal);
          ReadGdoMultiArc(ref state);
          state.CurrentShape.Unlock();
          break;

        case 65484 :
          state.CurrentShape = new TGIS_ShapePolygon(state.PreviousShape, state.RawBytes, state.IsEnd, state.Position, state.Layer);
          state.CurrentShape.Lock(TGIS_Lock.gisLockInternal);
          ReadGdoPolygonPart(ref state);
          state.CurrentShape.Unlock();
          FixGdoTopology(ref state);
          break;

        default:
          // Any other top-level code raises EGIS_Exception carrying the code.
          throw new LorlaRel.NDK.EGIS_Exception(GisResource.GIS_RS_ERR_UNSUPPORTEDGDO, "", (state.ShapeType));
      }
      // A shape that ends up with no points is freed through GisDefs.FreeObject, and the reference
      // that call leaves is returned.
      if (state.CurrentShape != null && state.CurrentShape.IsEmpty)
      {
        object _o = state.CurrentShape;
        GisDefs.FreeObject(ref _o);
        state.CurrentShape = _o as TGIS_Shape;
      }
      return state.CurrentShape;
    }
    /// <summary>
    /// Set only by InitConstants, which the static constructor calls; nothing in this class reads
    /// it.
    /// </summary>
    internal static int PrecisionLimit;
    
    /// <summary>
    /// RunClassConstructor makes each listed type's static initializer run now, or does nothing if
    /// it has already run. Their static state is then ready, in the order listed, before
    /// InitConstants runs or any method here is used.
    /// </summary>
    static GisLayerVector()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Contnrs).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Math).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GdiInterop.GdiNative).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.WinUtils).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Variants).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ADOInt).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Types).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisEditor).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisIni).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisParams).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisResource).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisSqlQuery).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisArcLabel).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisSymbol).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisRTree).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisChart).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisTopology).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisBaseObject).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisGDI).TypeHandle);
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisLabelsArea).TypeHandle);

      InitConstants();
    }
    /// <summary>
    /// Public, so it can be called again to recompute the value. It takes the low byte of
    /// GetVersion: 4 or more gives 2^27 = 134217728, and less gives 2^15 = 32768. Round and the
    /// casts turn Power's floating-point result into an int.
    /// </summary>
    public static void InitConstants()
    {
      if ((GdiInterop.GdiNative.GetVersion() &
        255) >= 4)
      {
        PrecisionLimit = (int)(long)(System.Math.Round(Elrevia.Vcl.Units.Math.Power(2, 27)));
      }
      else
      {
        PrecisionLimit = (int)(long)(System.Math.Round(Elrevia.Vcl.Units.Math.Power(2, 15)));
      }
    }
  }
}
