#pragma warning disable 1591
using System;
using System.Runtime.InteropServices;

namespace LorlaRel.NDK
{
  /// <summary>
  ///   2D point (map units).
  /// </summary>
  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_Point
  {
    public double X;
    public double Y;
  }

  /// <summary>
  ///   Coordinate handled by the projections (x, y and height).
  /// </summary>
  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_Coordinate
  {
    public double X;
    public double Y;
    public double Z;
  }

  /// <summary>
  ///   The kernel's exception: a message, the file (or object) it concerns and an error number.
  /// </summary>
  public class EGIS_Exception : Exception
  {
    private readonly string errorPath;
    private readonly int errorNo;

    public EGIS_Exception(string _message) : this(_message, "", 0) { }

    public EGIS_Exception(string _message, string _path) : this(_message, _path, 0) { }

    public EGIS_Exception(string _message, string _path, int _errorNo)
      : base(BuildMessage(_message, _path, _errorNo))
    {
      errorPath = _path ?? "";
      errorNo = _errorNo;
    }

    private static string BuildMessage(string _message, string _path, int _errorNo)
    {
      string s = _message ?? "";
      if (!string.IsNullOrEmpty(_path)) s += "\r\n" + _path;
      if (_errorNo != 0) s += " (" + _errorNo + ")";
      return s;
    }

    /// <summary>The file or object the error concerns.</summary>
    public string ErrorPath { get { return errorPath; } }

    /// <summary>The error number (a system error or a record number).</summary>
    public int ErrorNo { get { return errorNo; } }
  }
}
