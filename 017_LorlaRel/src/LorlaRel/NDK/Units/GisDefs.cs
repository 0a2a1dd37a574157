/*
 * Provides the kernel's static helpers: number and text conversion, code-page and colour
 * conversion, 2D and 3D point and segment geometry, extents, latitude and longitude text,
 * file-path handling and SQL-parameter and template text. Extents use an inverted GisNoWorld
 * sentinel, so that a union can start from GisNoWorld and absorb any real extent through
 * GisMaxExtent. The only shared state is the password and key lists, created on first request and
 * shared by every caller afterwards. ChangeDir and RestoreDir work as a pair around the
 * process-wide current directory. ReadSQLParamsFromPath feeds GetSQLParamFromPath, and
 * TemplateProducer looks a token up in its list before it asks the callback.
 */
#pragma warning disable 1591
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using Elrevia.Vcl;

namespace LorlaRel.NDK
{
  /// <summary>Resolves a token of a template (see GisDefs.TemplateProducer) to its text.</summary>
  public delegate string TTemplateProducerCallBack(string _token);

  /// <summary>List of keys: a password list under its own name.</summary>
  public class TGIS_KeyList : TGIS_PasswordList
  {
  }
}

namespace LorlaRel.NDK.Units
{
  /// <summary>
  ///   The GisDefs unit: the kernel's basic definitions (points, extents, paths, colours, SQL
  ///   helpers). TGIS_Utils forwards to it.
  /// </summary>
  public sealed class GisDefs
  {
    // Bounds of the world: the whole world spans them, the empty ("no") world is inverted.
    private const double WorldMax = 1E38;

    /// <summary>
    /// Each pattern is a DE-9IM relate matrix read row by row: the interior, boundary and exterior
    /// of the first shape against the same three of the second; T asks for a non-empty
    /// intersection, F for an empty one and * allows either.
    /// </summary>
    public const string GIS_RELATE_DISJOINT = "FF*FF****";
    public const string GIS_RELATE_CONTAINS = "T*****FF*";
    /// <summary>
    /// Interiors must not meet, while the first shape's interior must meet the second shape's
    /// boundary.
    /// </summary>
    public const string GIS_RELATE_TOUCH = "FT*******";
    /// <summary>
    /// Only the fourth cell, the first shape's boundary against the second shape's interior, must
    /// be non-empty.
    /// </summary>
    public const string GIS_RELATE_INTERSECT3 = "***T*****";
    /// <summary>
    /// Only the fifth cell, boundary against boundary, must be non-empty.
    /// </summary>
    public const string GIS_RELATE_INTERSECT_BOUNDARY_BOUNDARY = "****T****";
    /// <summary>
    /// Same as the pattern above, plus F in the first cell: the interiors stay apart while the
    /// boundaries meet.
    /// </summary>
    public const string GIS_RELATE_TOUCH_BOUNDARY_BOUNDARY = "F***T****";

    /// <summary>
    /// Created lazily by GisPasswordList and GisKeyList. After the first call every caller gets the
    /// same instance.
    /// </summary>
    private static TGIS_PasswordList passwordList;
    private static TGIS_KeyList keyList;

    static GisDefs()
    {
      // Forces the static constructor of GisBaseObject to run before the first use of any GisDefs
      // member.
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisBaseObject).TypeHandle);
    }

    // ---------------------------------------------------------------- objects

    /// <summary>Frees an object (if any) and clears the reference.</summary>
    public static void FreeObject<T>(ref T _obj) where T : class
    {
      // The caller's reference is cleared before Dispose runs, so the variable is already null
      // even if Dispose throws. An object that is not IDisposable is only dropped.
      IDisposable d = _obj as IDisposable;
      _obj = null;
      if (d != null) d.Dispose();
    }

    public static TGIS_PasswordList GisPasswordList()
    {
      // The first call creates the list; later calls return that same instance. The key list below
      // is a separate object.
      if (passwordList == null) passwordList = new TGIS_PasswordList();
      return passwordList;
    }

    public static TGIS_KeyList GisKeyList()
    {
      if (keyList == null) keyList = new TGIS_KeyList();
      return keyList;
    }

    // ---------------------------------------------------------------- numbers and strings

    /// <summary>Converts a number written with a dot as decimal separator.</summary>
    public static double DotStrToFloat(string _str)
    {
      // Null or empty text gives 0. Surrounding whitespace is trimmed and a comma is read as the
      // decimal point, so "3,25" gives 3.25. Text that is not a number makes double.Parse throw
      // FormatException.
      if (string.IsNullOrEmpty(_str)) return 0;
      return double.Parse(_str.Trim().Replace(',', '.'), NumberStyles.Float, CultureInfo.InvariantCulture);
    }

    /// <summary>Writes a number with a dot as decimal separator.</summary>
    public static string DotFloatToStr(double _val)
    {
      // The "R" format round-trips: reading the text back through DotStrToFloat gives the same
      // double, for example 0.1 is written as "0.1".
      return _val.ToString("R", CultureInfo.InvariantCulture);
    }

    /// <summary>Converts a database value to a plain value: null and DBNull become null.</summary>
    public static object ConvertVar(object _val)
    {
      if (_val == null || _val is DBNull) return null;
      return _val;
    }

    /// <summary>
    /// When either value is NaN the comparison is false and _val2 is returned; GisDMax behaves the
    /// same way.
    /// </summary>
    public static double GisDMin(double _val1, double _val2) { return _val1 < _val2 ? _val1 : _val2; }

    public static double GisDMax(double _val1, double _val2) { return _val1 > _val2 ? _val1 : _val2; }

    /// <summary>Compares two variant values (TListSortCompare): numbers by value, the rest as text.</summary>
    public static int CompareVariantValues(object _item1, object _item2)
    {
      // Null and DBNull sort before every other value, and two of them compare equal.
      if (_item1 == null || _item1 is DBNull) return (_item2 == null || _item2 is DBNull) ? 0 : -1;
      if (_item2 == null || _item2 is DBNull) return 1;
      // Numbers are compared by value, with bool counted as a number and true taken as 1. So 2
      // sorts before 10.5, whereas as text "10.5" would sort before "2".
      if (IsNumber(_item1) && IsNumber(_item2))
        return Convert.ToDouble(_item1).CompareTo(Convert.ToDouble(_item2));
      // Two DateTime values compare by time. A mixed pair, such as a number and a string, falls
      // through to the text comparison.
      if (_item1 is DateTime && _item2 is DateTime) return ((DateTime)_item1).CompareTo((DateTime)_item2);
      // Ordinal comparison of invariant-culture text, so the int 5 and the string "5" compare
      // equal.
      return string.CompareOrdinal(Convert.ToString(_item1, CultureInfo.InvariantCulture), Convert.ToString(_item2, CultureInfo.InvariantCulture));
    }

    private static bool IsNumber(object _v)
    {
      return _v is byte || _v is sbyte || _v is short || _v is ushort || _v is int || _v is uint
          || _v is long || _v is ulong || _v is float || _v is double || _v is decimal || _v is bool;
    }

    /// <summary>Default value of a field of the given type.</summary>
    public static object GisDefaultField(TGIS_FieldType _type)
    {
      // Number gives a boxed int and Float gives a boxed double, so code that unboxes must expect
      // the matching type. A type with no case here gives null.
      switch (_type)
      {
        case TGIS_FieldType.gisFieldTypeString: return "";
        case TGIS_FieldType.gisFieldTypeNumber: return 0;
        case TGIS_FieldType.gisFieldTypeFloat: return 0.0;
        case TGIS_FieldType.gisFieldTypeBoolean: return false;
        case TGIS_FieldType.gisFieldTypeDate: return DateTime.MinValue;
        default: return null;
      }
    }

    /// <summary>Removes the quote character around a text.</summary>
    public static string GetDequotedStr(string _str, char _quote)
    {
      // Null gives "". The text is trimmed even when it is not quoted. Quotes are removed only
      // when the same quote character sits at both ends, and doubled quotes inside collapse, so
      // 'it''s' becomes it's. A lone quote character (length 1) is returned as it is.
      if (_str == null) return "";
      string s = _str.Trim();
      if (s.Length >= 2 && s[0] == _quote && s[s.Length - 1] == _quote)
        return s.Substring(1, s.Length - 2).Replace(new string(_quote, 2), new string(_quote, 1));
      return s;
    }

    /// <summary>
    /// Environment.TickCount turns negative after about 24.9 days. Cast to uint it keeps counting
    /// up until it wraps to 0 after about 49.7 days, and the difference of two readings taken in
    /// uint arithmetic stays right across that wrap.
    /// </summary>
    public static uint SystemTickCount() { return (uint)Environment.TickCount; }

    public static string SystemErrorMessage()
    {
      // Reads the last error left by a P/Invoke declared with SetLastError, such as LoadLibraryW
      // below. It must be called straight after the failing call, before another such call
      // overwrites the error.
      return new System.ComponentModel.Win32Exception(Marshal.GetLastWin32Error()).Message;
    }

    // ---------------------------------------------------------------- code pages

    public static int GisSystemCodePage() { return Encoding.Default.CodePage; }

    /// <summary>Converts a text read in one code page into the other code page.</summary>
    public static string ConvertStr2StrCP(string _str, int _inCodePage, int _outCodePage)
    {
      // Null or empty text, equal pages, or a page of zero or below return the input unchanged.
      if (string.IsNullOrEmpty(_str) || _inCodePage == _outCodePage || _inCodePage <= 0 || _outCodePage <= 0)
        return _str;
      // Encoding.GetEncoding throws when the platform does not know the code page.
      Encoding src = Encoding.GetEncoding(_inCodePage);
      Encoding dst = Encoding.GetEncoding(_outCodePage);
      // The text is encoded into bytes with the input page and those bytes are decoded with the
      // output page. Characters the input page cannot encode come out as that encoding's fallback
      // character.
      return dst.GetString(src.GetBytes(_str));
    }

    /// <summary>The value of an ADO field, text converted between code pages.</summary>
    public static object ConvertADOFieldCP(object _field, int _inCodePage, int _outCodePage)
    {
      // The value is read through a public Value property found by reflection, so the field object
      // must have one. A null field gives null.
      object val = _field == null ? null : _field.GetType().GetProperty("Value").GetValue(_field, null);
      string s = val as string;
      // Only string values are converted between code pages. Any other value goes through
      // ConvertVar, so DBNull becomes null.
      if (s != null) return ConvertStr2StrCP(s, _inCodePage, _outCodePage);
      return ConvertVar(val);
    }

    // ---------------------------------------------------------------- colours

    /// <summary>A colour without the system-colour and alpha bits.</summary>
    public static TColor GisSafeColor(TColor _color)
    {
      // A system colour (0x80000000 | index) is resolved to its RGB value.
      return (TColor)(ColorTranslator.ToWin32(ColorTranslator.FromOle((int)_color)) & 0xFFFFFF);
    }

    /// <summary>
    /// The alpha channel of the Color is dropped, for example Color.Red gives 0x0000FF.
    /// </summary>
    public static TColor GisSafeColor(Color _color) { return ConvertColor(_color); }

    public static Color ConvertColor(TColor _color)
    {
      // TColor keeps red in the low byte, green in the next and blue in bits 16 to 23, so 0x0080FF
      // gives R 255, G 128, B 0. The top byte is masked off here, so a system colour is not
      // resolved the way GisSafeColor(TColor) resolves it.
      int c = (int)_color & 0xFFFFFF;
      return Color.FromArgb(c & 0xFF, (c >> 8) & 0xFF, (c >> 16) & 0xFF);
    }

    public static TColor ConvertColor(Color _color)
    {
      // Packs the channels back into the same low-byte-red order, without alpha.
      return (TColor)(_color.R | (_color.G << 8) | (_color.B << 16));
    }

    /// <summary>
    /// RGBToColor(255, 0, 0) gives 0x0000FF.
    /// </summary>
    public static TColor RGBToColor(byte _r, byte _g, byte _b) { return (TColor)(_r | (_g << 8) | (_b << 16)); }

    /// <summary>The colour at _value between _val1 (_color1) and _val2 (_color2).</summary>
    public static TColor GradientColor(TColor _color1, TColor _color2, double _val1, double _val2, double _value)
    {
      // f is the fraction of the way from _val1 to _val2. Equal bounds give f 0, which yields
      // _color1. Clamping makes values outside the range give the end colours.
      double f = (_val2 == _val1) ? 0 : (_value - _val1) / (_val2 - _val1);
      if (f < 0) f = 0; else if (f > 1) f = 1;
      // Both colours pass through GisSafeColor first, so system colours are blended by their RGB
      // values.
      int c1 = (int)GisSafeColor(_color1), c2 = (int)GisSafeColor(_color2), res = 0;
      // Shifts of 0, 8 and 16 step through red, green and blue, and each channel is interpolated
      // on its own.
      for (int shift = 0; shift <= 16; shift += 8)
      {
        int a = (c1 >> shift) & 0xFF, b = (c2 >> shift) & 0xFF;
        // Example: black to 0x0000FF with f 0.5 gives red Math.Round(127.5) = 128 (round half to
        // even keeps 128), so the result is 0x000080.
        res |= ((int)Math.Round(a + (b - a) * f) & 0xFF) << shift;
      }
      return (TColor)res;
    }

    // ---------------------------------------------------------------- screen geometry

    public static Point ConvertPoint(int _x, int _y) { return new Point(_x, _y); }

    public static Rectangle ConvertRect(int _left, int _top, int _right, int _bottom)
    {
      return Rectangle.FromLTRB(_left, _top, _right, _bottom);
    }

    public static Point GisTPoint2Point(TPoint _pt) { return new Point(_pt.X, _pt.Y); }

    /// <summary>True when a label position includes the given position.</summary>
    public static bool GisLabelPosition(TGIS_LabelPositions _positions, TGIS_LabelPositions _position)
    {
      // Undefined never matches. Otherwise the flags are ANDed, so true means _positions shares at
      // least one bit with _position.
      if (_positions == TGIS_LabelPositions.gisLabelPositionUndefined) return false;
      return ((short)_positions & (short)_position) != 0;
    }

    // ---------------------------------------------------------------- points

    public static TGIS_Point GisPoint(double _x, double _y)
    {
      // TGIS_Point is a struct assigned field by field; the result is a copy.
      TGIS_Point p; p.X = _x; p.Y = _y; return p;
    }

    public static TGIS_Point3D GisPoint3D(double _x, double _y, double _z, double _m)
    {
      TGIS_Point3D p; p.X = _x; p.Y = _y; p.Z = _z; p.M = _m; return p;
    }

    /// <summary>
    /// Z and M are set to 0.
    /// </summary>
    public static TGIS_Point3D GisPoint3DFrom2D(TGIS_Point _ptg) { return GisPoint3D(_ptg.X, _ptg.Y, 0, 0); }

    public static TGIS_Point GisPoint2DFrom3D(TGIS_Point3D _ptg) { return GisPoint(_ptg.X, _ptg.Y); }

    /// <summary>
    /// Exact comparison with no tolerance, so points that differ only by rounding are not the same.
    /// </summary>
    public static bool GisIsSamePoint(TGIS_Point _ptg1, TGIS_Point _ptg2) { return _ptg1.X == _ptg2.X && _ptg1.Y == _ptg2.Y; }

    public static bool GisIsSamePoint3D(TGIS_Point3D _ptg1, TGIS_Point3D _ptg2)
    {
      // M is not compared.
      return _ptg1.X == _ptg2.X && _ptg1.Y == _ptg2.Y && _ptg1.Z == _ptg2.Z;
    }

    /// <summary>The vector scaled to length 1 (a zero vector is returned as it is); M is kept.</summary>
    public static TGIS_Point3D GisNormalizePoint3D(TGIS_Point3D _ptg)
    {
      double len = Math.Sqrt(_ptg.X * _ptg.X + _ptg.Y * _ptg.Y + _ptg.Z * _ptg.Z);
      // A zero-length vector cannot be scaled and comes back unchanged.
      if (len == 0) return _ptg;
      return GisPoint3D(_ptg.X / len, _ptg.Y / len, _ptg.Z / len, _ptg.M);
    }

    /// <summary>The cross product _ptg1 x _ptg2.</summary>
    public static TGIS_Point3D GisCrossProduct(TGIS_Point3D _ptg1, TGIS_Point3D _ptg2)
    {
      // M of the result is 0. Example: (1,0,0) x (0,1,0) gives (0,0,1).
      return GisPoint3D(_ptg1.Y * _ptg2.Z - _ptg1.Z * _ptg2.Y,
                        _ptg1.Z * _ptg2.X - _ptg1.X * _ptg2.Z,
                        _ptg1.X * _ptg2.Y - _ptg1.Y * _ptg2.X, 0);
    }

    /// <summary>The 4x4 matrix (row vectors) whose rows 0 to 2 are the axes _x, _y and _z.</summary>
    public static double[,] GisRotationMatrix3D(TGIS_Point3D _x, TGIS_Point3D _y, TGIS_Point3D _z)
    {
      // Row 3 and column 3 hold the homogeneous part, with 1 only in the corner.
      return new double[4, 4] {
        { _x.X, _x.Y, _x.Z, 0 },
        { _y.X, _y.Y, _y.Z, 0 },
        { _z.X, _z.Y, _z.Z, 0 },
        { 0,    0,    0,    1 } };
    }

    public static double GisPoint2Point(TGIS_Point _ptg1, TGIS_Point _ptg2)
    {
      double dx = _ptg2.X - _ptg1.X, dy = _ptg2.Y - _ptg1.Y;
      return Math.Sqrt(dx * dx + dy * dy);
    }

    public static double GisPoint2Point3D(TGIS_Point3D _ptg1, TGIS_Point3D _ptg2)
    {
      double dx = _ptg2.X - _ptg1.X, dy = _ptg2.Y - _ptg1.Y, dz = _ptg2.Z - _ptg1.Z;
      return Math.Sqrt(dx * dx + dy * dy + dz * dz);
    }

    public static double GisLineLength(TGIS_Point _lineA, TGIS_Point _lineB) { return GisPoint2Point(_lineA, _lineB); }

    /// <summary>The vector from _ptg1 to _ptg2.</summary>
    public static TGIS_Point GisPointsDelta(TGIS_Point _ptg1, TGIS_Point _ptg2) { return GisPoint(_ptg2.X - _ptg1.X, _ptg2.Y - _ptg1.Y); }

    public static TGIS_Point3D GisPointsDelta3D(TGIS_Point3D _ptg1, TGIS_Point3D _ptg2)
    {
      // The M difference is included along with the coordinates.
      return GisPoint3D(_ptg2.X - _ptg1.X, _ptg2.Y - _ptg1.Y, _ptg2.Z - _ptg1.Z, _ptg2.M - _ptg1.M);
    }

    public static TGIS_Point GisMovePoint(TGIS_Point _ptg, TGIS_Point _delta) { return GisPoint(_ptg.X + _delta.X, _ptg.Y + _delta.Y); }

    public static TGIS_Point3D GisMovePoint3D(TGIS_Point3D _ptg, TGIS_Point3D _delta)
    {
      return GisPoint3D(_ptg.X + _delta.X, _ptg.Y + _delta.Y, _ptg.Z + _delta.Z, _ptg.M + _delta.M);
    }

    /// <summary>Scales _ptg about the reference point _ref.</summary>
    public static TGIS_Point GisScalePoint(TGIS_Point _ref, TGIS_Point _ptg, double _scale)
    {
      // Example: reference (0,0), point (2,4), scale 0.5 gives (1,2). A scale of 1 returns the
      // point, and 0 returns the reference.
      return GisPoint(_ref.X + (_ptg.X - _ref.X) * _scale, _ref.Y + (_ptg.Y - _ref.Y) * _scale);
    }

    public static TGIS_Point3D GisScalePoint3D(TGIS_Point3D _ref, TGIS_Point3D _ptg, double _scale)
    {
      // M is copied from _ptg and not scaled.
      return GisPoint3D(_ref.X + (_ptg.X - _ref.X) * _scale, _ref.Y + (_ptg.Y - _ref.Y) * _scale,
                        _ref.Z + (_ptg.Z - _ref.Z) * _scale, _ptg.M);
    }

    /// <summary>Rotates _ptg about _ref by _angle radians (counter-clockwise).</summary>
    public static TGIS_Point GisRotatePoint(TGIS_Point _ref, TGIS_Point _ptg, double _angle)
    {
      double s = Math.Sin(_angle), c = Math.Cos(_angle), dx = _ptg.X - _ref.X, dy = _ptg.Y - _ref.Y;
      // Standard rotation of the offset from _ref. Example: reference (0,0), point (1,0), angle
      // pi/2 gives about (0,1).
      return GisPoint(_ref.X + dx * c - dy * s, _ref.Y + dx * s + dy * c);
    }

    /// <summary>The point of segment A-B nearest to _ptg.</summary>
    public static TGIS_Point GisPointOnLine(TGIS_Point _lineA, TGIS_Point _lineB, TGIS_Point _ptg)
    {
      // len2 is the squared segment length. A zero-length segment returns A.
      double dx = _lineB.X - _lineA.X, dy = _lineB.Y - _lineA.Y, len2 = dx * dx + dy * dy;
      if (len2 == 0) return _lineA;
      // t is the projection of the point onto the line as a fraction of A-B. Clamping it to 0..1
      // keeps the result on the segment. Example: A (0,0), B (10,0), point (15,5) gives t 1.5,
      // clamped to 1, so the result is (10,0).
      double t = ((_ptg.X - _lineA.X) * dx + (_ptg.Y - _lineA.Y) * dy) / len2;
      if (t < 0) t = 0; else if (t > 1) t = 1;
      return GisPoint(_lineA.X + t * dx, _lineA.Y + t * dy);
    }

    public static TGIS_Point3D GisPointOnLine3D(TGIS_Point3D _lineA, TGIS_Point3D _lineB, TGIS_Point3D _ptg)
    {
      double dx = _lineB.X - _lineA.X, dy = _lineB.Y - _lineA.Y, dz = _lineB.Z - _lineA.Z;
      double len2 = dx * dx + dy * dy + dz * dz;
      if (len2 == 0) return _lineA;
      double t = ((_ptg.X - _lineA.X) * dx + (_ptg.Y - _lineA.Y) * dy + (_ptg.Z - _lineA.Z) * dz) / len2;
      if (t < 0) t = 0; else if (t > 1) t = 1;
      // M is interpolated with the same t, between the M of A and the M of B.
      return GisPoint3D(_lineA.X + t * dx, _lineA.Y + t * dy, _lineA.Z + t * dz, _lineA.M + t * (_lineB.M - _lineA.M));
    }

    public static double GisLine2Point(TGIS_Point _lineA, TGIS_Point _lineB, TGIS_Point _ptg)
    {
      // Distance from the point to its nearest point on the segment, not to the infinite line.
      return GisPoint2Point(GisPointOnLine(_lineA, _lineB, _ptg), _ptg);
    }

    public static double GisLine2Point3D(TGIS_Point3D _lineA, TGIS_Point3D _lineB, TGIS_Point3D _ptg)
    {
      return GisPoint2Point3D(GisPointOnLine3D(_lineA, _lineB, _ptg), _ptg);
    }

    /// <summary>The shortest distance between two segments (0 when they cross).</summary>
    public static double GisLine2Line(TGIS_Point _line1A, TGIS_Point _line1B, TGIS_Point _line2A, TGIS_Point _line2B)
    {
      // Each Cross gives the side on which an endpoint of one segment lies relative to the other
      // segment.
      double d1 = Cross(_line1A, _line1B, _line2A), d2 = Cross(_line1A, _line1B, _line2B);
      double d3 = Cross(_line2A, _line2B, _line1A), d4 = Cross(_line2A, _line2B, _line1B);
      // Strictly opposite signs on both segments mean a proper crossing. Example: (0,0)-(2,2) and
      // (0,2)-(2,0) give d1 4 and d2 -4, so the result is 0. Touching or collinear segments fall
      // to the next step, which gives 0 when an endpoint lies on the other segment.
      if (((d1 > 0 && d2 < 0) || (d1 < 0 && d2 > 0)) && ((d3 > 0 && d4 < 0) || (d3 < 0 && d4 > 0))) return 0;
      // For 2D segments that do not cross, the closest pair always includes an endpoint, so the
      // four endpoint-to-segment distances are enough.
      return Math.Min(Math.Min(GisLine2Point(_line1A, _line1B, _line2A), GisLine2Point(_line1A, _line1B, _line2B)),
                      Math.Min(GisLine2Point(_line2A, _line2B, _line1A), GisLine2Point(_line2A, _line2B, _line1B)));
    }

    private static double Cross(TGIS_Point _a, TGIS_Point _b, TGIS_Point _c)
    {
      // Twice the signed area of triangle a-b-c: positive when c is left of a-to-b, negative when
      // right, 0 when collinear. Example: a (0,0), b (1,0), c (0,1) gives 1.
      return (_b.X - _a.X) * (_c.Y - _a.Y) - (_b.Y - _a.Y) * (_c.X - _a.X);
    }

    /// <summary>The shortest distance between two 3D segments (sampled closest points).</summary>
    public static double GisLine2Line3D(TGIS_Point3D _line1A, TGIS_Point3D _line1B, TGIS_Point3D _line2A, TGIS_Point3D _line2B)
    {
      // u and v are the segment directions; w runs from the start of segment 2 to the start of
      // segment 1.
      TGIS_Point3D u = GisPointsDelta3D(_line1A, _line1B), v = GisPointsDelta3D(_line2A, _line2B), w = GisPointsDelta3D(_line2A, _line1A);
      // den equals |u|^2 |v|^2 - (u.v)^2 and is near zero for parallel segments, which the 1E-12
      // thresholds below catch.
      double a = Dot(u, u), b = Dot(u, v), c = Dot(v, v), d = Dot(u, w), e = Dot(v, w), den = a * c - b * b;
      // s is the parameter of the closest point of the infinite lines, clamped to segment 1. For
      // parallel segments it is fixed at 0.
      double s = den > 1E-12 ? Clamp01((b * e - c * d) / den) : 0;
      // t is the point of segment 2 nearest the point at s, clamped to its ends.
      double t = c > 1E-12 ? Clamp01((b * s + e) / c) : 0;
      // s is recomputed from the clamped t, so that when t hit an end, s moves to the point of
      // segment 1 nearest that end.
      s = a > 1E-12 ? Clamp01((b * t - d) / a) : 0;
      TGIS_Point3D p = GisPoint3D(_line1A.X + s * u.X, _line1A.Y + s * u.Y, _line1A.Z + s * u.Z, 0);
      TGIS_Point3D q = GisPoint3D(_line2A.X + t * v.X, _line2A.Y + t * v.Y, _line2A.Z + t * v.Z, 0);
      return GisPoint2Point3D(p, q);
    }

    private static double Dot(TGIS_Point3D _a, TGIS_Point3D _b) { return _a.X * _b.X + _a.Y * _b.Y + _a.Z * _b.Z; }

    private static double Clamp01(double _v) { return _v < 0 ? 0 : (_v > 1 ? 1 : _v); }

    /// <summary>The circle through three points, as a centre, a radius and start/stop angles.</summary>
    public static bool GisCircleFrom3Points(TGIS_Point _ptg1, TGIS_Point _ptg2, TGIS_Point _ptg3,
      ref TGIS_Point _center, ref double _radius, ref double _start, ref double _stop)
    {
      // d is zero for collinear points, which have no circle. Then false is returned and the ref
      // arguments are left untouched.
      double d = 2 * (_ptg1.X * (_ptg2.Y - _ptg3.Y) + _ptg2.X * (_ptg3.Y - _ptg1.Y) + _ptg3.X * (_ptg1.Y - _ptg2.Y));
      if (Math.Abs(d) < 1E-12) return false;
      double s1 = _ptg1.X * _ptg1.X + _ptg1.Y * _ptg1.Y, s2 = _ptg2.X * _ptg2.X + _ptg2.Y * _ptg2.Y, s3 = _ptg3.X * _ptg3.X + _ptg3.Y * _ptg3.Y;
      // Circumcentre from the standard formula. Example: (1,0), (0,1), (-1,0) give d 4 and centre
      // (0,0), radius 1, start 0, stop pi.
      _center = GisPoint((s1 * (_ptg2.Y - _ptg3.Y) + s2 * (_ptg3.Y - _ptg1.Y) + s3 * (_ptg1.Y - _ptg2.Y)) / d,
                         (s1 * (_ptg3.X - _ptg2.X) + s2 * (_ptg1.X - _ptg3.X) + s3 * (_ptg2.X - _ptg1.X)) / d);
      _radius = GisPoint2Point(_center, _ptg1);
      // Angles come from Atan2 in -pi..pi: start is at the first point and stop at the third. The
      // second point only fixes the centre.
      _start = Math.Atan2(_ptg1.Y - _center.Y, _ptg1.X - _center.X);
      _stop = Math.Atan2(_ptg3.Y - _center.Y, _ptg3.X - _center.X);
      return true;
    }

    /// <summary>Radians to a compass bearing text (degrees clockwise from north).</summary>
    public static string GisRadToCompass(double _angle)
    {
      // Turns a counter-clockwise angle from east into a clockwise bearing from north: angle 0
      // gives 90, pi/2 gives 0.
      double deg = 90 - _angle * 180 / Math.PI;
      // The % operator keeps the sign of the dividend, so a negative result is lifted into 0..360.
      // For example, angle pi gives -90, which becomes 270.
      deg = deg % 360; if (deg < 0) deg += 360;
      // Up to two decimals, then a degree sign, so 45.5 gives "45.5°".
      return deg.ToString("0.##", CultureInfo.InvariantCulture) + "\u00B0";
    }

    // ---------------------------------------------------------------- extents

    public static TGIS_Extent GisExtent(double _xmin, double _ymin, double _xmax, double _ymax)
    {
      TGIS_Extent e; e.XMin = _xmin; e.YMin = _ymin; e.XMax = _xmax; e.YMax = _ymax; return e;
    }

    public static TGIS_Extent3D GisExtent3D(double _xmin, double _ymin, double _zmin, double _xmax, double _ymax, double _zmax)
    {
      TGIS_Extent3D e; e.XMin = _xmin; e.YMin = _ymin; e.ZMin = _zmin; e.XMax = _xmax; e.YMax = _ymax; e.ZMax = _zmax; return e;
    }

    public static TGIS_Extent3D GisExtent3DFrom2D(TGIS_Extent _ext) { return GisExtent3D(_ext.XMin, _ext.YMin, 0, _ext.XMax, _ext.YMax, 0); }

    public static TGIS_Extent GisExtent2DFrom3D(TGIS_Extent3D _ext) { return GisExtent(_ext.XMin, _ext.YMin, _ext.XMax, _ext.YMax); }

    /// <summary>
    /// Spans -1E38 to 1E38 on both axes.
    /// </summary>
    public static TGIS_Extent GisWholeWorld() { return GisExtent(-WorldMax, -WorldMax, WorldMax, WorldMax); }

    public static TGIS_Extent3D GisWholeWorld3D() { return GisExtent3D(-WorldMax, -WorldMax, -WorldMax, WorldMax, WorldMax, WorldMax); }

    /// <summary>The empty extent: inverted, so that GisMaxExtent with any extent gives that extent.</summary>
    public static TGIS_Extent GisNoWorld() { return GisExtent(WorldMax, WorldMax, -WorldMax, -WorldMax); }

    public static TGIS_Extent3D GisNoWorld3D() { return GisExtent3D(WorldMax, WorldMax, WorldMax, -WorldMax, -WorldMax, -WorldMax); }

    /// <summary>
    /// Exact equality with GisWholeWorld; an extent that is merely larger or nearly equal does not
    /// count.
    /// </summary>
    public static bool GisIsWholeWorld(TGIS_Extent _extent) { return GisIsSameExtent(_extent, GisWholeWorld()); }

    public static bool GisIsWholeWorld3D(TGIS_Extent3D _extent) { return GisIsSameExtent3D(_extent, GisWholeWorld3D()); }

    /// <summary>
    /// Any inverted axis makes the extent empty, not only GisNoWorld itself. A zero-width extent
    /// such as a single point is still valid.
    /// </summary>
    public static bool GisIsNoWorld(TGIS_Extent _extent) { return _extent.XMin > _extent.XMax || _extent.YMin > _extent.YMax; }

    public static bool GisIsNoWorld3D(TGIS_Extent3D _extent)
    {
      return _extent.XMin > _extent.XMax || _extent.YMin > _extent.YMax || _extent.ZMin > _extent.ZMax;
    }

    public static bool GisIsSameExtent(TGIS_Extent _e1, TGIS_Extent _e2)
    {
      return _e1.XMin == _e2.XMin && _e1.YMin == _e2.YMin && _e1.XMax == _e2.XMax && _e1.YMax == _e2.YMax;
    }

    public static bool GisIsSameExtent3D(TGIS_Extent3D _e1, TGIS_Extent3D _e2)
    {
      return _e1.XMin == _e2.XMin && _e1.YMin == _e2.YMin && _e1.ZMin == _e2.ZMin
          && _e1.XMax == _e2.XMax && _e1.YMax == _e2.YMax && _e1.ZMax == _e2.ZMax;
    }

    public static double GisExtentArea(TGIS_Extent _extent)
    {
      // Empty extents have no area instead of a negative one.
      if (GisIsNoWorld(_extent)) return 0;
      return (_extent.XMax - _extent.XMin) * (_extent.YMax - _extent.YMin);
    }

    public static double GisExtentArea3D(TGIS_Extent3D _extent)
    {
      if (GisIsNoWorld3D(_extent)) return 0;
      // Only X and Y are used; Z does not enter the area.
      return (_extent.XMax - _extent.XMin) * (_extent.YMax - _extent.YMin);
    }

    /// <summary>Volume of a 2D extent: a flat box has none.</summary>
    public static double GisExtentCubature(TGIS_Extent _extent) { return 0; }

    public static double GisExtentCubature3D(TGIS_Extent3D _extent)
    {
      if (GisIsNoWorld3D(_extent)) return 0;
      // The XY area times the Z depth.
      return GisExtentArea3D(_extent) * (_extent.ZMax - _extent.ZMin);
    }

    /// <summary>The extent that holds both.</summary>
    public static TGIS_Extent GisMaxExtent(TGIS_Extent _e1, TGIS_Extent _e2)
    {
      // An empty extent adds nothing, which lets a union start from GisNoWorld.
      if (GisIsNoWorld(_e1)) return _e2;
      if (GisIsNoWorld(_e2)) return _e1;
      // Example: (0,0,1,1) with (2,2,3,3) gives (0,0,3,3).
      return GisExtent(Math.Min(_e1.XMin, _e2.XMin), Math.Min(_e1.YMin, _e2.YMin), Math.Max(_e1.XMax, _e2.XMax), Math.Max(_e1.YMax, _e2.YMax));
    }

    public static TGIS_Extent3D GisMaxExtent3D(TGIS_Extent3D _e1, TGIS_Extent3D _e2)
    {
      if (GisIsNoWorld3D(_e1)) return _e2;
      if (GisIsNoWorld3D(_e2)) return _e1;
      return GisExtent3D(Math.Min(_e1.XMin, _e2.XMin), Math.Min(_e1.YMin, _e2.YMin), Math.Min(_e1.ZMin, _e2.ZMin),
                         Math.Max(_e1.XMax, _e2.XMax), Math.Max(_e1.YMax, _e2.YMax), Math.Max(_e1.ZMax, _e2.ZMax));
    }

    public static bool GisIsCommonExtent(TGIS_Extent _e1, TGIS_Extent _e2)
    {
      // Comparisons are inclusive, so extents that only touch along an edge count as common.
      if (GisIsNoWorld(_e1) || GisIsNoWorld(_e2)) return false;
      return _e1.XMin <= _e2.XMax && _e1.XMax >= _e2.XMin && _e1.YMin <= _e2.YMax && _e1.YMax >= _e2.YMin;
    }

    public static bool GisIsCommonExtent3D(TGIS_Extent3D _e1, TGIS_Extent3D _e2)
    {
      // The 2D test also rejects empty XY extents. Z overlap is inclusive as well.
      return GisIsCommonExtent(GisExtent2DFrom3D(_e1), GisExtent2DFrom3D(_e2)) && _e1.ZMin <= _e2.ZMax && _e1.ZMax >= _e2.ZMin;
    }

    /// <summary>The intersection of two extents; GisNoWorld when they do not meet.</summary>
    public static TGIS_Extent GisCommonExtent(TGIS_Extent _e1, TGIS_Extent _e2)
    {
      if (!GisIsCommonExtent(_e1, _e2)) return GisNoWorld();
      // Example: (0,0,2,2) and (1,1,3,3) give (1,1,2,2). Extents touching at x = 1 give a
      // zero-width extent, not GisNoWorld.
      return GisExtent(Math.Max(_e1.XMin, _e2.XMin), Math.Max(_e1.YMin, _e2.YMin), Math.Min(_e1.XMax, _e2.XMax), Math.Min(_e1.YMax, _e2.YMax));
    }

    public static TGIS_Extent3D GisCommonExtent3D(TGIS_Extent3D _e1, TGIS_Extent3D _e2)
    {
      if (!GisIsCommonExtent3D(_e1, _e2)) return GisNoWorld3D();
      return GisExtent3D(Math.Max(_e1.XMin, _e2.XMin), Math.Max(_e1.YMin, _e2.YMin), Math.Max(_e1.ZMin, _e2.ZMin),
                         Math.Min(_e1.XMax, _e2.XMax), Math.Min(_e1.YMax, _e2.YMax), Math.Min(_e1.ZMax, _e2.ZMax));
    }

    /// <summary>True when _e1 lies wholly within _e2.</summary>
    public static bool GisIsContainExtent(TGIS_Extent _e1, TGIS_Extent _e2)
    {
      if (GisIsNoWorld(_e1) || GisIsNoWorld(_e2)) return false;
      // Inclusive bounds, so equal extents contain each other. _e1 is the inner extent here.
      return _e1.XMin >= _e2.XMin && _e1.XMax <= _e2.XMax && _e1.YMin >= _e2.YMin && _e1.YMax <= _e2.YMax;
    }

    public static bool GisIsContainExtent3D(TGIS_Extent3D _e1, TGIS_Extent3D _e2)
    {
      return GisIsContainExtent(GisExtent2DFrom3D(_e1), GisExtent2DFrom3D(_e2)) && _e1.ZMin >= _e2.ZMin && _e1.ZMax <= _e2.ZMax;
    }

    /// <summary>True when _e1 contains what it shares with _e2, i.e. their intersection is _e2.</summary>
    public static bool GisContainExtent(TGIS_Extent _e1, TGIS_Extent _e2)
    {
      // The argument order is the opposite of GisIsContainExtent: true when _e2 lies within _e1,
      // for example _e1 (0,0,10,10) and _e2 (2,2,3,3). The exact comparison holds because Math.Max
      // and Math.Min return the input values unchanged.
      return GisIsCommonExtent(_e1, _e2) && GisIsSameExtent(GisCommonExtent(_e1, _e2), _e2);
    }

    public static TGIS_Point GisCenterPoint(TGIS_Extent _extent)
    {
      // For GisNoWorld the centre comes out as (0,0).
      return GisPoint((_extent.XMin + _extent.XMax) / 2, (_extent.YMin + _extent.YMax) / 2);
    }

    // ---------------------------------------------------------------- latitude / longitude

    public static void GisDecodeLatitude(double _val, ref double _deg, ref double _min, ref double _sec, ref TValueSign _sign, int _prec)
    {
      // Latitude and longitude are decoded the same way, with no range check.
      DecodeAngle(_val, ref _deg, ref _min, ref _sec, ref _sign, _prec);
    }

    public static void GisDecodeLongitude(double _val, ref double _deg, ref double _min, ref double _sec, ref TValueSign _sign, int _prec)
    {
      DecodeAngle(_val, ref _deg, ref _min, ref _sec, ref _sign, _prec);
    }

    private static void DecodeAngle(double _val, ref double _deg, ref double _min, ref double _sec, ref TValueSign _sign, int _prec)
    {
      // Zero counts as non-negative and gets MaxValue.
      _sign = _val < 0 ? TValueSign.MinValue : TValueSign.MaxValue;
      double v = Math.Abs(_val);
      _deg = Math.Floor(v);
      double m = (v - _deg) * 60;
      _min = Math.Floor(m);
      // _prec is the number of decimals kept in the seconds; a negative value counts as 0.
      // Example: 12.5083333 gives 12, 30 and 30.00 after rounding.
      _sec = Math.Round((m - _min) * 60, Math.Max(0, _prec));
      // Rounding can push seconds to 60, so they carry into minutes and on into degrees. Example:
      // 12.9999999 gives 12, 59 and 60.00, which becomes 13, 0 and 0.
      if (_sec >= 60) { _sec -= 60; _min += 1; }
      if (_min >= 60) { _min -= 60; _deg += 1; }
    }

    public static double GisEncodeLongitude(double _deg, double _min, double _sec, TValueSign _sign)
    {
      // The absolute value of the degrees is used, so the sign comes only from _sign, through its
      // numeric value as sbyte. Example: 12, 30 and 0 give a magnitude of 12.5.
      return (sbyte)_sign * (Math.Abs(_deg) + _min / 60 + _sec / 3600);
    }

    public static double GisEncodeLatitude(double _deg, double _min, double _sec, TValueSign _sign)
    {
      return (sbyte)_sign * (Math.Abs(_deg) + _min / 60 + _sec / 3600);
    }

    /// <summary>
    /// East for non-negative values, west for negative ones; the latitude form uses N and S.
    /// </summary>
    public static string GisLongitudeToStr(double _val, bool _seconds) { return AngleToStr(_val, _seconds, 'E', 'W'); }

    public static string GisLatitudeToStr(double _val, bool _seconds) { return AngleToStr(_val, _seconds, 'N', 'S'); }

    private static string AngleToStr(double _val, bool _seconds, char _pos, char _neg)
    {
      double deg = 0, min = 0, sec = 0; TValueSign sign = TValueSign.MaxValue;
      // Always decoded to two decimal places of seconds, matching the "00.00" format below.
      DecodeAngle(_val, ref deg, ref min, ref sec, ref sign, 2);
      // Example: -12.5 as latitude with seconds gives 12d30'00.00"S.
      string s = ((int)deg).ToString(CultureInfo.InvariantCulture) + "d" + ((int)min).ToString("00", CultureInfo.InvariantCulture) + "'";
      if (_seconds) s += sec.ToString("00.00", CultureInfo.InvariantCulture) + "\"";
      return s + (sign == TValueSign.MinValue ? _neg : _pos);
    }

    public static double GisStrToLongitude(string _txt) { return StrToAngle(_txt, 'W'); }

    public static double GisStrToLatitude(string _txt) { return StrToAngle(_txt, 'S'); }

    /// <summary>Reads texts such as 180d59'00.0"W (or plain decimal degrees).</summary>
    private static double StrToAngle(string _txt, char _neg)
    {
      string t = (_txt ?? "").Trim().ToUpperInvariant();
      double sign = 1;
      // The value is negative when the text ends in the negative hemisphere letter or starts with
      // '-'. Both together still give a single minus.
      if (t.Length > 0 && (t[t.Length - 1] == _neg || t[0] == '-')) sign = -1;
      // Strips signs and any trailing N, S, E or W, whatever the axis, then splits on d, quote
      // marks, spaces and the degree sign.
      string[] parts = t.TrimStart('-', '+').TrimEnd('N', 'S', 'E', 'W').Split(new[] { 'D', '\'', '"', ' ', '\u00B0' }, StringSplitOptions.RemoveEmptyEntries);
      double res = 0, div = 1;
      // The parts are divided by 1, 60 and 3600 in turn. Example: 180d59'00.0"W gives 180 + 59/60
      // = 180.98333, negated to -180.98333. A part that is not a number throws from DotStrToFloat.
      foreach (string p in parts) { res += DotStrToFloat(p) / div; div *= 60; }
      return sign * res;
    }

    // ---------------------------------------------------------------- paths and files

    public static string GetFilePath(string _path)
    {
      // Backslash, slash and colon all count as separators, and the one found is kept. Example:
      // C:\data\a.shp gives C:\data\ and C:a.shp gives C:.
      if (string.IsNullOrEmpty(_path)) return "";
      int i = _path.LastIndexOfAny(new[] { '\\', '/', ':' });
      return i < 0 ? "" : _path.Substring(0, i + 1);
    }

    public static string GetFileDir(string _path)
    {
      string p = GetFilePath(_path);
      // Drops one trailing slash: C:\data\a.shp gives C:\data. A lone separator of length 1 is
      // kept.
      return p.Length > 1 && (p.EndsWith("\\") || p.EndsWith("/")) ? p.Substring(0, p.Length - 1) : p;
    }

    public static string GetFileName(string _path)
    {
      if (string.IsNullOrEmpty(_path)) return "";
      return _path.Substring(GetFilePath(_path).Length);
    }

    public static string GetFileExt(string _path)
    {
      string name = GetFileName(_path);
      int i = name.LastIndexOf('.');
      // The extension includes its dot and is looked for only in the file name, so C:\v1.2\file
      // gives "" and a.tar.gz gives .gz.
      return i < 0 ? "" : name.Substring(i);
    }

    public static string GetFileNameNoExt(string _path)
    {
      string name = GetFileName(_path);
      int i = name.LastIndexOf('.');
      return i < 0 ? name : name.Substring(0, i);
    }

    public static string GetPathNoExt(string _path)
    {
      if (string.IsNullOrEmpty(_path)) return "";
      // Example: C:\data\a.shp gives C:\data\a.
      return _path.Substring(0, _path.Length - GetFileExt(_path).Length);
    }

    /// <summary>_path made absolute against _dir (the current directory when _dir is empty).</summary>
    public static string GetPathAbsolute(string _dir, string _path)
    {
      // Server paths go back unchanged, and null becomes "".
      if (string.IsNullOrEmpty(_path) || IsServerPath(_path)) return _path ?? "";
      // Backslashes are turned into the platform separator so Path can handle them on any system.
      string p = _path.Replace('\\', Path.DirectorySeparatorChar);
      // A rooted path is only normalised, which resolves . and .. parts.
      if (Path.IsPathRooted(p)) return Path.GetFullPath(p);
      string dir = string.IsNullOrEmpty(_dir) ? Directory.GetCurrentDirectory() : _dir.Replace('\\', Path.DirectorySeparatorChar);
      return Path.GetFullPath(Path.Combine(dir, p));
    }

    /// <summary>_path written relative to _dir when it lies below it.</summary>
    public static string GetPathRelative(string _dir, string _path)
    {
      if (string.IsNullOrEmpty(_dir) || string.IsNullOrEmpty(_path)) return _path ?? "";
      // A separator is appended so that a directory such as C:\data does not match C:\database\x
      // by prefix.
      string dir = Path.GetFullPath(_dir.Replace('\\', Path.DirectorySeparatorChar));
      if (!dir.EndsWith(Path.DirectorySeparatorChar.ToString())) dir += Path.DirectorySeparatorChar;
      string full = GetPathAbsolute(dir, _path);
      // Example: directory C:\data and path C:\data\sub\a.shp give sub\a.shp. A path outside the
      // directory is returned as given, not made absolute.
      return full.StartsWith(dir, StringComparison.OrdinalIgnoreCase) ? full.Substring(dir.Length) : _path;
    }

    public static string GetShortPath(string _path) { return _path; }

    /// <summary>
    /// Example: a.shp gives a.~shp; a name with no extension, such as a, gives a.~.
    /// </summary>
    public static string GetBackupName(string _path) { return GetPathNoExt(_path) + ".~" + GetFileExt(_path).TrimStart('.'); }

    /// <summary>The name a file is written under before it replaces _path: a.shp gives a.~tmp.shp.</summary>
    public static string GetTemporaryName(string _path) { return GetPathNoExt(_path) + ".~tmp" + GetFileExt(_path); }

    /// <summary>True for paths that name a server or a connection, not a file.</summary>
    public static bool IsServerPath(string _path)
    {
      if (string.IsNullOrEmpty(_path)) return false;
      // The "://" must come after at least one character, so "://x" is not a server path.
      return _path.IndexOf("://", StringComparison.Ordinal) > 0;
    }

    public static DateTime GisFileAge(string _path)
    {
      // Last write time in local time; a missing file gives DateTime.MinValue.
      return File.Exists(_path) ? File.GetLastWriteTime(_path) : DateTime.MinValue;
    }

    /// <summary>Makes the directory of _path current; returns the directory that was current.</summary>
    public static string ChangeDir(string _path)
    {
      // The old directory is returned even when nothing changes. Pass it to RestoreDir afterwards,
      // since the current directory is shared by the whole process.
      string old = Directory.GetCurrentDirectory();
      string dir = GetFileDir(_path);
      // A path with no directory part, or a directory that does not exist, leaves the current
      // directory as it is.
      if (!string.IsNullOrEmpty(dir) && Directory.Exists(dir)) Directory.SetCurrentDirectory(dir);
      return old;
    }

    public static void RestoreDir(string _dir)
    {
      // An empty or missing directory is ignored.
      if (!string.IsNullOrEmpty(_dir) && Directory.Exists(_dir)) Directory.SetCurrentDirectory(_dir);
    }

    /// <summary>The Samples\Data folder found in the parents of the program's folder.</summary>
    public static string GisSamplesDataDir()
    {
      // Walks upward from the program folder. For C:\app\bin\ it tries C:\app\bin\Samples\Data,
      // then C:\app\Samples\Data, then C:\Samples\Data.
      string dir = AppDomain.CurrentDomain.BaseDirectory;
      while (!string.IsNullOrEmpty(dir))
      {
        string d = Path.Combine(Path.Combine(dir, "Samples"), "Data");
        if (Directory.Exists(d)) return d + Path.DirectorySeparatorChar;
        // The trailing separator is trimmed because GetDirectoryName of a path ending in one
        // returns that same folder. The loop ends when no parent is left.
        dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar));
      }
      return "";
    }

    /// <summary>
    /// SetLastError keeps the Win32 error of a failed load for SystemErrorMessage.
    /// </summary>
    [DllImport("kernel32", EntryPoint = "LoadLibraryW", CharSet = CharSet.Unicode, SetLastError = true)]
    private static extern IntPtr LoadLibraryW(string _name);

    /// <summary>Loads a library from the program's folder (or the system path); IntPtr.Zero if absent.</summary>
    public static IntPtr LoadLibraryWithinHinstance(string _name)
    {
      if (string.IsNullOrEmpty(_name)) return IntPtr.Zero;
      // A file in the program folder is tried first; otherwise the bare name goes to the system
      // search order.
      string local = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, _name);
      // A failed load returns IntPtr.Zero from LoadLibraryW itself. The catches cover platforms
      // where kernel32 or its entry point is not available.
      try { return LoadLibraryW(File.Exists(local) ? local : _name); }
      catch (DllNotFoundException) { return IntPtr.Zero; }
      catch (EntryPointNotFoundException) { return IntPtr.Zero; }
    }

    // ---------------------------------------------------------------- SQL helpers

    /// <summary>A Jet (Access) connection string for the database file.</summary>
    public static string CreateMSJET(string _path)
    {
      // The path is inserted as it stands, with no quoting.
      return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + _path + ";";
    }

    /// <summary>The path with its password values hidden, for messages.</summary>
    public static string GetSafeSQLPath(string _path)
    {
      if (string.IsNullOrEmpty(_path)) return "";
      StringBuilder sb = new StringBuilder();
      // Entries are split on line breaks and semicolons, so line breaks come back as semicolons in
      // the result.
      foreach (string line in _path.Split(new[] { "\r\n", "\n", ";" }, StringSplitOptions.None))
      {
        int i = line.IndexOf('=');
        // Any key that contains PASSWORD, in any case, is masked, so User=a;Password=x becomes
        // User=a;Password=***.
        if (i > 0 && line.Substring(0, i).Trim().IndexOf("PASSWORD", StringComparison.OrdinalIgnoreCase) >= 0)
          sb.Append(line.Substring(0, i + 1)).Append("***");
        else
          sb.Append(line);
        sb.Append(';');
      }
      // Empty entries are kept between the separators; only the trailing semicolons go.
      return sb.ToString().TrimEnd(';');
    }

    /// <summary>Reads the Name=Value lines of a layer path (a file holding them, or the text itself).</summary>
    public static void ReadSQLParamsFromPath(string _path, TStrings _list, bool _append)
    {
      // Without _append the list is cleared first; otherwise the new lines follow the existing
      // ones.
      if (!_append) _list.Clear();
      string text = _path ?? "";
      // Text with no '=' that names an existing file is replaced by that file's content. Otherwise
      // the text itself holds the parameters.
      if (text.IndexOf('=') < 0 && File.Exists(text)) text = File.ReadAllText(text);
      // Entries are split on line breaks and semicolons, then trimmed; blank entries are skipped.
      foreach (string line in text.Split(new[] { "\r\n", "\n", ";" }, StringSplitOptions.RemoveEmptyEntries))
        if (line.Trim().Length > 0) _list.Add(line.Trim());
    }

    /// <summary>The value of one parameter of a layer path: 1 when found, 0 otherwise.</summary>
    public static int GetSQLParamFromPath(string _path, string _name, ref string _value)
    {
      // A private list is used, so the caller's lists are never touched.
      TStringList list = new TStringList();
      ReadSQLParamsFromPath(_path, list, false);
      for (int i = 0; i < list.Count; i++)
      {
        string line = list.get_Strings(i);
        int eq = line.IndexOf('=');
        // Names compare case-insensitively and the first match wins. When nothing matches, 0 is
        // returned and _value is left as it was.
        if (eq > 0 && string.Compare(line.Substring(0, eq).Trim(), _name, StringComparison.OrdinalIgnoreCase) == 0)
        {
          _value = line.Substring(eq + 1).Trim();
          return 1;
        }
      }
      return 0;
    }

    /// <summary>The SQL dialect lines (Name=Value) of a database kind; empty when none is known.</summary>
    public static string GetSQLDialect(string _dialect) { return ""; }

    /// <summary>Replaces each &lt;#NAME#&gt; token of a template with its value in _list, or from _callback.</summary>
    public static string TemplateProducer(string _template, TStrings _list, TTemplateProducerCallBack _callback, bool _keepUnknown)
    {
      // Null or empty templates give "".
      if (string.IsNullOrEmpty(_template)) return "";
      StringBuilder sb = new StringBuilder();
      int pos = 0;
      while (pos < _template.Length)
      {
        int s = _template.IndexOf("<#", pos, StringComparison.Ordinal);
        int e = s < 0 ? -1 : _template.IndexOf("#>", s + 2, StringComparison.Ordinal);
        // When no complete token is left, an unmatched "<#" and the rest of the text are copied
        // literally.
        if (s < 0 || e < 0) { sb.Append(_template, pos, _template.Length - pos); break; }
        sb.Append(_template, pos, s - pos);
        string token = _template.Substring(s + 2, e - s - 2);
        string val = null;
        // The list wins over the callback; the callback is asked only when the list has no such
        // name.
        if (_list != null && _list.IndexOfName(token) >= 0) val = _list.get_Values(token);
        else if (_callback != null) val = _callback(token);
        // A null value either keeps the whole token text (with _keepUnknown) or drops it. Example:
        // "a<#X#>b" with X=1 in the list gives "a1b".
        sb.Append(val ?? (_keepUnknown ? _template.Substring(s, e + 2 - s) : ""));
        // Scanning resumes after the token, so inserted values are never scanned for tokens again.
        pos = e + 2;
      }
      return sb.ToString();
    }

    /// <summary>Replaces the token (a whole word) in an SQL text.</summary>
    public static string ReplaceSQLToken(string _sql, string _token, string _value)
    {
      // Null or empty SQL gives "", and an empty token leaves the SQL unchanged.
      if (string.IsNullOrEmpty(_sql) || string.IsNullOrEmpty(_token)) return _sql ?? "";
      // \b limits matches to whole words, so ID does not match inside IDX. "$" is doubled so the
      // value is not read as a substitution pattern.
      return System.Text.RegularExpressions.Regex.Replace(_sql, @"\b" + System.Text.RegularExpressions.Regex.Escape(_token) + @"\b",
        (_value ?? "").Replace("$", "$$"), System.Text.RegularExpressions.RegexOptions.IgnoreCase);
    }

    /// <summary>True when the SQL text uses any of the tokens (one a line).</summary>
    public static bool TestSQLTokens(string _sql, string _tokens)
    {
      if (string.IsNullOrEmpty(_sql) || string.IsNullOrEmpty(_tokens)) return false;
      // Tokens are one per line, matched as whole words without regard to case; the first match
      // returns true.
      foreach (string tok in _tokens.Split(new[] { "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries))
        if (System.Text.RegularExpressions.Regex.IsMatch(_sql, @"\b" + System.Text.RegularExpressions.Regex.Escape(tok) + @"\b",
              System.Text.RegularExpressions.RegexOptions.IgnoreCase))
          return true;
      return false;
    }

    /// <summary>A name made fit for SQL: letters, digits and underscores, in upper case.</summary>
    public static string NormalizedSQLName(string _name)
    {
      StringBuilder sb = new StringBuilder();
      // Each character that is not a letter or digit becomes '_', so "Road name-2" gives
      // "ROAD_NAME_2". Null gives "".
      foreach (char c in _name ?? "") sb.Append(char.IsLetterOrDigit(c) ? char.ToUpperInvariant(c) : '_');
      return sb.ToString();
    }

    /// <summary>The name in the form a database kind keeps it (_dialect names the kind).</summary>
    public static string CanonicalSQLName(string _name, string _dialect)
    {
      // Gives NormalizedSQLName's result for any _dialect.
      return NormalizedSQLName(_name);
    }

    /// <summary>The name a joined field takes in a layer.</summary>
    public static string ToJoinFieldName(string _name) { return NormalizedSQLName(_name); }

    /// <summary>True when a joined column of this type can be shown as a field.</summary>
    public static bool JoinFieldInfo(Type _type)
    {
      // Accepts text, dates, decimal and the primitive types other than IntPtr and char; bool is
      // primitive as well.
      return _type != null && (_type == typeof(string) || _type == typeof(DateTime) || _type == typeof(bool)
          || (_type.IsPrimitive && _type != typeof(IntPtr) && _type != typeof(char)) || _type == typeof(decimal));
    }

    /// <summary>True when a joined ADO field holds a value of a type that can be shown as a field.</summary>
    public static bool JoinFieldInfo(object _field)
    {
      // A Type is checked directly.
      if (_field is Type) return JoinFieldInfo((Type)_field);
      // Otherwise the value comes from the field's public Value property, found by reflection.
      object val = _field == null ? null : _field.GetType().GetProperty("Value").GetValue(_field, null);
      // Null or DBNull values are accepted, since they carry no type to reject.
      return val == null || val is DBNull || JoinFieldInfo(val.GetType());
    }
  }
}
