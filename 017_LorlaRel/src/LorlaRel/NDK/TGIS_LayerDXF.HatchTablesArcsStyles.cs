/*
 * Reads DXF group-code/value pairs and turns hatch entities and table entries into shapes and
 * styling. ReadToken fills ReadMode (the group code) and currentValue, and IsTokenCode tests them;
 * every reader loops over these two fields. ReadHatch gathers boundary vertices into a ShapeRecord
 * and passes them to AddHatchShape and AddEntityGeometry. ReadTables fills name-keyed lists
 * (blockNames, itemNames, filters, lineWidths, layerWeights) that ApplyColor, ApplyLineStyle and
 * ApplyLineWidth later look up by name, so tables must be read before entities for those lookups
 * to find anything. AddArc turns a vertex bulge into a centre, radius and sweep, and
 * AddArcSegments adds the arc's points to currentShape.
 */
#pragma warning disable 1591

namespace LorlaRel.NDK
{
  using LorlaRel.NDK.Units;
  using ShapeModels;
  using SimpleCounters;

  public partial class TGIS_LayerDXF : TGIS_LayerVector 
  {
    /// <summary>
    /// Parses one hatch entity up to the next group-0 token. The shape is created at the first code
    /// 92, and each later 92 hands the finished path to AddEntityGeometry before a new path starts.
    /// </summary>
    internal void ReadHatch (  ) {
      ShapeRecord state ;
      bool done ;
      int pathCount ;
      bool hatchTunnel ;
      // The default extrusion points along +Z. Only values of 210/220/230 read before the first
      // code 92 reach SetExtrusionTransform.
      TGIS_Point3D extrusion = GisDefs.GisPoint3D ( 0.0, 0.0, 1.0, 0.0 ) ;
      state = new ShapeRecord () ;
      currentShape = null ;
      state.Id = "" ;
      state.LayerName = "" ;
      state.Type = 0 ;
      state.Scale = 0.0 ;
      done = false ;
      int pointsIdx = 0 ;
      int partsIdx = 0 ;
      int parts = -1 ;
      state.IsVisible = false ;
      bool first ;
      int si = 0 ;
      state.PartCount = -1 ;
      first = true ;
      pathCount = 0 ;
      hatchTunnel = false ;
      // Reads the token that follows the entity's start, so the first test below looks at its
      // first group.
      ReadToken () ;
      // Parsing goes on when the first group isn't a layer name (code 8), or when MarkVisited
      // returns true for that name.
      if ( ( ! IsTokenCode ( 8, "" ) )
          || ( MarkVisited ( currentValue ) ) 
          ) {
        // Stops at the next group-0 token (the next entity), at end of file, or once a layer name
        // fails MarkVisited.
        while ( ( ! EndOfFile ) 
              && ( ! IsTokenCode ( 0, "" ) ) 
              && ! done 
             ) {
  
          if (IsTokenCode ( 5, "" )) {
            state.Id = currentValue ;
          } else if (IsTokenCode ( 8, "" )) {
            state.LayerName = currentValue ;
  
            // A layer name met inside the loop ends the entity when MarkVisited returns false for
            // it; the token is not processed further.
            if ( ! MarkVisited (currentValue)) {
              done = true ;
            }
          } else if (IsTokenCode ( 62, "" )) {
            // The code-62 integer is stored in state.Type; no colour is applied here.
            state.Type = Elrevia.Vcl.Units.SysUtils.StrToInt (currentValue ) ;            
          } else if (IsTokenCode ( 6, "" )) {
            // If this comes before the first code 92, currentShape is still null, both type tests
            // in ApplyLineStyle and ApplyLineWidth fail, and nothing is styled; only the value
            // saved in state remains.
            state.Layer = currentValue ;
            ApplyLineStyle (currentValue) ;
  
          } else if (IsTokenCode ( 370, "" )) {
            state.Description = currentValue ;
            ApplyLineWidth (currentValue) ;
          } else if (IsTokenCode ( 92, "" )) {      
            // The shape is made only once, at the first path flag, so all paths of the hatch go
            // into the same polygon.
            if (first)
            {
              AddHatchShape ( ref state, this, TGIS_ShapeType.gisShapeTypePolygon ) ;
              SetExtrusionTransform ( extrusion ) ;

              first = false ;
            }

            pathCount ++ ;
            // parts is -1 before the first path, so the first 92 has nothing to flush; each later
            // 92 flushes the path read before it.
            if (parts > -1)
            {
              AddEntityGeometry ( ref state, this, true ) ;
            }

            // The path flag replaces the previous one, and both index counters restart so the next
            // path's vertices overwrite from index 0.
            parts = Elrevia.Vcl.Units.SysUtils.StrToInt (currentValue ) ;
            // IsVisible records whether bit 2 of the path flag is set; while it is, code 72 does
            // not change PartCount.
            state.IsVisible = (parts & 2) == 2 ;
            pointsIdx = 0 ;
            partsIdx = 0 ;
          } else if (IsTokenCode ( 93, "" )) {
            // si caps how many vertices (code 10) and edge end points (code 11) are accepted. For
            // example, a count of 4 gives si = 5, and up to 6 vertices pass the pointsIdx <= si
            // test before it fails.
            si = Elrevia.Vcl.Units.SysUtils.StrToInt (currentValue ) + 1 ;
          } else if (IsTokenCode ( 72, "" )) {
            // PartCount is not reset at code 92, so a value set here stays in force for later
            // paths until another code 72 replaces it.
            if ( ! state.IsVisible) {
              state.PartCount = Elrevia.Vcl.Units.SysUtils.StrToInt (currentValue ) ;
            }
          } else if (IsTokenCode ( 75, "" )) {
            // Once either 75 or 98 is seen, all later code 10/20 values are ignored, while 11/21
            // values still go on being read.
            hatchTunnel = true ;
          } else if (IsTokenCode ( 98, "" )) {
            hatchTunnel = true ;
          } else if (IsTokenCode ( 10, "" )) {
            if ( ! hatchTunnel) {
              // Only while PartCount is below 2 (its -1 start or a value of 1) do code 10 values
              // append vertices; 2 and 3 send them to Origin or MaxCorner instead.
              if ((parts > -1) && (pointsIdx <= si) && (state.PartCount < 
                                                        2) ) {
                pointsIdx ++ ;
                TGIS_Point3D[] newPoints = state.Vertices;
                int newLen0 = pointsIdx ;
                if (pointsIdx < 0) {
                  newLen0 = (int)(0);
                }
                // Vertices grows by one for each code 10. For example, with 2 stored points
                // pointsIdx becomes 3, a new array of 3 is made, the 2 old points are copied, and
                // X is set on index 2.
                state.Vertices = new TGIS_Point3D[newLen0];
                if ((pointsIdx > 0) && (newPoints != null)) {
                  int len0 = (int)(newPoints.Length);
                  if (len0 > pointsIdx) {
                    len0 = pointsIdx;
                  }
                  if (len0 > 0) {
                    System.Array.Copy((System.Array)(newPoints), (
                      System.Array)(state.Vertices), len0);
                  }
                }
                state.Vertices[pointsIdx - 1].X = GisDefs.DotStrToFloat   (currentValue ) ;
              }
              // These checks use PartCount alone, so they also run for paths whose flag has bit 2
              // set if an earlier code 72 left PartCount at 2 or 3.
              if (state.PartCount == 2) {
                state.Origin.X = GisDefs.DotStrToFloat   (currentValue ) ;
              }
              if (state.PartCount == 3) {
                state.MaxCorner.X = GisDefs.DotStrToFloat   (currentValue ) ;
              }
            }
          } else if (IsTokenCode ( 20, "" )) {
            if ( ! hatchTunnel) {
              // Y goes to the most recent vertex. The bounds checks keep a code 20 that arrives
              // before any code 10 from indexing the array at -1.
              if ((parts > -1) && (pointsIdx <= (si + 1)) && (state.PartCount < 
                                                              2) 
                  && (pointsIdx > 0) && (state.Vertices != null) 
                  && (pointsIdx <= state.Vertices.Length) ) {
                state.Vertices[pointsIdx - 1].Y = GisDefs.DotStrToFloat   
                                                                        (currentValue ) ;
              }
              if (state.PartCount == 2) {
                state.Origin.Y = GisDefs.DotStrToFloat   (currentValue ) ;
              }
              if (state.PartCount == 3) {
                state.MaxCorner.Y = GisDefs.DotStrToFloat   (currentValue ) ;
              }
            }
          } else if (IsTokenCode ( 11, "" )) {
            // Code 11 fills the Parts array exactly as code 10 fills Vertices, with its own
            // counter partsIdx and the same si limit.
            if ((parts > -1) && (partsIdx <= (si)) && (state.PartCount < 
                                                       2) ) {
              partsIdx ++ ;
              TGIS_Point3D[] newPoints0 = state.Parts;
              int newLen00 = partsIdx ;
              if (partsIdx < 0) {
                newLen00 = (int)(0);
              }
              state.Parts = new TGIS_Point3D[newLen00];
              if ((partsIdx > 0) && (newPoints0 != null)) {
                int len00 = (int)(newPoints0.Length);
                if (len00 > partsIdx) {
                  len00 = partsIdx;
                }
                if (len00 > 0) {
                  System.Array.Copy((System.Array)(newPoints0), (
                    System.Array)(state.Parts), len00);
                }
              }
              state.Parts[partsIdx - 1].X = GisDefs.DotStrToFloat   
                                                                        (currentValue ) ;
            }
            // With PartCount 3, code 11/21 values go to MinCorner, while code 10/20 values go to
            // MaxCorner.
            if (state.PartCount == 3) {
              state.MinCorner.X = GisDefs.DotStrToFloat   (currentValue ) ;
            }
          } else if (IsTokenCode ( 21, "" )) {
            if ((parts > -1) && (partsIdx <= (si + 1)) && (state.PartCount < 
                                                           2) 
                && (partsIdx > 0) && (state.Parts != null) 
                && (partsIdx <= state.Parts.Length) ) {
              state.Parts[partsIdx - 1].Y = GisDefs.DotStrToFloat   
                                                                    (currentValue ) ;
            }
            if (state.PartCount == 3) {
              state.MinCorner.Y = GisDefs.DotStrToFloat   (currentValue ) ;
            }
          } else if (IsTokenCode ( 40, "" )) {
            state.Zoom = GisDefs.DotStrToFloat   (currentValue ) ;
          } else if (IsTokenCode ( 50, "" )) {
            state.Rotation = GisDefs.DotStrToFloat   (currentValue ) ;
          } else if (IsTokenCode ( 51, "" )) {
            state.Elevation = GisDefs.DotStrToFloat   (currentValue ) ;
          } else if (IsTokenCode ( 42, "" )) {
            // Code 42 puts its value into M of the latest vertex; AddArc later reads a point's M
            // as its bulge.
            if (parts > -1 && pointsIdx <= (si + 1) 
                && pointsIdx > 0 && state.Vertices != null 
                && pointsIdx <= state.Vertices.Length ) {
              state.Vertices[pointsIdx - 1].M = GisDefs.DotStrToFloat  
                                                                (currentValue ) ;
                                                                
            }
          } else if (IsTokenCode ( 210, "" )) {
            // The extrusion components only take effect through SetExtrusionTransform at the first
            // code 92.
            extrusion.X = GisDefs.DotStrToFloat   (currentValue ) ;
          } else if (IsTokenCode ( 220, "" )) {
            extrusion.Y = GisDefs.DotStrToFloat   (currentValue ) ;
          } else if (IsTokenCode ( 230, "" )) {
            extrusion.Z = GisDefs.DotStrToFloat   (currentValue ) ;
          }
  
          ReadToken () ;              
        }
        
        // The last path has no following 92 to flush it, so it is only handed over when paths were
        // read and a code 75 or 98 was seen.
        if (pathCount > 0 & hatchTunnel) {
          AddEntityGeometry ( ref state, this, true ) ;
        }
        // The shape is only unlocked when some path flag created it.
        if (currentShape != null) 
          currentShape.Unlock () ;
        
      }
    }
    
    /// <summary>
    /// Reads the next value and sets acadVersion by exact ordinal match against six fixed strings;
    /// any other value leaves acadVersion empty.
    /// </summary>
    internal void ReadCodePage (  ) {
      ReadToken () ;
      if (System.String.CompareOrdinal ( currentValue  , TextHelpers.DecodeBase64Unicode ( "QQBDADEAMAAwADYA" )) == 0) {
        acadVersion = TextHelpers.DecodeBase64Unicode ( "UgAxADAA" ) ;
      } else if (System.String.CompareOrdinal ( currentValue  , TextHelpers.DecodeBase64Unicode ( "QQBDADEAMAAwADkA" )) == 0) {
        acadVersion = TextHelpers.DecodeBase64Unicode ( "UgAxADEAIABvAHIAIABSADEAMgA=" ) ;
      } else if (System.String.CompareOrdinal ( currentValue  , TextHelpers.DecodeBase64Unicode ( "QQBDADEAMAAxADIA" )) == 0) {
        acadVersion = TextHelpers.DecodeBase64Unicode ( "UgAxADMA" ) ;
      } else if (System.String.CompareOrdinal ( currentValue  , TextHelpers.DecodeBase64Unicode ( "QQBDADEAMAAxADQA" )) == 0) {
        acadVersion = TextHelpers.DecodeBase64Unicode ( "UgAxADQA" ) ;
      } else if (System.String.CompareOrdinal ( currentValue  , TextHelpers.DecodeBase64Unicode ( "QQBDADEAMAAxADUA" )) == 0) {
        acadVersion = TextHelpers.DecodeBase64Unicode ( "QQB1AHQAbwBDAEEARAAgADIAMAAwADAA" ) ;
      } else if (System.String.CompareOrdinal ( currentValue  , TextHelpers.DecodeBase64Unicode ( "QQBDADEAMAAxADgA" )) == 
                0) {
        acadVersion = TextHelpers.DecodeBase64Unicode ( "QQB1AHQAbwBDAEEARAAgADIAMAAwADQA" ) ;
      } else {
        acadVersion = "" ;
      }
      // For binary input a fixed suffix is added after whichever value was chosen, including the
      // empty one.
      if (isBinary) {
        acadVersion += TextHelpers.DecodeBase64Unicode ( "IABiAGkAbgBhAHIAeQA=" ) ;
      }
    }
    
    /// <summary>
    /// Walks table entries until a group-0 token with a fixed value, or end of file. Two kinds of
    /// entry are read: one fills blockNames, itemNames, lineWidths and layerWeights; the other
    /// classifies line-type patterns into filters. All of them are keyed by the entry's code-2
    /// name.
    /// </summary>
    internal void ReadTables (  ) {
      int lidx ;
      int lcnt ;
      TGIS_Tokenizer tokenizer ;
      string ltype ;
      double[] pattern = default( double[] );
      int ltp ;
      string lname = default( string );
      int lcl ;
      int lw ;
      string llt ;
      int llidx = default( int );
      while ( !  ( EndOfFile )  && !  ( IsTokenCode 
                                       ( 0, TextHelpers.DecodeBase64Unicode ( "UwBFAEMAVABJAE8ATgA=" ) )) ) {
        // The per-entry values are reset here, so a code that is missing or blank in one entry
        // records 0 rather than the previous entry's value.
        if (IsTokenCode (0, TextHelpers.DecodeBase64Unicode ( "TABBAFkARQBSAA==" ))) {
          // Values are keyed by ltype as it stands when their code is read, so a code that comes
          // before code 2 is stored under the empty name.
          ltype = "" ;
          lcl = (int)(0);
          ltp = (int)(0);
          lw = (int)(0);
  
          // stage defaults to 1. Only a non-blank code 70 equal to 65 or 1 turns it into 0.
          int stage = 1;
          ReadToken () ;
          while ( ! EndOfFile && ! IsTokenCode (0, TextHelpers.DecodeBase64Unicode ( "RQBOAEQAVABBAEIA" ))) {
            if (IsTokenCode (2, "")) {
              ltype = currentValue ;
            }
  
            if (IsTokenCode (62, "")) {
              if (System.String.CompareOrdinal( Elrevia.Vcl.Units.SysUtils.Trim (
                                                                            currentValue  )  , "") != 0) {
                lcl = Elrevia.Vcl.Units.SysUtils.StrToInt (currentValue 
                                                                            ) ;
              }
  
              // The entry's colour number goes into blockNames; ApplyColor reads it back as a
              // palette index for that name.
              blockNames.AddObject ( ltype , (object)lcl ) ;
            }
  
            if (IsTokenCode (70, "") ) {
              if (System.String.CompareOrdinal( Elrevia.Vcl.Units.SysUtils.Trim (
                                                                            currentValue  )  , "") != 0) {
                if ((65 - Elrevia.Vcl.Units.SysUtils.StrToInt (
                                                             currentValue  ) == 0) || (Elrevia.Vcl.Units.SysUtils.StrToInt (
                                                                                                                         currentValue 
                                                                                                                                     ) == 1)) {
                  stage = (int)(0);
                } else {
                  stage = (int)(1);
                }
              }
  
              // itemNames receives the 0/1 stage for every code 70, blank or not.
              itemNames.AddObject ( ltype , (object)stage ) ;
            }
  
            // The entry's line type name is looked up in filters, so line types must be read
            // before the entries that use them. When the name is not found, the value stored is
            // the per-entry reset value 0.
            if (IsTokenCode (6, "") && System.String.CompareOrdinal( Elrevia.Vcl.Units.SysUtils.Trim (
                                                                                                  currentValue  )  , "") != 0) {
              llt = currentValue ;
              if ( filters.Find ( llt , out llidx ) ) {
                ltp = (int)( filters.get_Objects ( llidx ) ) ;
              }
  
              // This pattern style number (0–4) is stored in lineWidths, and ApplyLineStyle and
              // ApplyLineWidth both read lineWidths by name.
              lineWidths.AddObject ( ltype , (object)ltp ) ;
            }
  
            if (IsTokenCode (370, "")) {
              if (System.String.CompareOrdinal( Elrevia.Vcl.Units.SysUtils.Trim (
                                                                            currentValue  )  , "") != 0) {
                lw = Elrevia.Vcl.Units.SysUtils.StrToInt (currentValue 
                                                                           ) ;
              }
  
              // layerWeights stores the code-370 value, or 0 when it is blank or missing.
              layerWeights.AddObject ( ltype , (object)lw ) ;
            }
  
            ReadToken () ;
          }
        }
  
        // A line-type entry: its name (code 2) and description (code 3) are gathered until code
        // 73, which triggers classification and ends the entry with break.
        if (IsTokenCode (0, TextHelpers.DecodeBase64Unicode ( "TABUAFkAUABFAA==" ))) {
          ltype = "" ;
          ReadToken () ;
          while ( ! EndOfFile && ! IsTokenCode (0, TextHelpers.DecodeBase64Unicode ( "TABUAFkAUABFAA==" ))) {
            if (IsTokenCode (2, "")) {
              ltype = currentValue ;
            }
            if (IsTokenCode (3, "")) {
              lname = currentValue ;
            }
            // lcnt is the number of values to read. The loop stops early at end of file or at the
            // start of the next line-type entry.
            if (IsTokenCode (73, "")) {
              lcnt = Elrevia.Vcl.Units.SysUtils.StrToInt (currentValue 
                                                                           ) ;
              System.Collections.Generic.List<double> patternValues = 
                new System.Collections.Generic.List<double> () ;
              for (lidx = (int)(0); (lidx < lcnt) && ( ! EndOfFile ); lidx ++) {
                ReadToken () ;
                if (IsTokenCode (0, TextHelpers.DecodeBase64Unicode ( "TABUAFkAUABFAA==" ))) {
                  break;
                }
                // A code-340 token is skipped by reading one more token, and that following
                // token's value is the one added to the pattern.
                if (IsTokenCode (340, "") ) {
                  ReadToken () ;
                }
                patternValues.Add ( GisDefs.DotStrToFloat   (currentValue ) ) ;
              }
              pattern = patternValues.ToArray () ;
              ltp = (int)(0);
              // With no name or no count, nothing is classified and filters gets style 0 at the
              // add after this block.
              if ((System.String.CompareOrdinal( ltype  , "") != 0) && (lcnt > 0)) {
                tokenizer = new TGIS_Tokenizer () ;
                // PassThrough returns the description unchanged, and the tokenizer splits it at
                // spaces.
                lname = PassThrough ( lname , pattern ) ;
                tokenizer.Execute ( lname , new char[] { ' ' } , false ) ;
                if (tokenizer.Result.Count > 0) {
                  // The description's first word is tested against fixed strings. Later matches
                  // overwrite earlier ones, so the last test that matches decides ltp.
                  if (System.String.CompareOrdinal (
                                                   tokenizer.Result.get_Strings ( 0 ) , TextHelpers.DecodeBase64Unicode ( "RABhAHMAaAA=" )) == 0 || System.String.CompareOrdinal (
                                                                                                                                                          tokenizer.Result.get_Strings ( 0 ) , "") == 0) {
                    if (tokenizer.Result.Count > 1) {
                      if (System.String.CompareOrdinal (
                                                       tokenizer.Result.get_Strings ( 1 ) , TextHelpers.DecodeBase64Unicode ( "ZABvAHQA" )) == 0) {
                        ltp = (int)(2);
                      } else {
                        ltp = (int)(1);
                      }
                    }
                  }
                  // A first word starting with a fixed character gives style 2.
                  if (System.String.CompareOrdinal (tokenizer.Result.get_Strings
                                                   ( 0 ), 0
                                                    , TextHelpers.DecodeBase64Unicode ( "XwA=" ), 0, 1) == 0) {
                    ltp = (int)(2);
                  }
                  // An empty first word, or one starting with another fixed character, gives style
                  // 4. The empty test comes first, so Substring(0, 1) never runs on an empty word.
                  if (System.String.CompareOrdinal (
                                                   tokenizer.Result.get_Strings ( 0 ) , "" ) == 0 || System.String.CompareOrdinal ((tokenizer.Result.get_Strings
                                                                                                                                 ( 0 ).Substring (0, 1))
                                                                                                                                  , TextHelpers.DecodeBase64Unicode ( "LgA=" ) ) == 0) {
                    ltp = (int)(4);
                  }
                  // For this first word, a second word that is empty or a fixed string lets the
                  // third word choose between styles 2 and 3, with 1 as the fallback.
                  if (System.String.CompareOrdinal (
                                                   tokenizer.Result.get_Strings ( 0 ) , TextHelpers.DecodeBase64Unicode ( "SQBTAE8A" )) == 0 && tokenizer.Result.Count > 1) {
                    if (System.String.CompareOrdinal (
                                                     tokenizer.Result.get_Strings ( 1 ) , "" ) == 0 || System.String.CompareOrdinal (
                                                                                                                                   tokenizer.Result.get_Strings ( 1 ) , TextHelpers.DecodeBase64Unicode ( "ZABhAHMAaAA=" )) == 0) {
                      if (tokenizer.Result.Count > 2) {
                        if (System.String.CompareOrdinal (
                                                         tokenizer.Result.get_Strings ( 2 ) , TextHelpers.DecodeBase64Unicode ( "ZABvAHQA" )) == 0) {
                          ltp = (int)(2);
                        } else if (System.String.CompareOrdinal (
                                                                tokenizer.Result.get_Strings ( 2 ) , TextHelpers.DecodeBase64Unicode ( "ZABvAHUAYgBsAGUALQBkAG8AdAA=" )) == 0) {
                          ltp = (int)(3);
                        } else {
                          ltp = (int)(1);
                        }
                      }
                    }
                  }
                  // filters is only filled here when the tokenizer found words; an entry with an
                  // empty word list hits the break below without being added.
                  filters.AddObject ( ltype , (object)ltp ) ;
                }
                tokenizer.Free () ;
                // The break leaves the entry loop, so the add just below is reached only when the
                // name is empty or the count is not positive.
                break;
              }
              filters.AddObject ( ltype , (object)ltp ) ;
              break;
            }
            ReadToken () ;
  
          }
        }
        // When the current token already starts a layer-style entry, it is not consumed, so the
        // next pass of the loop can process it.
        if ( !  ( IsTokenCode (0, TextHelpers.DecodeBase64Unicode ( "TABBAFkARQBSAA==" )) )) {
          ReadToken () ;
        }
      }
      if (pattern != null) {
        pattern = null ;
      }
    }
    
    /// <summary>
    /// Adds an arc from startPoint to endPoint, using startPoint.M as the bulge. The bulge gives an
    /// included angle of 4·atan(|bulge|), and its sign sets the turning direction.
    /// </summary>
    internal void AddArc ( [System.Runtime.InteropServices.In] TGIS_Point3D  startPoint , 
                           [System.Runtime.InteropServices.In] TGIS_Point3D  endPoint ) {
      double radius ;
      double tetaMax ;
      double startTeta ;
      double endTeta ;
      double bulgeVal ;
      int ndir ;
      double ax ;
      double ay ;

      // For a negative bulge, the magnitude is used from here on and ndir = 1 records the
      // direction.
      double RTmpBulge = startPoint.M;
      if ( RTmpBulge < 0 )
      {
        tetaMax = -startPoint.M ;
        ndir = 1 ;
      }
      else
      {
        tetaMax = startPoint.M ;
        ndir = 0 ;
      }

      // bulgeVal is the included angle. For example, a bulge of 1 gives 4·atan(1) = π, a half
      // circle.
      bulgeVal = 4.0 * Elrevia.Delphi.Units.System.ArcTan (tetaMax) ;

      double RTmpX = startPoint.X - endPoint.X ;
      double RTmpX2 = (RTmpX) * (RTmpX) ;
      double RTmpY = startPoint.Y - endPoint.Y ;
      // ax is the chord length between the two end points.
      ax = Elrevia.Delphi.Units.System.Sqrt (RTmpX2 + (
                                                      RTmpY) * (RTmpY)) ;
      // ay is π/2 minus half the included angle, so cos(ay) equals sin(angle/2).
      ay = (1.5707963267948966 - (bulgeVal * 0.5)) ;

      // The radius is half the chord over sin(angle/2). For example, a chord of 2 with a bulge of
      // 1 gives ay = 0 and a radius of 1.
      radius = (ax) * 0.5 / Elrevia.Delphi.Units.System.Cos (ay) ;

      // The centre direction is the angle ComputeAngle gives for the start and end points, turned
      // by ay: minus for a negative bulge, plus otherwise.
      startTeta = ComputeAngle (startPoint.X , startPoint.Y , endPoint.X , endPoint.Y) ;
      if (ndir == 1)
      {
        endTeta = startTeta - ay ;
      }
      else
      {
        endTeta = startTeta + ay ;
      }

      TGIS_Point3D center = new TGIS_Point3D() ;
      // The centre lies one radius from the start point along endTeta. With a bulge of 1, ay is 0,
      // so it lies along startTeta itself.
      center.X = startPoint.X + radius * Elrevia.Delphi.Units.System.Cos (endTeta) ;
      center.Y = startPoint.Y + radius * Elrevia.Delphi.Units.System.Sin (endTeta) ;
      center.Z = startPoint.Z ;

      // The angle from the centre to the start point becomes the arc's start angle, and bulgeVal,
      // signed by ndir, becomes the sweep.
      tetaMax = ComputeAngle (center.X , center.Y , startPoint.X , startPoint.Y) ;
      if (ndir != 0)
      {
        bulgeVal = -bulgeVal ;
      }

      AddArcSegments ( center , radius , radius , tetaMax  , bulgeVal) ;
    }
    
    /// <summary>
    /// Adds the elliptical arc from startTeta through a sweep of stepTeta, as consecutive point
    /// pairs (so each joint appears twice). Every point goes through TransformPoint, with Z taken
    /// from the centre and M set to 0.
    /// </summary>
    internal void AddArcSegments ( [System.Runtime.InteropServices.In] TGIS_Point3D  center , 
                                   [System.Runtime.InteropServices.In] double  radiusX , 
                                   [System.Runtime.InteropServices.In] double  radiusY , 
                                   [System.Runtime.InteropServices.In] double  startTeta , 
                                   [System.Runtime.InteropServices.In] double  stepTeta ) {
      double teta ;
      double teta_step ;
      int i ;
      double ax ;
      double loc_tetac ;
      double bulgeVal ;
      TGIS_Point3D ptStart ;
      TGIS_Point3D ptEnd ;
      double RTmpStep = stepTeta;
      bulgeVal = startTeta;
      // The step count per half turn grows with the radius but is at least 6. A radius of 4 gives
      // π/6 steps, and a radius of 20 gives 10 per half turn, i.e. π/10.
      double step_max = radiusX / 2.0;
      if (step_max < 6.0 ) {
        step_max = 6.0 ;
      }
      // The step takes the sweep's sign, and ax is the sweep's magnitude.
      if (RTmpStep < 0 ) {
        ax = -RTmpStep;
        teta_step = -System.Math.PI / step_max ;
      } else {
        ax = RTmpStep;
        teta_step = System.Math.PI / step_max ;
      }
      loc_tetac = System.Math.PI / step_max ;
      // A sweep shorter than one step is drawn as a single chord from the start angle to the end
      // angle.
      if ((ax + 0.000000000000001) < loc_tetac ) {
        ptStart = GisDefs.GisPoint3D (radiusX * 
                                      Elrevia.Delphi.Units.System.Cos (bulgeVal) + 
                                           center.X , radiusY * Elrevia.Delphi.Units.System.Sin (bulgeVal) + 
                                              center.Y , center.Z , 0) ;
        ptEnd = GisDefs.GisPoint3D (radiusX * Elrevia.Delphi.Units.System.Cos ((
                                                                               bulgeVal + RTmpStep)) + 
                                         center.X , radiusY * Elrevia.Delphi.Units.System.Sin ((bulgeVal + 
                                                                                               RTmpStep)) + 
                                            center.Y , center.Z , 0) ;
        currentShape.AddPoint3D (TransformPoint ( ptStart )) ;
        currentShape.AddPoint3D (TransformPoint ( ptEnd )) ;
      } else {
        // The 1e-15 keeps a sweep that is an exact multiple of the step from flooring one step
        // short.
        i = System.Convert.ToInt32 (System.Math.Floor ((ax + 0.000000000000001) / loc_tetac ))  ;
        double RTmpTetaC = ax + 0.000000000000001 - loc_tetac * i;
        // The first and last segments share the leftover. For example, a sweep of π with a radius
        // of 4 gives i = 6 and a leftover of about 0; the first segment ends at start + π/12, five
        // full steps follow, and the last segment ends at start + π, making 7 segments and 14
        // points.
        double loc_teta  = bulgeVal + (RTmpTetaC - teta_step) / 2.0 ;
        teta = loc_teta ;
        ptStart = GisDefs.GisPoint3D (radiusX * 
                                      Elrevia.Delphi.Units.System.Cos (bulgeVal) + 
                                           center.X , radiusY * Elrevia.Delphi.Units.System.Sin (bulgeVal) + 
                                              center.Y , center.Z , 0) ;
        ptEnd = GisDefs.GisPoint3D (radiusX * Elrevia.Delphi.Units.System.Cos ((
                                                                               teta + teta_step)) + center.X , radiusY 
                                         * Elrevia.Delphi.Units.System.Sin ((
                                                                            teta + teta_step)) + center.Y , center.Z , 0) ;
        currentShape.AddPoint3D (TransformPoint ( ptStart )) ;
        currentShape.AddPoint3D (TransformPoint ( ptEnd )) ;

        teta = teta + teta_step;

        // The loop adds i - 1 full-step segments, continuing from where the first segment ended.
        for ( int i1 = 1; i1 < i; i1 ++ )
        {
          ptStart = GisDefs.GisPoint3D (radiusX * Elrevia.Delphi.Units.System.Cos (
                                                                               teta) + center.X , radiusY * Elrevia.Delphi.Units.System.Sin (
                                                                                                                                         teta) + center.Y , center.Z , 0) ;
          ptEnd = GisDefs.GisPoint3D (radiusX * Elrevia.Delphi.Units.System.Cos ((
                                                                                 teta + teta_step)) + center.X , radiusY 
                                           * Elrevia.Delphi.Units.System.Sin ((
                                                                              teta + teta_step)) + center.Y , center.Z , 0) ;
          currentShape.AddPoint3D (TransformPoint ( ptStart )) ;
          currentShape.AddPoint3D (TransformPoint ( ptEnd )) ;

          teta = teta + teta_step;

        }
        // The last segment always ends exactly at start + sweep, whatever rounding happened in the
        // steps.
        ptStart = GisDefs.GisPoint3D (radiusX * Elrevia.Delphi.Units.System.Cos (
                                                                             teta) + center.X , radiusY * Elrevia.Delphi.Units.System.Sin (
                                                                                                                                       teta) + center.Y , center.Z , 0) ;
        ptEnd = GisDefs.GisPoint3D (radiusX * Elrevia.Delphi.Units.System.Cos ((
                                                                               bulgeVal + RTmpStep)) + center.X , radiusY 
                                         * Elrevia.Delphi.Units.System.Sin ((
                                                                            bulgeVal + RTmpStep)) + center.Y , center.Z , 0) ;
        currentShape.AddPoint3D (TransformPoint ( ptStart )) ;
        currentShape.AddPoint3D (TransformPoint ( ptEnd )) ;
      }
    }
    
    /// <summary>
    /// Colours currentShape, which must already exist. colorName's entry in blockNames is used as
    /// the palette index; if the name is not found, defaultColor is used. Line style and width are
    /// then applied by the same name.
    /// </summary>
    internal void ApplyColor ( [System.Runtime.InteropServices.In] 
                               string  colorName , 
                               [System.Runtime.InteropServices.In] int  defaultColor ) {
      int idx = default( int );
      int paletteColor;

      if ( blockNames . Find( colorName, out idx ))
        paletteColor = (int)blockNames.get_Objects(idx);
      else
        paletteColor = defaultColor;

      // An index outside 0–255 hides the shape and leaves its colours unchanged.
      if (( paletteColor < 0 ) || ( paletteColor >= 256 ))
      {
        currentShape.IsHidden = true;
      }
      else
      {
        byte r = (byte)(GisLayerDXF.GIS_LAYER_DXF_pal[paletteColor,0]);
        byte g = (byte)(GisLayerDXF.GIS_LAYER_DXF_pal[paletteColor,1]);
        byte b = (byte)(GisLayerDXF.GIS_LAYER_DXF_pal[paletteColor,2]);
        int color;

        color = (int)ColorHelper.RgbPacker.ToRgb (r, g, b);

        Elrevia.Vcl.TColor outColor;
        if ( Viewer != null )
          outColor = ((Elrevia.Vcl.TColor)(Elrevia.Vcl.Units.Graphics.ColorToRGB (
                                                                                 (Elrevia.Vcl.TColor)System.Drawing.ColorTranslator.ToWin32 (
                                                                                                                                            Viewer.BackColor))));
        else
          outColor = (Elrevia.Vcl.TColor)(0);

        // The background is split as Win32 colour bytes, with red lowest. When there is no viewer,
        // the background counts as black.
        byte bgR = (byte)(int)(outColor);
        byte bgG = (byte)((int)(outColor) >> 8);
        byte bgB = (byte)((int)(outColor) >> 16);

        // A colour within 16 of the background on every channel is XORed with it, so it stays
        // visible. For example, (250,250,250) on white (255,255,255) becomes (5,5,5).
        if( (System.Math.Abs(bgR-r) < 16) && (System.Math.Abs(bgG-g) < 16) && (System.Math.Abs(bgB-b) < 16) )
        {
          color = (int)ColorHelper.RgbPacker.ToRgb ((byte)((uint)(
                                                                  r) ^ (uint)(bgR)), (byte)((uint)(g) ^ (uint)(bgG)), (
                                                      byte)((uint)(b) ^ (uint)(bgB)));
        }

        // Lines get the line colour, polygons get both outline and fill, and any other shape gets
        // marker and label colours.
        if ( currentShape is TGIS_ShapeArc )
          currentShape.Params.Line.Color = System.Drawing.ColorTranslator.FromWin32 (
                                                                                    color) ;
        else if ( currentShape is TGIS_ShapePolygon )
        {
          currentShape.Params.Area.OutlineColor = System.Drawing.ColorTranslator.FromWin32 (
                                                                                          color) ;
          currentShape.Params.Area.Color = System.Drawing.ColorTranslator.FromWin32 (
                                                                                   color) ;
        }
        else
        {
          currentShape.Params.Marker.Color = System.Drawing.ColorTranslator.FromWin32 (
                                                                                     color) ;
          
          currentShape.Params.Labels.Color = System.Drawing.ColorTranslator.FromWin32 (
                                                                                     color) ;
          currentShape.Params.Labels.FontColor = System.Drawing.ColorTranslator.FromWin32 (
                                                                                         (int)GisDefs.GisSafeColor (
                                                                                                                   (Elrevia.Vcl.TColor)(color))) ;
        }
        currentShape.Params.Line.Style = TGIS_PenStyle.gisPsSolid ;
      }
      // This runs whether or not the colour was applied, so style and width are still looked up by
      // the same name.
      ApplyLineStyle ( colorName ) ;
    }
    
    /// <summary>
    /// Sets the pen style by name, looking first in filters and then in lineWidths. Style 0 is
    /// solid, 1 dash, 2 dash-dot, 3 dash-dot-dot and 4 dot; any other value, or a name in neither
    /// list, gives solid.
    /// </summary>
    internal void ApplyLineStyle ( [System.Runtime.InteropServices.In] 
                                   string  layerName ) {
      int lt;
      TGIS_PenStyle ls;
      int idx = default( int );

      if ( filters . Find( layerName, out idx ))
        lt = (int)(filters.get_Objects(idx));
      else if( lineWidths . Find( layerName, out idx ))
        lt = (int)(lineWidths.get_Objects(idx));
      else
        lt = 0 ;

      switch (lt) {
         case 0:
            ls = TGIS_PenStyle.gisPsSolid ;
            break;
         case 1:
            ls = TGIS_PenStyle.gisPsDash ;
            break;
         case 2:
            ls = TGIS_PenStyle.gisPsDashDot ;
            break;
         case 3:
            ls = TGIS_PenStyle.gisPsDashDotDot ;
            break;
         case 4:
            ls = TGIS_PenStyle.gisPsDot ;
            break;
         default:
            ls = TGIS_PenStyle.gisPsSolid ;
            break;
      }

      // Only line and polygon shapes take the style; other shapes, or a null currentShape, are
      // left as they are. Width is applied by the same name afterwards.
      if ( currentShape is TGIS_ShapeArc )
        currentShape.Params.Line.Style = ls ;
      else if ( currentShape is TGIS_ShapePolygon )
        currentShape.Params.Area.OutlineStyle = ls ;
      ApplyLineWidth ( layerName ) ;
    }
    
    /// <summary>
    /// Width is the number stored in lineWidths under the name. A missing name or a 0 gives width
    /// 1.
    /// </summary>
    internal void ApplyLineWidth ( [System.Runtime.InteropServices.In] 
                                   string  layerName ) {
      int lw = (int)(1);
      int idx = default( int );
      if ( lineWidths . Find( layerName, out idx ))
        lw = (int)(lineWidths.get_Objects(idx));
      // Zero is raised to 1 so a stored 0 never yields a zero-width line.
      if (lw == 0) {
        lw = (int)(1);
      }

      if ( currentShape is TGIS_ShapeArc )
        currentShape.Params.Line.Width = lw ;
      else if ( currentShape is TGIS_ShapePolygon )
        currentShape.Params.Area.OutlineWidth = lw ;
    }
    
    /// <summary>
    /// Returns name unchanged; the pattern values are accepted but play no part in the result.
    /// </summary>
    internal string PassThrough ( [System.Runtime.InteropServices.In] 
                                  string  name , 
                                  [System.Runtime.InteropServices.In] params double[]  pattern ) {
      string result;
      result = name;
      return result;
    }
    
    /// <summary>
    /// Reads one group code into ReadMode and its value into currentValue, then updates the
    /// progress counters and may report progress to the viewer.
    /// </summary>
    internal void ReadToken (  ) {
      SimpleCounter pair_data = default( SimpleCounter );
      int tmpOldCont, tmpNewCont, tmpMaxCont;
      bool tmpRes;
      long tmpLong, tmpPosition, tmpMaxPos;

      // In binary input the group code decides how the value is stored. Codes 10–59, 79, 210–230,
      // 258–260, 264 and 266 read a fixed-size field, which is parsed and re-formatted as a
      // dot-decimal string.
      if( isBinary ) 
      {
        // binary
        ReadMode = Elrevia.Vcl.VariantHelper.op_Implicit (
                                                         ReadShort ( this )) ;
        int igValue = ReadMode;

        if( ( igValue >= 10 && igValue < 60 ) || (igValue == 79) ||
            ( igValue >= 210 && igValue < 231 ) ||
            ( igValue >= 258 && igValue < 261 ) || (igValue == 264) || 
            (igValue == 266)
        )
        {
          currentValue = GisDefs.DotFloatToStr (ParseValue (ref pair_data , 
            ReadFixedString ( ref pair_data , this ))) ;
        } else
        {
          int RTmpValue = ReadMode;
          // Codes 60–74, 90 and 231–369 are read as null-terminated text and then parsed and
          // re-formatted; all other codes keep the raw string.
          if ( ( ( RTmpValue >= 60 ) && ( RTmpValue < 75 ) )
                || ( RTmpValue == 90 )
                || ( ( RTmpValue > 230 ) && ( RTmpValue < 370 ) ) )
          {
            currentValue = GisDefs.DotFloatToStr (ParseValue (ref pair_data , 
              ReadNullTerminatedString ( ref pair_data , this ))) ;
          } else
          {
            currentValue = ReadNullTerminatedString ( ref pair_data , this ) ;
          }
        }
      } else
      {
        // In text input each pair is two lines. At end of file, the values from the previous token
        // are kept.
        if( !EndOfFile ) {
          ReadMode = ReadInt (this) ;
        }
        if( !EndOfFile ) {
          currentValue = ReadTrimmedLine (this) ;
        }
      }
      
      // groupCode and layerIndex only ever grow: they take the larger of their old value and the
      // new record index or stream position.
      tmpOldCont = groupCode;
      tmpNewCont = RecordIndex;
      tmpMaxCont = System.Math.Max(tmpOldCont, tmpNewCont);
      groupCode = tmpMaxCont;
      // The stream position is cast to int when it is stored.
      tmpLong = layerIndex;
      tmpPosition = FileReader.Position;
      tmpMaxPos = System.Math.Max(tmpLong, tmpPosition);
      layerIndex = (int)tmpMaxPos;
      // Progress is reported whenever the counter is a multiple of 5000, which includes its
      // starting value of 0.
      if (groupCode % 5000 == 0 && Viewer != null) {
        tmpRes = false;
        Viewer.BusyShake (this, layerIndex, ( int )(FileReader.Size), ref tmpRes);
      }
    }
    
    /// <summary>
    /// True when the current group code equals code. A non-empty value must also match currentValue
    /// exactly (ordinal); an empty value accepts any content, as in IsTokenCode(8, "") matching any
    /// layer name.
    /// </summary>
    internal bool IsTokenCode ( [System.Runtime.InteropServices.In] 
                                int  code , 
                                [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DefaultParameterValue("")]string  value ) {
      bool result ;
      
      result = ReadMode == code ;
      
      if (result && System.String.CompareOrdinal( value , "") != 0) {
        bool tmpRes;
        if( !result || System.String.CompareOrdinal( currentValue, value ) != 0 )
          tmpRes = false;
        else
          tmpRes = true;
        result = tmpRes;
      }
      return result ;
    }
  }
}
