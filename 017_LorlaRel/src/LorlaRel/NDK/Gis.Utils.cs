using System;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using LorlaRel.NDK.Units;
using TVariant = System.Object;

namespace LorlaRel.NDK {
  [TUnitName("LorlaRel.NDK.GisUtils")]
  /// <summary>
  /// Utility functions on a global scope for direct GIS engine purposes (allocate, set some functionality, etc.).
  /// </summary>
  public class   TGIS_Utils {
    static TGIS_Utils(){
    RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisUtils).TypeHandle);
    }
    /// <summary>
    /// Creates Point. It is eliminating a use of class system.Drawing.Point.
    /// </summary>
    /// <param name="_x">x coordinate</param>
    /// <param name="_y">y coordinate</param>
    /// <returns>Point</returns>
    public static Point Point                     (
              int _x,
              int _y
      ) {
      return new Point(_x, _y);
    }
    /// <summary>
    /// Creates Rectangle. It is eliminating a use of class system.Drawing.Rectangle.
    /// </summary>
    /// <param name="_left">left</param>
    /// <param name="_top">top</param>
    /// <param name="_right">right</param>
    /// <param name="_bottom">bottom</param>
    /// <returns>Rectangle</returns>
    public static Rectangle Rect                  (
              int _left,
              int _top,
              int _right,
              int _bottom
      ) {
      return Rectangle.FromLTRB(_left, _top, _right, _bottom);
    }
    /// <summary>
    /// Creates 2D point.
    /// </summary>
    /// <param name="_x">x coordinate</param>
    /// <param name="_y">y coordinate</param>
    /// <returns>2D point</returns>
    public static TGIS_Point GisPoint             (
              double _x,
              double _y
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisPoint(_x, _y);
    }
    /// <summary>
    /// Creates 3D point.
    /// </summary>
    /// <param name="_x">x coordinate</param>
    /// <param name="_y">y coordinate</param>
    /// <param name="_z">z coordinate</param>
    /// <param name="_m">measured value</param>
    /// <returns>3D point</returns>
    public static TGIS_Point3D GisPoint3D         (
              double _x,
              double _y,
              double _z,
              double _m
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisPoint3D(_x, _y, _z, _m);
    }
    /// <summary>
    /// Converts 2D point into 3D point.
    /// </summary>
    /// <param name="_ptg">2D point</param>
    /// <returns>3D point</returns>
    public static TGIS_Point3D GisPoint3DFrom2D   (
              TGIS_Point _ptg
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisPoint3DFrom2D(_ptg);
    }
    /// <summary>
    /// Converts 3D point into 2D point.
    /// </summary>
    /// <param name="_ptg">3D point</param>
    /// <returns>2D point</returns>
    public static TGIS_Point GisPoint2DFrom3D     (
              TGIS_Point3D _ptg
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisPoint2DFrom3D(_ptg);
    }
    /// <summary>
    /// Converts 2D extent into 3D extent.
    /// </summary>
    /// <param name="_ext">2D extent</param>
    /// <returns>3D extent</returns>
    public static TGIS_Extent3D GisExtent3DFrom2D (
              TGIS_Extent _ext
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisExtent3DFrom2D(_ext);
    }
    /// <summary>
    /// Converts 3D extent into 2D extent.
    /// </summary>
    /// <param name="_ext">3D extent</param>
    /// <returns>2D extent</returns>
    public static TGIS_Extent GisExtent2DFrom3D   (
              TGIS_Extent3D _ext
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisExtent2DFrom3D(_ext);
    }
    /// <summary>
    /// Creates 2D extent.
    /// </summary>
    /// <param name="_xmin">left boundary</param>
    /// <param name="_ymin">bottom boundary</param>
    /// <param name="_xmax">right boundary</param>
    /// <param name="_ymax">upper boundary</param>
    /// <returns>2D extent</returns>
    public static TGIS_Extent GisExtent           (
              double    _xmin,
              double    _ymin,
              double    _xmax,
              double    _ymax
    ) {
      return LorlaRel.NDK.Units.GisDefs.GisExtent(_xmin, _ymin, _xmax, _ymax);
    }
    /// <summary>
    /// Creates 3D extent.
    /// </summary>
    /// <param name="_xmin">left boundary</param>
    /// <param name="_ymin">bottom boundary</param>
    /// <param name="_zmin">down boundary</param>
    /// <param name="_xmax">right boundary</param>
    /// <param name="_ymax">upper boundary</param>
    /// <param name="_zmax">up boundary</param>
    /// <returns>3D extent</returns>
    public static TGIS_Extent3D GisExtent3D       (
              double    _xmin,
              double    _ymin,
              double    _zmin,
              double    _xmax,
              double    _ymax,
              double    _zmax
    ) {
      return LorlaRel.NDK.Units.GisDefs.GisExtent3D(_xmin, _ymin, _zmin, _xmax, _ymax, _zmax);
    }
    /// <summary>
    /// Calculates surface area of 2D extent.
    /// </summary>
    /// <param name="_extent">extent</param>
    /// <returns>surface area, if extent is invalid returns 0</returns>
    public static double GisExtentArea            (
              TGIS_Extent _extent
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisExtentArea(_extent);
    }
    /// <summary>
    /// Calculates surface area of 3D extent.
    /// </summary>
    /// <param name="_extent">extent</param>
    /// <returns>surface area, if extent is invalid returns 0</returns>
    public static double GisExtentArea3D          (
              TGIS_Extent3D _extent
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisExtentArea3D(_extent);
    }
    /// <summary>
    /// Calculates volume of 2D extent.
    /// </summary>
    /// <param name="_extent">extent</param>
    /// <returns>volume, if extent is invalid returns 0</returns>
    public static double GisExtentCubature        (
              TGIS_Extent _extent
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisExtentCubature(_extent);
    }
    /// <summary>
    /// Calculates volume of 3D extent.
    /// </summary>
    /// <param name="_extent">extent</param>
    /// <returns>volume, if extent is invalid returns 0</returns>
    public static double GisExtentCubature3D      (
              TGIS_Extent3D _extent
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisExtentCubature3D(_extent);
    }
    /// <summary>
    /// Check the equality of two 2D points.
    /// </summary>
    /// <param name="_ptg1">point 1</param>
    /// <param name="_ptg2">point 2</param>
    /// <returns>True is points are the same, False otherwise</returns>
    public static bool GisIsSamePoint             (
              TGIS_Point _ptg1,
              TGIS_Point _ptg2
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisIsSamePoint(_ptg1, _ptg2);
    }
    /// <summary>
    /// Check the equality of two 3D points.
    /// </summary>
    /// <param name="_ptg1">point 1</param>
    /// <param name="_ptg2">point 2</param>
    /// <returns>True is points are the same, False otherwise</returns>
    public static bool GisIsSamePoint3D           (
              TGIS_Point3D _ptg1,
              TGIS_Point3D _ptg2
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisIsSamePoint3D(_ptg1, _ptg2);
    }
    /// <summary>
    /// Check the equality of two 2D extents.
    /// </summary>
    /// <param name="_extent1">extent 1</param>
    /// <param name="_extent2">extent 2</param>
    /// <returns>True is extetns are the same, False otherwise</returns>
    public static bool GisIsSameExtent            (
              TGIS_Extent _extent1,
              TGIS_Extent _extent2
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisIsSameExtent(_extent1, _extent2);
    }
    /// <summary>
    /// Check the equality of two 3D extents.
    /// </summary>
    /// <param name="_extent1">extent 1</param>
    /// <param name="_extent2">extent 2</param>
    /// <returns>True is extetns are the same, False otherwise</returns>
    public static bool GisIsSameExtent3D          (
              TGIS_Extent3D _extent1,
              TGIS_Extent3D _extent2
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisIsSameExtent3D(_extent1, _extent2);
    }
    /// <summary>
    /// Check if one 2D extent contains another.
    /// </summary>
    /// <param name="_extent1">extent 1</param>
    /// <param name="_extent2">extent 2</param>
    /// <returns>True if extent1 contains extent2, after theirs intersection, False otherwise</returns>
    public static bool GisContainExtent           (
              TGIS_Extent _extent1,
              TGIS_Extent _extent2
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisContainExtent(_extent1, _extent2);
    }
    /// <summary>
    /// Returns the whole world extent as in TGIS_ViewerWnd class.
    /// </summary>
    /// <returns>2D whole world extent</returns>
    public static TGIS_Extent GisWholeWorld       (

      ) {
      return LorlaRel.NDK.Units.GisDefs.GisWholeWorld();
    }
    /// <summary>
    /// Returns the whole world 3D extent as in TGIS_ViewerWnd class.
    /// </summary>
    /// <returns>3D whole world extent</returns>
    public static TGIS_Extent3D GisWholeWorld3D   (

      ) {
      return LorlaRel.NDK.Units.GisDefs.GisWholeWorld3D();
    }
    /// <summary>
    /// Check if 2D extent is equal to the whole world extent.
    /// </summary>
    /// <param name="_extent">extent</param>
    /// <returns>True if equal, False otherwise</returns>
    public static bool GisIsWholeWorld            (
              TGIS_Extent _extent
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisIsWholeWorld(_extent);
    }
    /// <summary>
    /// Check if 3D extent is equal to the whole world extent.
    /// </summary>
    /// <param name="_extent">extent</param>
    /// <returns>True if equal, False otherwise</returns>
    public static bool GisIsWholeWorld3D          (
              TGIS_Extent3D _extent
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisIsWholeWorld3D(_extent);
    }
    /// <summary>
    /// Returns the invalid extent as in TGIS_ViewerWnd class.
    /// </summary>
    /// <returns>2D invalid extent</returns>
    public static TGIS_Extent GisNoWorld          (

      ) {
      return LorlaRel.NDK.Units.GisDefs.GisNoWorld();
    }
    /// <summary>
    /// Returns the invalid 3D extent as in TGIS_ViewerWnd class.
    /// </summary>
    /// <returns>3D invalid extent</returns>
    public static TGIS_Extent3D GisNoWorld3D      (

      ) {
      return LorlaRel.NDK.Units.GisDefs.GisNoWorld3D();
    }
    /// <summary>
    /// Check if 2D extent is equal to the invalid extent.
    /// </summary>
    /// <param name="_extent">extent</param>
    /// <returns>True if equal, False otherwise</returns>
    public static bool GisIsNoWorld               (
              TGIS_Extent _extent
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisIsNoWorld(_extent);
    }
    /// <summary>
    /// Check if 3D extent is equal to the invalid extent.
    /// </summary>
    /// <param name="_extent">extent</param>
    /// <returns>True if equal, False otherwise</returns>
    public static bool GisIsNoWorld3D             (
              TGIS_Extent3D _extent
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisIsNoWorld3D(_extent);
    }
    /// <summary>
    /// Returns the smallest number of the two.
    /// </summary>
    /// <param name="_val1">value 1</param>
    /// <param name="_val2">value 2</param>
    /// <returns>the smallest number</returns>
    public static double GisDMin                  (
              double _val1,
              double _val2
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisDMin(_val1, _val2);
    }
    /// <summary>
    /// Returns the highest number of the two.
    /// </summary>
    /// <param name="_val1">value 1</param>
    /// <param name="_val2">value 2</param>
    /// <returns>the greatest number</returns>
    public static double GisDMax                  (
              double _val1,
              double _val2
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisDMax(_val1, _val2);
    }
    /// <summary>
    /// Returns the maximum extent from the two 2D extents.
    /// </summary>
    /// <param name="_extent1">extent 1</param>
    /// <param name="_extent2">extent 2</param>
    /// <returns>maximum extent</returns>
    public static TGIS_Extent GisMaxExtent        (
              TGIS_Extent _extent1,
              TGIS_Extent _extent2
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisMaxExtent(_extent1, _extent2);
    }
    /// <summary>
    /// Returns the maximum extent from the two 3D extents.
    /// </summary>
    /// <param name="_extent1">extent 1</param>
    /// <param name="_extent2">extent 2</param>
    /// <returns>maximum extent</returns>
    public static TGIS_Extent3D GisMaxExtent3D    (
              TGIS_Extent3D _extent1,
              TGIS_Extent3D _extent2
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisMaxExtent3D(_extent1, _extent2);
    }
    /// <summary>
    /// Returns if two 2D extents intersect.
    /// </summary>
    /// <param name="_extent1">extent 1</param>
    /// <param name="_extent2">extent 2</param>
    /// <returns>True if extent1 intersects extent2, False otherwise</returns>
    public static bool GisIsCommonExtent          (
              TGIS_Extent _extent1,
              TGIS_Extent _extent2
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisIsCommonExtent(_extent1, _extent2);
    }
    /// <summary>
    /// Returns if two 3D extents intersect.
    /// </summary>
    /// <param name="_extent1">extent 1</param>
    /// <param name="_extent2">extent 2</param>
    /// <returns>True if extent1 intersects extent2, False otherwise</returns>
    public static bool GisIsCommonExtent3D        (
              TGIS_Extent3D _extent1,
              TGIS_Extent3D _extent2
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisIsCommonExtent3D(_extent1, _extent2);
    }
    /// <summary>
    /// Check if 2D extent1 contain extent2.
    /// </summary>
    /// <param name="_extent1">extent 1</param>
    /// <param name="_extent2">extent 2</param>
    /// <returns>True if extent1 contain extent2, False otherwise</returns>
    public static bool GisIsContainExtent         (
              TGIS_Extent _extent1,
              TGIS_Extent _extent2
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisIsContainExtent(_extent1, _extent2);
    }
    /// <summary>
    /// Check if 3D extent1 contain extent2.
    /// </summary>
    /// <param name="_extent1">extent 1</param>
    /// <param name="_extent2">extent 2</param>
    /// <returns>True if extent1 contain extent2, False otherwise</returns>
    public static bool GisIsContainExtent3D       (
              TGIS_Extent3D _extent1,
              TGIS_Extent3D _extent2
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisIsContainExtent3D(_extent1, _extent2);
    }
    /// <summary>
    /// Returns common extent area of from two 2D extents as intersection of both, if there is no intersection returns 0.
    /// </summary>
    /// <param name="_extent1">extent 1</param>
    /// <param name="_extent2">extent 2</param>
    /// <returns>common extent</returns>
    public static TGIS_Extent GisCommonExtent     (
              TGIS_Extent _extent1,
              TGIS_Extent _extent2
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisCommonExtent(_extent1, _extent2);
    }
    /// <summary>
    /// Returns common extent area of from two 3D extents as intersection of both, if there is no intersection returns 0.
    /// </summary>
    /// <param name="_extent1">extent 1</param>
    /// <param name="_extent2">extent 2</param>
    /// <returns>common extent</returns>
    public static TGIS_Extent3D GisCommonExtent3D (
              TGIS_Extent3D _extent1,
              TGIS_Extent3D _extent2
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisCommonExtent3D(_extent1, _extent2);
    }
    /// <summary>
    /// Calculate the 2D line length.
    /// </summary>
    /// <param name="_lineA">line coordinate 1</param>
    /// <param name="_lineB">line ccordinate 2</param>
    /// <returns>line length</returns>
    public static double GisLineLength            (
              TGIS_Point _lineA,
              TGIS_Point _lineB
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisLineLength(_lineA, _lineB);
    }
    /// <summary>
    /// Calculate the distance between two 2D points.
    /// </summary>
    /// <param name="_ptg1">point 1</param>
    /// <param name="_ptg2">point 2</param>
    /// <returns>distance</returns>
    public static double GisPoint2Point           (
              TGIS_Point _ptg1,
              TGIS_Point _ptg2
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisPoint2Point(_ptg1, _ptg2);
    }
    /// <summary>
    /// Calculate the distance between two 3D points.
    /// </summary>
    /// <param name="_ptg1">point 1</param>
    /// <param name="_ptg2">point 2</param>
    /// <returns>distance</returns>
    public static double GisPoint2Point3D         (
              TGIS_Point3D _ptg1,
              TGIS_Point3D _ptg2
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisPoint2Point3D(_ptg1, _ptg2);
    }
    /// <summary>
    /// Calculate nearest distance from 2D line specified by two points to another 2D point.
    /// </summary>
    /// <param name="_lineA">start line point</param>
    /// <param name="_lineB">end line point</param>
    /// <param name="_ptg">point to calculate the distance for</param>
    /// <returns>the shortest distance</returns>
    public static double GisLine2Point            (
              TGIS_Point _lineA,
              TGIS_Point _lineB,
              TGIS_Point _ptg
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisLine2Point(_lineA, _lineB, _ptg);
    }
    /// <summary>
    /// Calculate nearest distance from 3D line specified by two points to another 3D point.
    /// </summary>
    /// <param name="_lineA">start line point</param>
    /// <param name="_lineB">end line point</param>
    /// <param name="_ptg">point to calculate the distance for</param>
    /// <returns>the shortest distance</returns>
    public static double GisLine2Point3D          (
              TGIS_Point3D _lineA,
              TGIS_Point3D _lineB,
              TGIS_Point3D _ptg
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisLine2Point3D(_lineA, _lineB, _ptg);
    }
    /// <summary>
    /// Calculate nearest distance from two 2D lines specified by their two points.
    /// </summary>
    /// <param name="_line1A">start point, first line</param>
    /// <param name="_line1B">end point, first line</param>
    /// <param name="_line2A">start point, second line</param>
    /// <param name="_line2B">end point, second line</param>
    /// <returns>the shortest distance</returns>
    public static double GisLine2Line             (
              TGIS_Point _line1A,
              TGIS_Point _line1B,
              TGIS_Point _line2A,
              TGIS_Point _line2B
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisLine2Line(_line1A, _line1B, _line2A, _line2B);
    }
    /// <summary>
    /// Calculate nearest distance from two 3D lines specified by their two points.
    /// </summary>
    /// <param name="_line1A">start point, first line</param>
    /// <param name="_line1B">end point, first line</param>
    /// <param name="_line2A">start point, second line</param>
    /// <param name="_line2B">end point, second line</param>
    /// <returns>the shortest distance</returns>
    public static double GisLine2Line3D           (
              TGIS_Point3D _line1A,
              TGIS_Point3D _line1B,
              TGIS_Point3D _line2A,
              TGIS_Point3D _line2B
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisLine2Line3D(_line1A, _line1B, _line2A, _line2B);
    }
    /// <summary>
    /// Check if point is included on a line segment.
    /// </summary>
    /// <param name="_lineA">start point</param>
    /// <param name="_lineB">end point</param>
    /// <param name="_ptg">point to check</param>
    /// <returns>point on line</returns>
    public static TGIS_Point GisPointOnLine       (
              TGIS_Point _lineA,
              TGIS_Point _lineB,
              TGIS_Point _ptg
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisPointOnLine(_lineA, _lineB, _ptg);
    }
    /// <summary>
    /// Check if point is included on a 3D line segment.
    /// </summary>
    /// <param name="_lineA">start point</param>
    /// <param name="_lineB">end point</param>
    /// <param name="_ptg">point to check</param>
    /// <returns>point on line</returns>
    public static TGIS_Point3D GisPointOnLine3D   (
              TGIS_Point3D _lineA,
              TGIS_Point3D _lineB,
              TGIS_Point3D _ptg
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisPointOnLine3D(_lineA, _lineB, _ptg);
    }
    /// <summary>
    /// Calculate a vector between two points. Points are operated as vectors.
    /// </summary>
    /// <param name="_pt1">starting point</param>
    /// <param name="_pt2">end point</param>
    /// <returns>vector</returns>
    public static TGIS_Point GisPointsDelta       (
              TGIS_Point _pt1,
              TGIS_Point _pt2
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisPointsDelta(_pt1, _pt2);
    }
    /// <summary>
    /// Calculate a vector between two 3D points. Points are operated as vectors.
    /// </summary>
    /// <param name="_pt1">starting point</param>
    /// <param name="_pt2">end point</param>
    /// <returns>vector</returns>
    public static TGIS_Point3D GisPointsDelta3D   (
              TGIS_Point3D _pt1,
              TGIS_Point3D _pt2
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisPointsDelta3D(_pt1, _pt2);
    }
    /// <summary>
    /// Change the 2D point location. Points are operated as vectors.
    /// </summary>
    /// <param name="_ptg">point to move</param>
    /// <param name="_delta">change vector</param>
    /// <returns>modified point</returns>
    public static TGIS_Point GisMovePoint         (
              TGIS_Point _ptg,
              TGIS_Point _delta
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisMovePoint(_ptg, _delta);
    }
    /// <summary>
    /// Change the 3D point location. Points are operated as vectors.
    /// </summary>
    /// <param name="_ptg">point to move</param>
    /// <param name="_delta">change vector</param>
    /// <returns>modified point</returns>
    public static TGIS_Point3D GisMovePoint3D     (
              TGIS_Point3D _ptg,
              TGIS_Point3D _delta
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisMovePoint3D(_ptg, _delta);
    }
    /// <summary>
    /// Scale the 2D point. Points are operated as vectors.
    /// </summary>
    /// <param name="_ref">reference point</param>
    /// <param name="_ptg">point to modify</param>
    /// <param name="_scale">scale factor</param>
    /// <returns>modified point</returns>
    public static TGIS_Point GisScalePoint        (
              TGIS_Point _ref,
              TGIS_Point _ptg,
              double _scale
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisScalePoint(_ref, _ptg, _scale);
    }
    /// <summary>
    /// Scale the 3D point. Points are operated as vectors.
    /// </summary>
    /// <param name="_ref">reference point</param>
    /// <param name="_ptg">point to modify</param>
    /// <param name="_scale">scale factor</param>
    /// <returns>modified point</returns>
    public static TGIS_Point3D GisScalePoint3D    (
              TGIS_Point3D _ref,
              TGIS_Point3D _ptg,
              double _scale
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisScalePoint3D(_ref, _ptg, _scale);
    }
    /// <summary>
    /// Rotate the 2D point around center point of origin.
    /// </summary>
    /// <param name="_ref">origin point</param>
    /// <param name="_ptg">point to modify</param>
    /// <param name="_angle">rotation angle</param>
    /// <returns>modified point</returns>
    public static TGIS_Point GisRotatePoint       (
              TGIS_Point _ref,
              TGIS_Point _ptg,
              double _angle
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisRotatePoint(_ref, _ptg, _angle);
    }
    /// <summary>
    /// Calculates center of 2D extent area.
    /// </summary>
    /// <param name="_extent">extent</param>
    /// <returns>center point of extent</returns>
    public static TGIS_Point GisCenterPoint       (
              TGIS_Extent _extent
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisCenterPoint(_extent);
    }
    /// <summary>
    /// Conversion of radians to the compass degrees.
    /// </summary>
    /// <param name="_angle">angle to convert</param>
    /// <returns>compass degrees</returns>
    public static string GisRadToCompass          (
              double _angle
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisRadToCompass(_angle);
    }
    /// <summary>
    /// Calculate the circle parameters from three 2D points: start, middle and end.
    /// </summary>
    /// <param name="_ptg1">start point</param>
    /// <param name="_ptg2">middle point</param>
    /// <param name="_ptg3">end point</param>
    /// <param name="_center">circle center</param>
    /// <param name="_radius">circle radius</param>
    /// <param name="_start">angle of start point</param>
    /// <param name="_stop">angle of end point</param>
    /// <returns>True if success, False otherwise</returns>
    public static bool GisCircleFrom3Points       (
              TGIS_Point _ptg1,
              TGIS_Point _ptg2,
              TGIS_Point _ptg3,
        ref   TGIS_Point _center,
        ref   double _radius,
        ref   double _start,
        ref   double _stop
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisCircleFrom3Points(_ptg1, _ptg2, _ptg3, ref _center, ref _radius, ref _start, ref _stop);
    }
    /// <summary>
    /// Default value for a field of the requested type.
    /// </summary>
    /// <param name="_type">field type</param>
    /// <returns>default value</returns>
    public static Object GisDefaultField          (
              TGIS_FieldType _type
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisDefaultField(_type);
    }
    /// <summary>
    /// Create a color from the color taking into account the .NET 2.0 gliches.
    /// </summary>
    /// <param name="_color">color</param>
    /// <returns>safe color</returns>
    public static Color GisSafeColor              (
              Color _color
      ) {
      return LorlaRel.NDK.Units.GisDefs.ConvertColor(LorlaRel.NDK.Units.GisDefs.GisSafeColor(_color));
    }
    /// <summary>
    /// Returns the path to a Samples\Data folder from parent folders. Required for demo projects.
    /// </summary>
    /// <returns>Path to Samples\Data</returns>
    public static string GisSamplesDataDir        (

      ) {
      return LorlaRel.NDK.Units.GisDefs.GisSamplesDataDir();
    }
    /// <summary>
    /// Decode the latitude into parts: degrees,minutes,seconds.
    /// </summary>
    /// <param name="_val">value (in decimal degrees) to be encoded </param>
    /// <param name="_deg">decoded degrees</param>
    /// <param name="_min">decoded minutes</param>
    /// <param name="_sec">decoded seconds</param>
    /// <param name="_sign">decoded sign</param>
    /// <param name="_prec">precision in digits</param>
    public static void GisDecodeLatitude          (
              double    _val,
        ref   double    _deg,
        ref   double    _min,
        ref   double    _sec,
        ref   int _sign,
              int _prec = 2
      ) {
      Elrevia.Vcl.TValueSign sign = (Elrevia.Vcl.TValueSign)_sign;
      LorlaRel.NDK.Units.GisDefs.GisDecodeLatitude(_val, ref _deg, ref _min, ref _sec, ref sign, _prec);
      _sign = (sbyte)sign;
    }
    /// <summary>
    /// Decode a longitude into parts: degrees,minutes,seconds.
    /// </summary>
    /// <param name="_val">value (in decimal degrees) to be decoded</param>
    /// <param name="_deg">decoded degrees</param>
    /// <param name="_min">decoded minutes</param>
    /// <param name="_sec">decoded seconds</param>
    /// <param name="_sign">decoded sign</param>
    /// <param name="_prec">precision in digits</param>
    public static void GisDecodeLongitude         (
              double    _val,
        ref   double    _deg,
        ref   double    _min,
        ref   double    _sec,
        ref   int _sign,
              int _prec = 2
      ) {
      Elrevia.Vcl.TValueSign sign = (Elrevia.Vcl.TValueSign)_sign;
      LorlaRel.NDK.Units.GisDefs.GisDecodeLongitude(_val, ref _deg, ref _min, ref _sec, ref sign, _prec);
      _sign = (sbyte)sign;
    }
    /// <summary>
    /// Encode a longitude from parts: degrees,minutes,seconds.
    /// </summary>
    /// <param name="Self">class reference</param>
    /// <param name="_deg">degrees</param>
    /// <param name="_min">minutes</param>
    /// <param name="_sec">seconds</param>
    /// <param name="_sign">sing</param>
    /// <returns>encoded value (in decimal degrees) </returns>
    [TMethodAttribute(4u)]
    public static double GisEncodeLongitude       (
              ClassReference Self,
              double    _deg,
              double    _min,
              double    _sec,
              int _sign = 1
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisEncodeLongitude(_deg, _min, _sec, (Elrevia.Vcl.TValueSign)_sign);
    }
    /// <summary>
    /// Encode a latitude from parts: degrees,minutes,seconds.
    /// </summary>
    /// <param name="Self">class reference</param>
    /// <param name="_deg">degrees</param>
    /// <param name="_min">minutes</param>
    /// <param name="_sec">seconds</param>
    /// <param name="_sign">sing</param>
    /// <returns>encoded value (in decimal degrees)</returns>
    [TMethodAttribute(4u)]
    public static double GisEncodeLatitude        (
              ClassReference Self,
              double    _deg,
              double    _min,
              double    _sec,
              int _sign = 1
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisEncodeLatitude(_deg, _min, _sec, (Elrevia.Vcl.TValueSign)_sign);
    }
    /// <summary>
    /// Format string representing a longitude.
    /// </summary>
    /// <param name="_val">longitude in decimal degrees</param>
    /// <returns>Formatted string</returns>
    public static string GisLongitudeToStr        (
              double _val
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisLongitudeToStr(_val, true);
    }
    /// <summary>
    /// Format string representing a latitude.
    /// </summary>
    /// <param name="_val">latitude in decimal degrees</param>
    /// <returns>Formatted string</returns>
    public static string GisLatitudeToStr         (
              double _val
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisLatitudeToStr(_val, true);
    }
    /// <summary>
    /// Decode a longitude as string into number in decimal degrees.
    /// </summary>
    /// <param name="_txt">formatted longitude as a string, eg: 180d59'00.0"W</param>
    /// <returns>Longitude as a double</returns>
    public static double GisStrToLongitude        (
              String _txt
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisStrToLongitude(_txt);
    }
    /// <summary>
    /// Decode a latitude as string into number in decimal degrees.
    /// </summary>
    /// <param name="_txt">formatted latitude as a string, eg: 90d59'00.0"N</param>
    /// <returns>Latitude as a double</returns>
    public static double GisStrToLatitude         (
              String _txt
      ) {
      return LorlaRel.NDK.Units.GisDefs.GisStrToLatitude(_txt);
    }
    /// <summary>
    /// Check if point is included inside the extent.
    /// </summary>
    /// <param name="_ptg">point to check</param>
    /// <param name="_extent">extent to check</param>
    /// <returns>True if inside, False otherwise</returns>
    public static bool GisIsPointInsideExtent     (
              TGIS_Point _ptg,
              TGIS_Extent _extent
      ) {
      return LorlaRel.NDK.Units.GisLayerVector.GisIsPointInsideExtent(_ptg, _extent);
    }
    /// <summary>
    /// Check if point is included inside polygon.
    /// </summary>
    /// <param name="_ptg">point to check</param>
    /// <param name="_shape">polygon to check</param>
    /// <returns>True if inside, False otherwise</returns>
    public static bool GisIsPointInsidePolygon    (
              TGIS_Point _ptg,
              TGIS_ShapePolygon _shape
      ) {
      return LorlaRel.NDK.Units.GisLayerVector.GisIsPointInsidePolygon(_ptg, _shape, -1);
    }
    /// <summary>
    /// Check if two lines have common point.
    /// </summary>
    /// <param name="_line1">first line coordinates</param>
    /// <param name="_line2">second line coordinates</param>
    /// <returns>True if lines have common point, False otherwise</returns>
    public static bool GisIsLinesCommonPoint      (
              TGIS_Line _line1,
              TGIS_Line _line2
      ) {
      return LorlaRel.NDK.Units.GisLayerVector.GisIsLinesCommonPoint(_line1, _line2);
    }
    /// <summary>
    /// Check if two lines are crossing each other.
    /// </summary>
    /// <param name="_line1">first line coordinates</param>
    /// <param name="_line2">second line coordinates</param>
    /// <param name="_ptg">point of crossing</param>
    /// <returns>True if lines have crossing, False otherwise</returns>
    public static bool GisGetLinesCrossing        (
              TGIS_Line _line1,
              TGIS_Line _line2,
              ref TGIS_Point _ptg
      ) {
      return LorlaRel.NDK.Units.GisLayerVector.GisGetLinesCrossing(_line1, _line2, ref _ptg);
    }
    /// <summary>
    /// Check if an interface is inherited from the given object.
    /// </summary>
    /// <param name="_interface">reference to interface implementation</param>
    /// <param name="_name">class name</param>
    /// <returns>True if an interface is inherited from the given object, False otherwise</returns>
    public static bool IsInherited                (
              TGIS_BaseObject _interface,
              string _name
      ) {
      bool isclass            ;
      ClassRef cls            ;
  string s;
cls = null;
isclass = false;
  s = TextHelpers.DecodeBase64Unicode("VAA=") + Elrevia.Delphi.Units.System.bdn(_name, 2, 255);
  object TempObj=_interface;
  if( TempObj != null ){
    for( cls = TObjectHelper.ClassType( TempObj); !( cls == null || isclass); cls = TObjectHelper.ClassParent(cls) ){
      isclass = TObjectHelper.ClassNameIs( cls, s);
    }
  }
      return isclass;
    }
    /// <summary>
    /// Create a new shape based on its WKT definition.
    /// </summary>
    /// <param name="_wkt">WKT definition</param>
    /// <returns>Shape instance</returns>
    public static TGIS_Shape GisCreateShapeFromWKT(
              string _wkt
      ) {
      return LorlaRel.NDK.Units.GisLayerVector.GisCreateShapeFromWKT(_wkt);
    }
    /// <summary>
    /// Create a new shape based on its WKB definition.
    /// </summary>
    /// <param name="_wkb">WKB definition</param>
    /// <returns>Shape instance</returns>
    public static TGIS_Shape GisCreateShapeFromWKB(
              [MarshalAs(UnmanagedType.Struct)]Object _wkb
      ) {
      return LorlaRel.NDK.Units.GisLayerVector.GisCreateShapeFromWKB(_wkb as TVariant);
    }
    /// <summary>
    /// Create a new shape based on its GDO definition.
    /// </summary>
    /// <param name="_gdo">GDO definition</param>
    /// <returns>Shape instance</returns>
    public static TGIS_Shape GisCreateShapeFromGDO(
              [MarshalAs(UnmanagedType.Struct)]Object _gdo
      ) {
      return LorlaRel.NDK.Units.GisLayerVector.GisCreateShapeFromGDO(_gdo as TVariant);
    }
    /// <summary>
    /// Create a new layer based on a given name and path.
    /// </summary>
    /// <param name="_name">layer name</param>
    /// <param name="_path">layer path</param>
    /// <returns>newly created layer</returns>
    public static TGIS_LayerAbstract GisCreateLayer(
              string _name,
              string _path
      ) {
      return LorlaRel.NDK.Units.GisRegistredLayers.GisCreateLayer(_name, _path);
    }
    /// <summary>
    /// Return all supported files by layers.
    /// </summary>
    /// <param name="_mode">type of files to return</param>
    /// <param name="_save">if true files needed for save mode else for load mode</param>
    /// <returns>files in open or save dialog format</returns>
    public static string GisSupportedFiles        (
              TGIS_FileTypes _mode,
              bool _save
      ) {
      return LorlaRel.NDK.Units.GisRegistredLayers.GisSupportedFiles(_mode, _save, false);
    }
    /// <summary>
    /// Show layer property dialog.
    /// </summary>
    /// <param name="_layer">layer to update</param>
    /// <param name="_legend">legend to update</param>
    /// <returns>DialogResult.OK if layer dialog is confirmed, DialogResult.Cancel otherwise</returns>
    public static System.Windows.Forms.DialogResult GisShowLayerProperties(
              TGIS_LayerAbstract _layer,
              TGIS_ControlLegend _legend
      ) {
      return LorlaRel.NDK.Units.GisControlLegendWinForm.GisShowLayerProperties(_layer, _legend, null);
    }
    /// <summary>
    /// Convert TGIS_LanguageISOID to charset as it is requied by Delphi Font.
    /// </summary>
    /// <returns>charset for font</returns>
    public static int GisLocalizedCharset         (

      ) {
      return (byte)LorlaRel.NDK.Units.GisResource.GisLocalizedCharset();
    }
    /// <summary>
    /// Load localization from global variable gislocalization.
    /// </summary>
    /// <param name="_localization">optional localization string</param>
    /// <param name="_errpath">errpath to test, if empty Layer path will be used</param>
    public static void GisLocalizedStringsFromString(
              string _localization,
              string _errpath
      ) {
      LorlaRel.NDK.Units.GisResource.GisLocalizedStringsFromString(_localization, _errpath);
    }
    /// <summary>
    /// Load localized language resource file.
    /// </summary>
    /// <param name="_path">path of a resource file</param>
    /// <param name="_language">language ID</param>
    /// <param name="_errpath">errpath to test, if empty Layer path will be used</param>
    public static void GisLocalizedStringsFromFile(
              string _path,
              string _language,
              string _errpath
      ) {
      LorlaRel.NDK.Units.GisResource.GisLocalizedStringsFromFile(_path, _language, _errpath);
    }
    /// <summary>
    /// System code page.
    /// </summary>
    /// <returns>current codepage</returns>
    public static int GisSystemCodePage           (

      ) {
      return LorlaRel.NDK.Units.GisDefs.GisSystemCodePage();
    }
    /// <summary>
    /// Render color with value 16382457.
    /// </summary>
    public static Color GIS_RENDER_COLOR()
    {
      return LorlaRel.NDK.Units.GisDefs.ConvertColor((Elrevia.Vcl.TColor)16382457);
    }
    /// <summary>
    /// Render size with value -268435455.
    /// </summary>
    public static int GIS_RENDER_SIZE()
    {
      return -268435455;
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_EQUALITY()
    {
      return TextHelpers.DecodeBase64Unicode("VAAqAEYAKgAqAEYARgAqAA==");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_DISJOINT()
    {
      return LorlaRel.NDK.Units.GisDefs.GIS_RELATE_DISJOINT;
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_INTERSECT()
    {
      return TextHelpers.DecodeBase64Unicode("VAA=");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_INTERSECT1()
    {
      return TextHelpers.DecodeBase64Unicode("KgBUAA==");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_INTERSECT2()
    {
      return TextHelpers.DecodeBase64Unicode("KgAqACoAVAA=");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_INTERSECT3()
    {
      return LorlaRel.NDK.Units.GisDefs.GIS_RELATE_INTERSECT3;
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_TOUCH_INTERIOR()
    {
      return TextHelpers.DecodeBase64Unicode("RgAqACoAVAA=");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_TOUCH()
    {
      return LorlaRel.NDK.Units.GisDefs.GIS_RELATE_TOUCH;
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_CROSS()
    {
      return TextHelpers.DecodeBase64Unicode("VAAqAFQA");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_CROSS_LINE()
    {
      return TextHelpers.DecodeBase64Unicode("MAA=");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_WITHIN()
    {
      return TextHelpers.DecodeBase64Unicode("VAAqAEYAKgAqAEYA");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_CONTAINS()
    {
      return LorlaRel.NDK.Units.GisDefs.GIS_RELATE_CONTAINS;
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_OVERLAP()
    {
      return TextHelpers.DecodeBase64Unicode("VAAqAFQAKgAqACoAVAA=");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_OVERLAP_LINE()
    {
      return TextHelpers.DecodeBase64Unicode("MQAqAFQAKgAqACoAVAA=");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_LINE_CROSS_POLYGON()
    {
      return TextHelpers.DecodeBase64Unicode("VAAqAFQA");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_POLYGON_CROSSED_BY_LINE()
    {
      return TextHelpers.DecodeBase64Unicode("VAAqACoAKgAqACoAVAA=");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_LINE_CROSS_LINE()
    {
      return TextHelpers.DecodeBase64Unicode("MAA=");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_LINE_TRAVERS_POLYGON()
    {
      return TextHelpers.DecodeBase64Unicode("VAAqACoARgA=");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_POLYGON_TRAVERSED_BY_LINE()
    {
      return TextHelpers.DecodeBase64Unicode("VABGAA==");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_LINE_CROSSTRAVERS_POLYGON()
    {
      return TextHelpers.DecodeBase64Unicode("VAAqAFQARgBGAA==");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_POLYGON_CROSSTRAVERSED_BY_LINE()
    {
      return TextHelpers.DecodeBase64Unicode("VABGACoAKgBGACoAVAA=");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_INTERSECT_INTERIOR_INTERIOR()
    {
      return TextHelpers.DecodeBase64Unicode("VAA=");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_INTERSECT_INTERIOR_BOUNDARY()
    {
      return TextHelpers.DecodeBase64Unicode("KgBUAA==");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_INTERSECT_BOUNDARY_INTERIOR()
    {
      return TextHelpers.DecodeBase64Unicode("KgAqACoAVAA=");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_INTERSECT_BOUNDARY_BOUNDARY()
    {
      return LorlaRel.NDK.Units.GisDefs.GIS_RELATE_INTERSECT_BOUNDARY_BOUNDARY;
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_TOUCH_BOUNDARY_INTERIOR()
    {
      return TextHelpers.DecodeBase64Unicode("RgAqACoAVAA=");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_TOUCH_INTERIOR_BOUNDARY()
    {
      return TextHelpers.DecodeBase64Unicode("RgBUAA==");
    }
    /// <summary>
    /// Relate pattern.
    /// </summary>
    public static string GIS_RELATE_TOUCH_BOUNDARY_BOUNDARY()
    {
      return LorlaRel.NDK.Units.GisDefs.GIS_RELATE_TOUCH_BOUNDARY_BOUNDARY;
    }
    /// <summary>
    /// Convert a string to a TGIS_LabelAlignment value.
    /// </summary>
    /// <param name="_value">a string to convert</param>
    /// <param name="_default">a default value</param>
    /// <returns>a converted value</returns>
    public static TGIS_LabelAlignment ParamAlignment(
              string _value,
              TGIS_LabelAlignment _default
      ) {
      return LorlaRel.NDK.Units.GisParams.ParamAlignment(_value, _default);
    }
    /// <summary>
    /// Convert a TGIS_LabelAlignment value to a string.
    /// </summary>
    /// <param name="_value">a value to convert</param>
    /// <returns>a converted string</returns>
    public static string ConstructParamAlignment  (
              TGIS_LabelAlignment _value
      ) {
      return LorlaRel.NDK.Units.GisParams.ConstructParamAlignment(_value);
    }
    /// <summary>
    /// Convert a string to a LorlaRel.NDK.GIS_Bitmap value.
    /// </summary>
    /// <param name="_value">a string to convert</param>
    /// <param name="_default">a default value</param>
    /// <returns>a converted value</returns>
    public static TGIS_Bitmap ParamBitmap         (
              string _value,
              TGIS_Bitmap _default
      ) {
      return LorlaRel.NDK.Units.GisParams.ParamBitmap(_value, _default);
    }
    /// <summary>
    /// Convert a string to a Boolean value.
    /// </summary>
    /// <param name="_value">a string to convert</param>
    /// <param name="_default">a default value</param>
    /// <returns>a converted value</returns>
    public static bool ParamBoolean               (
              string _value,
              bool _default
      ) {
      return LorlaRel.NDK.Units.GisParams.ParamBoolean(_value, _default);
    }
    /// <summary>
    /// Convert a Boolean value to a string.
    /// </summary>
    /// <param name="_value">a value to convert</param>
    /// <returns>a converted string</returns>
    public static string ConstructParamBoolean    (
              bool _value
      ) {
      return LorlaRel.NDK.Units.GisParams.ConstructParamBoolean(_value);
    }
    /// <summary>
    /// Convert a string to a System.Drawing.Color value.
    /// </summary>
    /// <param name="_value">a string to convert</param>
    /// <param name="_default">a default value</param>
    /// <returns>a converted value</returns>
    public static Color ParamColor                (
              string _value,
              Color _default
      ) {
      return LorlaRel.NDK.Units.GisDefs.ConvertColor(LorlaRel.NDK.Units.GisParams.ParamColor(_value, LorlaRel.NDK.Units.GisDefs.ConvertColor(_default)));
    }
    /// <summary>
    /// Convert a System.Drawing.Color value to a string.
    /// </summary>
    /// <param name="_value">a value to convert</param>
    /// <returns>a converted string</returns>
    public static string ConstructParamColor      (
              Color _value
      ) {
      return LorlaRel.NDK.Units.GisParams.ConstructParamColor(LorlaRel.NDK.Units.GisDefs.ConvertColor(_value));
    }
    /// <summary>
    /// Convert a string to a TGIS_ChartStyle value.
    /// </summary>
    /// <param name="_value">a string to convert</param>
    /// <param name="_default">a default value</param>
    /// <returns>a converted value</returns>
    public static TGIS_ChartStyle ParamChart      (
              string _value,
              TGIS_ChartStyle _default
      ) {
      return LorlaRel.NDK.Units.GisParams.ParamChart(_value, _default);
    }
    /// <summary>
    /// Convert a TGIS_ChartStyle value to a string.
    /// </summary>
    /// <param name="_value">a value to convert</param>
    /// <returns>a converted string</returns>
    public static string ConstructParamChart      (
              TGIS_ChartStyle _value
      ) {
      return LorlaRel.NDK.Units.GisParams.ConstructParamChart(_value);
    }
    /// <summary>
    /// Convert a string to a TGIS_LayerDormantMode value.
    /// </summary>
    /// <param name="_value">a string to convert</param>
    /// <param name="_default">a default value</param>
    /// <returns>a converted value</returns>
    public static TGIS_LayerDormantMode ParamDormant(
              string _value,
              TGIS_LayerDormantMode _default
      ) {
      return LorlaRel.NDK.Units.GisParams.ParamDormant(_value, _default);
    }
    /// <summary>
    /// Convert a TGIS_LayerDormantMode value to a string.
    /// </summary>
    /// <param name="_value">a value to convert</param>
    /// <returns>a converted string</returns>
    public static string ConstructParamDormant    (
              TGIS_LayerDormantMode _value
      ) {
      return LorlaRel.NDK.Units.GisParams.ConstructParamDormant(_value);
    }
    /// <summary>
    /// Convert a string to a System.Drawing.FontStyle value.
    /// </summary>
    /// <param name="_value">a string to convert</param>
    /// <param name="_default">a default value</param>
    /// <returns>a converted value</returns>
    public static FontStyle ParamFontStyle        (
              string _value,
              FontStyle _default
      ) {
      return LorlaRel.NDK.Units.GisParams.ParamFontStyle(_value, _default);
    }
    /// <summary>
    /// Convert a System.Drawing.FontStyle value to a string.
    /// </summary>
    /// <param name="_value">a value to convert</param>
    /// <returns>a converted string</returns>
    public static string ConstructParamFontStyle  (
              FontStyle _value
      ) {
      return LorlaRel.NDK.Units.GisParams.ConstructParamFontStyle(_value);
    }
    /// <summary>
    /// Convert a string to a byte.
    /// </summary>
    /// <param name="_value">a string to convert</param>
    /// <param name="_default">a default value</param>
    /// <returns>a converted value</returns>
    public static byte ParamFontGdiCharset        (
              string _value,
              byte _default
      ) {
      return (byte)LorlaRel.NDK.Units.GisParams.ParamFontCharset(_value, (Elrevia.Vcl.TFontCharset)_default);
    }
    /// <summary>
    /// Convert a byte to a string.
    /// </summary>
    /// <param name="_value">a value to convert</param>
    /// <returns>a converted string</returns>
    public static string ConstructParamFontGdiCharset(
              byte _value
      ) {
      return LorlaRel.NDK.Units.GisParams.ConstructParamFontCharset((Elrevia.Vcl.TFontCharset)_value);
    }
    /// <summary>
    /// Convert a string to an integer value.
    /// </summary>
    /// <param name="_value">a string to convert</param>
    /// <param name="_default">a default value</param>
    /// <returns>a converted value</returns>
    public static int ParamInteger                (
              string _value,
              int _default
      ) {
      return LorlaRel.NDK.Units.GisParams.ParamInteger(_value, _default);
    }
    /// <summary>
    /// Convert an integer value to a string.
    /// </summary>
    /// <param name="_value">a value to convert</param>
    /// <returns>a converted string</returns>
    public static string ConstructParamInteger    (
              int _value
      ) {
      return LorlaRel.NDK.Units.GisParams.ConstructParamInteger(_value);
    }
    /// <summary>
    /// Convert a string to a LorlaRel.NDK.TGIS_MarkerStyle value.
    /// </summary>
    /// <param name="_value">a string to convert</param>
    /// <param name="_default">a default value</param>
    /// <returns>a converted value</returns>
    public static TGIS_MarkerStyle ParamMarker    (
              string _value,
              TGIS_MarkerStyle _default
      ) {
      return LorlaRel.NDK.Units.GisParams.ParamMarker(_value, _default);
    }
    /// <summary>
    /// Convert a TGIS_MarkerStyle value to a string.
    /// </summary>
    /// <param name="_value">a value to convert</param>
    /// <returns>a converted string</returns>
    public static string ConstructParamMarker     (
              TGIS_MarkerStyle _value
      ) {
      return LorlaRel.NDK.Units.GisParams.ConstructParamMarker(_value);
    }
    /// <summary>
    /// Convert a string to a LorlaRel.NDK.TGIS_BrushStyle value.
    /// </summary>
    /// <param name="_value">a string to convert</param>
    /// <param name="_default">a default value</param>
    /// <returns>a converted value</returns>
    public static TGIS_BrushStyle ParamPattern    (
              string _value,
              TGIS_BrushStyle _default
      ) {
      return LorlaRel.NDK.Units.GisParams.ParamPattern(_value, _default);
    }
    /// <summary>
    /// Convert a TGIS_BrushStyle value to a string.
    /// </summary>
    /// <param name="_value">a value to convert</param>
    /// <returns>a converted string</returns>
    public static string ConstructParamPattern    (
              TGIS_BrushStyle _value
      ) {
      return LorlaRel.NDK.Units.GisParams.ConstructParamPattern(_value);
    }
    /// <summary>
    /// Convert a string to a LorlaRel.NDK.TGIS_Symbol value.
    /// </summary>
    /// <param name="_value">a string to convert</param>
    /// <param name="_default">a default value</param>
    /// <returns>a converted value</returns>
    public static TGIS_SymbolAbstract ParamSymbol (
              string _value,
              TGIS_SymbolAbstract _default
      ) {
      return LorlaRel.NDK.Units.GisParams.ParamSymbol(_value, _default);
    }
    /// <summary>
    /// Convert a string to a LorlaRel.NDK.TGIS_PenStyle value.
    /// </summary>
    /// <param name="_value">a string to convert</param>
    /// <param name="_default">a default value</param>
    /// <returns>a converted value</returns>
    public static TGIS_PenStyle ParamPen          (
              string _value,
              TGIS_PenStyle _default
      ) {
      return LorlaRel.NDK.Units.GisParams.ParamPen(_value, _default);
    }
    /// <summary>
    /// Convert a TGIS_PenStyle value to a string.
    /// </summary>
    /// <param name="_value">a value to convert</param>
    /// <returns>a converted string</returns>
    public static string ConstructParamPen        (
              TGIS_PenStyle _value
      ) {
      return LorlaRel.NDK.Units.GisParams.ConstructParamPen(_value);
    }
    /// <summary>
    /// Convert a string to a double value.
    /// </summary>
    /// <param name="_value">a string to convert</param>
    /// <param name="_default">a default value</param>
    /// <returns>a converted value</returns>
    public static double ParamFloat               (
              string _value,
              double _default
      ) {
      return LorlaRel.NDK.Units.GisParams.ParamFloat(_value, _default);
    }
    /// <summary>
    /// Convert a double value to a string.
    /// </summary>
    /// <param name="_value">a value to convert</param>
    /// <returns>a converted string</returns>
    public static string ConstructParamFloat      (
              double _value
      ) {
      return LorlaRel.NDK.Units.GisParams.ConstructParamFloat(_value);
    }
    /// <summary>
    /// Convert a string to a string value.
    /// </summary>
    /// <param name="_value">a string to convert</param>
    /// <param name="_default">a default value</param>
    /// <returns>a converted value</returns>
    public static string ParamString              (
              string _value,
              string _default
      ) {
      return LorlaRel.NDK.Units.GisParams.ParamString(_value, _default);
    }
    /// <summary>
    /// Convert a string value to a string.
    /// </summary>
    /// <param name="_value">a value to convert</param>
    /// <returns>a converted string</returns>
    public static string ConstructParamString     (
              string _value
      ) {
      return LorlaRel.NDK.Units.GisParams.ConstructParamString(_value);
    }
    /// <summary>
    /// Convert a string to a TGIS_LabelPositions value.
    /// </summary>
    /// <param name="_value">a string to convert</param>
    /// <param name="_default">a default value</param>
    /// <returns>a converted value</returns>
    public static TGIS_LabelPositions ParamPosition(
              string _value,
              TGIS_LabelPositions _default
      ) {
      return LorlaRel.NDK.Units.GisParams.ParamPosition(_value, _default);
    }
    /// <summary>
    /// Convert a TGIS_LabelPositions value to a string.
    /// </summary>
    /// <param name="_value">a value to convert</param>
    /// <returns>a converted string</returns>
    public static string ConstructParamPosition  (
              TGIS_LabelPositions _value
      ) {
      return LorlaRel.NDK.Units.GisParams.ConstructParamPosition(_value);
    }
    /// <summary>
    /// Convert a string to a TGIS_Units value.
    /// </summary>
    /// <param name="_value">a string to convert</param>
    /// <param name="_default">a default value</param>
    /// <returns>a converted value</returns>
    public static TGIS_Units ParamUnits           (
              string _value,
              TGIS_Units _default
      ) {
      return LorlaRel.NDK.Units.GisParams.ParamUnits(_value, _default);
    }
    /// <summary>
    /// Convert a TGIS_Units value to a string.
    /// </summary>
    /// <param name="_value">a value to convert</param>
    /// <returns>a converted string</returns>
    public static string ConstructParamUnits      (
              TGIS_Units _value
      ) {
      return LorlaRel.NDK.Units.GisParams.ConstructParamUnits(_value);
    }
    /// <summary>
    /// Design Topology to always force shape if open multilines and multipolygons.
    /// </summary>
    /// <param name="_mode">true to force, false otherwise</param>
    public static void GisTopologyForceShapeFixing(
              bool _mode
      ) {
      LorlaRel.NDK.Units.GisTopology.GisTopologyForceShapeFixing(_mode);
    }
    /// <summary>
    /// Convert a System.Drawing.Color to a UInt32.
    /// </summary>
    /// <param name="_color">a color to convert</param>
    /// <returns>a UInt32</returns>
    public static UInt32 ConvertColor(
              Color _color
      ) {
      return (UInt32)LorlaRel.NDK.Units.GisDefs.ConvertColor(_color);
    }
    /// <summary>
    /// Convert a UInt32 to a System.Drawing.Color.
    /// </summary>
    /// <param name="_color">a UInt32 to convert</param>
    /// <returns>a Color</returns>
    public static Color ConvertColor(
              UInt32 _color
      ) {
      return LorlaRel.NDK.Units.GisDefs.ConvertColor((Elrevia.Vcl.TColor)_color);
    }
    protected internal static TGIS_DatumList getDatumList(){
      return LorlaRel.NDK.Units.GisDatums.DatumList;
    }
    protected internal static TGIS_ProjectionList getProjectionList(){
      return LorlaRel.NDK.Units.GisProjections.ProjectionList;
    }
    protected internal static TGIS_SymbolList getSymbolList(){
      return LorlaRel.NDK.Units.GisSymbol.SymbolList;
    }
    protected internal static TGIS_PasswordList getGisPasswordList(){
      return LorlaRel.NDK.Units.GisDefs.GisPasswordList();
    }
    protected internal static TGIS_PasswordList getGisKeyList(){
      return LorlaRel.NDK.Units.GisDefs.GisKeyList();
    }
    /// <summary>
    /// Global datum list with EPSG identifier as index.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public static TGIS_DatumList DatumList { get {
      return getDatumList();
    } }
    /// <summary>
    /// Global projection list with EPSG identifier as index.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public static TGIS_ProjectionList ProjectionList { get {
      return getProjectionList();
    } }
    /// <summary>
    /// Global symbol list used by TMS Support.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public static TGIS_SymbolList SymbolList { get {
      return getSymbolList();
    } }
    /// <summary>
    /// List of passwords.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public static TGIS_PasswordList GisPasswordList { get {
      return getGisPasswordList();
    } }
    /// <summary>
    /// List of keys.
    /// </summary>
    [System.ComponentModel.Browsable(false)]
    public static TGIS_PasswordList GisKeyList { get {
      return getGisKeyList();
    } }
    public void Free(){
      TObjectHelper.Free(this);
    }
    public ClassRef ClassType(){
      return TObjectHelper.ClassType(this);
    }
    [TMethodAttribute(4u)]
    public static string ClassName(ClassReference Self){
      return TObjectHelper.ClassName(Self);
    }
    [TMethodAttribute(4u)]
    public static bool ClassNameIs(ClassReference Self, string Name){
      return TObjectHelper.ClassNameIs(Self, Name);
    }
    [TMethodAttribute(4u)]
    public static ClassRef ClassParent(ClassReference Self){
      return TObjectHelper.ClassParent(Self);
    }
    [TMethodAttribute(4u)]
    public static Type ClassInfo(ClassReference Self){
      return TObjectHelper.ClassInfo(Self);
    }
    [TMethodAttribute(4u)]
    public static bool InheritsFrom(ClassReference Self, ClassRef AClass){
      return TObjectHelper.InheritsFrom(Self, AClass);
    }
    [TMethodAttribute(4u)]
    public static System.Reflection.MemberInfo MethodAddress(ClassReference Self, string AName){
      return TObjectHelper.MethodAddress(Self, AName);
    }
    [TMethodAttribute(4u)]
    public static string MethodName(ClassReference Self, System.Reflection.MemberInfo ACode){
      return TObjectHelper.MethodName(Self, ACode);
    }
    public Object FieldAddress(string AName){
      return TObjectHelper.FieldAddress(this, AName);
    }
    public void Dispatch(ref Object Message){
      TObjectHelper.Dispatch(this, ref Message);
    }
    [CLSCompliant(false)]
    [ComVisible(false)]
    public class ClassReference : ClassRef {
      public static ClassReference SharedInstance;
      public ClassReference() {
        FInstanceTypeHandle = typeof(TGIS_Utils).TypeHandle;
      }
      static ClassReference(){
        SharedInstance = new ClassReference();
        RuntimeHelpers.RunClassConstructor(typeof(TGIS_Utils).TypeHandle);
      }
      virtual public Object CreateInstance(){
  TGIS_Utils Result ;
  Result = new TGIS_Utils() ;
        return Result;
      }
    }
  }
}
