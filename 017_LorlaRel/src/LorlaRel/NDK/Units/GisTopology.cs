/*
 * Defines relation patterns in DE-9IM notation for topological predicates, a switch for forced
 * shape fixing, and three comparison functions that sort objects by timestamp, by absolute area or
 * by position. The static constructor clears the fixing switch, forces the class constructors of
 * the listed units to run in order, and calls an empty Initialize. The patterns and comparers are
 * only declared here, and nothing else in this class uses them.
 */
#pragma warning disable 108
#pragma warning disable 162
namespace LorlaRel.NDK.Units
{
  #region ~Encrypted Section
  using System;
  using System.Drawing;
  
  using Elrevia.Delphi;
  using Elrevia.Vcl;
  
  using LorlaRel.NDK;
  using Collections;
  using App.Geometry;

  #endregion
  public sealed class GisTopology
  {
    #region Properties
    #region RELATE_EQUALITY

    /// <summary>
    /// Pattern characters follow DE-9IM: T means a non-empty intersection, F an empty one, * any
    /// value, and 0 or 1 a result of that dimension. Positions run row by row over the interior,
    /// boundary and exterior of the first geometry against the same three of the second. Position 2
    /// is therefore interior–boundary and position 5 is boundary–boundary. Strings shorter than
    /// nine characters spell out only the leading cells.
    /// </summary>
    public const System.String RELATE_EQUALITY = "T*F**FF*" ;
    #endregion RELATE_EQUALITY
    #region RELATE_DISJOINT
    public const System.String RELATE_DISJOINT = "FF*FF" ;
    #endregion RELATE_DISJOINT
    #region RELATE_INTERSECT
    /// <summary>
    /// A single character rather than a string, as are RELATE_CROSS_LINE, RELATE_LINE_CROSS_LINE
    /// and RELATE_INTERSECT_INTERIOR_INTERIOR.
    /// </summary>
    public const char RELATE_INTERSECT = 'T' ;
    #endregion RELATE_INTERSECT
    #region RELATE_INTERSECT1
    /// <summary>
    /// Same value as RELATE_INTERSECT_INTERIOR_BOUNDARY. Likewise INTERSECT2 and INTERSECT3 equal
    /// the BOUNDARY_INTERIOR and BOUNDARY_BOUNDARY patterns, and TOUCH_INTERIOR and TOUCH equal
    /// TOUCH_BOUNDARY_INTERIOR and TOUCH_BOUNDARY_BOUNDARY. Changing one of a pair leaves its twin
    /// unchanged.
    /// </summary>
    public const System.String RELATE_INTERSECT1 = "*T" ;
    #endregion RELATE_INTERSECT1
    #region RELATE_INTERSECT2
    public const System.String RELATE_INTERSECT2 = "***T" ;
    #endregion RELATE_INTERSECT2
    #region RELATE_INTERSECT3
    public const System.String RELATE_INTERSECT3 = "****T" ;
    #endregion RELATE_INTERSECT3
    #region RELATE_TOUCH_INTERIOR
    public const System.String RELATE_TOUCH_INTERIOR = "F**T" ;
    #endregion RELATE_TOUCH_INTERIOR
    #region RELATE_TOUCH
    public const System.String RELATE_TOUCH = "F***T" ;
    #endregion RELATE_TOUCH
    #region RELATE_CROSS
    /// <summary>
    /// Same string as RELATE_LINE_CROSS_POLYGON: the interiors meet, and the first interior meets
    /// the second exterior.
    /// </summary>
    public const System.String RELATE_CROSS = "T*T" ;
    #endregion RELATE_CROSS
    #region RELATE_CROSS_LINE
    /// <summary>
    /// The dimension character 0, a point-dimension intersection; RELATE_LINE_CROSS_LINE holds the
    /// same value.
    /// </summary>
    public const char RELATE_CROSS_LINE = '0' ;
    #endregion RELATE_CROSS_LINE
    #region RELATE_WITHIN
    public const System.String RELATE_WITHIN = "T*F**F" ;
    #endregion RELATE_WITHIN
    #region RELATE_CONTAINS
    public const System.String RELATE_CONTAINS = "T*****FF" ;
    #endregion RELATE_CONTAINS
    #region RELATE_OVERLAP
    public const System.String RELATE_OVERLAP = "T*T***T" ;
    #endregion RELATE_OVERLAP
    #region RELATE_OVERLAP_LINE
    /// <summary>
    /// Like RELATE_OVERLAP, but the interiors must meet in a line (dimension 1) rather than merely
    /// meet.
    /// </summary>
    public const System.String RELATE_OVERLAP_LINE = "1*T***T" ;
    #endregion RELATE_OVERLAP_LINE
    #region RELATE_LINE_CROSS_POLYGON
    public const System.String RELATE_LINE_CROSS_POLYGON = "T*T" ;
    #endregion RELATE_LINE_CROSS_POLYGON
    #region RELATE_POLYGON_CROSSED_BY_LINE
    public const System.String RELATE_POLYGON_CROSSED_BY_LINE = "T*****T" ;
    #endregion RELATE_POLYGON_CROSSED_BY_LINE
    #region RELATE_LINE_CROSS_LINE
    public const char RELATE_LINE_CROSS_LINE = '0' ;
    #endregion RELATE_LINE_CROSS_LINE
    #region RELATE_LINE_TRAVERS_POLYGON
    public const System.String RELATE_LINE_TRAVERS_POLYGON = "T**F" ;
    #endregion RELATE_LINE_TRAVERS_POLYGON
    #region RELATE_POLYGON_TRAVERSED_BY_LINE
    public const System.String RELATE_POLYGON_TRAVERSED_BY_LINE = "TF" ;
    #endregion RELATE_POLYGON_TRAVERSED_BY_LINE
    #region RELATE_LINE_CROSSTRAVERS_POLYGON
    public const System.String RELATE_LINE_CROSSTRAVERS_POLYGON = "T*TFF" ;
    #endregion RELATE_LINE_CROSSTRAVERS_POLYGON
    #region RELATE_POLYGON_CROSSTRAVERSED_BY_LINE
    public const System.String RELATE_POLYGON_CROSSTRAVERSED_BY_LINE = "TF**F*T" ;
    #endregion RELATE_POLYGON_CROSSTRAVERSED_BY_LINE
    #region RELATE_INTERSECT_INTERIOR_INTERIOR
    public const char RELATE_INTERSECT_INTERIOR_INTERIOR = 'T' ;
    #endregion RELATE_INTERSECT_INTERIOR_INTERIOR
    #region RELATE_INTERSECT_INTERIOR_BOUNDARY
    public const System.String RELATE_INTERSECT_INTERIOR_BOUNDARY = "*T" ;
    #endregion RELATE_INTERSECT_INTERIOR_BOUNDARY
    #region RELATE_INTERSECT_BOUNDARY_INTERIOR
    public const System.String RELATE_INTERSECT_BOUNDARY_INTERIOR = "***T" ;
    #endregion RELATE_INTERSECT_BOUNDARY_INTERIOR
    #region RELATE_INTERSECT_BOUNDARY_BOUNDARY
    public const System.String RELATE_INTERSECT_BOUNDARY_BOUNDARY = "****T" ;
    #endregion RELATE_INTERSECT_BOUNDARY_BOUNDARY
    #region RELATE_TOUCH_BOUNDARY_INTERIOR
    public const System.String RELATE_TOUCH_BOUNDARY_INTERIOR = "F**T" ;
    #endregion RELATE_TOUCH_BOUNDARY_INTERIOR
    #region RELATE_TOUCH_INTERIOR_BOUNDARY
    public const System.String RELATE_TOUCH_INTERIOR_BOUNDARY = "FT" ;
    #endregion RELATE_TOUCH_INTERIOR_BOUNDARY
    #region RELATE_TOUCH_BOUNDARY_BOUNDARY
    public const System.String RELATE_TOUCH_BOUNDARY_BOUNDARY = "F***T" ;
    #endregion RELATE_TOUCH_BOUNDARY_BOUNDARY

    /// <summary>
    /// Starts false in the static constructor; in this class only GisTopologyForceShapeFixing
    /// changes it.
    /// </summary>
    internal static bool ShapeFixingEnabled ;
	  #endregion Fields

    #region Constructors

    /// <summary>
    /// Clears ShapeFixingEnabled first, then forces each listed unit's class constructor to run in
    /// this order, then calls the empty Initialize.
    /// </summary>
    static GisTopology() 
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
        typeof( LorlaRel.NDK.Units.GisTopology ).TypeHandle 
      );
      ShapeFixingEnabled = false ;
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Delphi.Units.System ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GdiInterop.GdiNative ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Vcl.Units.Graphics ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Vcl.Units.Variants ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Vcl.Units.Classes ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Vcl.Units.Contnrs ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Vcl.Units.Math ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Vcl.Units.SysUtils ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GisDefs ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GisResource ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GisLayerVector ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Vcl.Units.Types).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Vcl.Units.Types ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GisBaseObject ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GisViewer ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GisParams ).TypeHandle 
      );
      Initialize() ;
    }

    #endregion Constructors

    #region Methods

    #region Delphi
    /// <summary>
    /// Turn on forcing fixing of imported and manualy changed shapes.
    /// </summary>
    /// <param name="_mode">
    /// True to turn on forcing fixing
    /// </param>
    public static void GisTopologyForceShapeFixing(
      [System.Runtime.InteropServices.In  ]  System.Boolean            _mode
    )
    {
      // The field is static, so the new setting applies to every later reader.
      LorlaRel.NDK.Units.GisTopology.ShapeFixingEnabled = _mode ;
    }
    /// <summary>
    /// Orders DelphiObject instances by ascending Timestamp, returning 1, -1 or 0 in the usual
    /// comparer sign convention. Both arguments must be DelphiObject instances, since a failed
    /// as-cast yields null and reading Timestamp then throws.
    /// </summary>
    internal static int CompareFirstKey(
         object                     left, 
         object                     right
    )
    {
      int                           result                           ;
    
    
      if( ( left as DelphiObject ).Timestamp > ( right as DelphiObject ).Timestamp )
      {
        result = 1 ;
      }
      else
      if( ( left as DelphiObject ).Timestamp < ( right as DelphiObject ).Timestamp )
      {
        result = -1 ;
      }
      else
      {
        result = 0 ;
      }
      return result ;
    }
    /// <summary>
    /// Orders TopologyCache entries by descending absolute Area, ignoring sign. For areas -50 and
    /// 20, |−50| = 50 is larger, so the result is -1 and the -50 entry sorts first. Equal
    /// magnitudes such as 5 and -5 compare as 0.
    /// </summary>
    internal static int CompareByMagnitude(
         object                     left, 
         object                     right
    )
    {
      int                           result                           ;
    
    
      if( System.Math.Abs( ( left as TopologyCache ).Area ) < System.Math.Abs( ( right as TopologyCache ).Area ) )
      {
        result = 1 ;
      }
      else
      if( System.Math.Abs( ( left as TopologyCache ).Area ) > System.Math.Abs( ( right as TopologyCache ).Area ) )
      {
        result = -1 ;
      }
      else
      {
        result = 0 ;
      }
      return result ;
    }
    /// <summary>
    /// Orders TopologyCache entries by ascending Position. As with the other comparers, an argument
    /// of another type makes the as-cast null and the property access throws.
    /// </summary>
    internal static int CompareByPrimaryValue(
         object                     left, 
         object                     right
    )
    {
      int                             result                         ;
    
      if( ( left as TopologyCache ).Position > ( right as TopologyCache ).Position )
      {
        result = 1 ;
      }
      else
      if( ( left as TopologyCache ).Position < ( right as TopologyCache ).Position )
      {
        result = -1 ;
      }
      else
      {
        result = 0 ;
      }
      return result ;
    }
    #endregion Delphi

    #region Java

    /// <summary>
    /// Unit initialization section
    /// </summary>
    public static void Initialize(
    
    )
    {
    }
    #endregion Java

    #endregion Methods
  }
}
#pragma warning restore 108
#pragma warning restore 162
