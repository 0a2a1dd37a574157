#pragma warning disable 1591
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using Elrevia.Vcl.Units;

namespace LorlaRel.NDK
{
  /// <summary>
  ///   GPX vector layer: the file is read by the kernel's SAX reader (TGIS_XML) with the GPX handler
  ///   (Gpx.Parsing.GpxSaxHandler). Waypoints become point shapes, routes and tracks arcs (a part
  ///   for each track segment), route points optionally points of their own; the child elements of
  ///   each become string fields, and the file's metadata the layer's file info.
  /// </summary>
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerGPX")]
  public class TGIS_LayerGPX : TGIS_LayerVector
  {
    /// <summary>The kinds of data read (waypoints, routes, tracks).</summary>
    public TGIS_LayerGPXDataType DataType = TGIS_LayerGPXDataType.gisLayerGPXDataTypeWPT
      | TGIS_LayerGPXDataType.gisLayerGPXDataTypeRTE | TGIS_LayerGPXDataType.gisLayerGPXDataTypeTRK;
    /// <summary>Stops the handler; the first (counting) pass runs with it set.</summary>
    internal bool Mv3gMRQ36;
    /// <summary>Current element name.</summary>
    internal string pQnH1UPIA = "";
    /// <summary>Inside a waypoint, route or track.</summary>
    internal bool JWtoHeMmj;
    /// <summary>Inside the metadata.</summary>
    internal bool swxKjijgx;
    /// <summary>A track segment began in the current track.</summary>
    internal bool qh0iJjT4t;
    /// <summary>Inside a route or track point.</summary>
    internal bool kffl5KVHf;
    /// <summary>A point read from attributes waits to be added.</summary>
    internal bool ecc;
    /// <summary>The next field's text is kept though it is blank.</summary>
    internal bool BYD3gSS30;
    /// <summary>Route points become point shapes of their own.</summary>
    internal bool l3VXFhEvh;
    /// <summary>Fields of the current waypoint, route or track as [name, value] pairs.</summary>
    internal string[][] v0FqG4Ne9;
    /// <summary>Fields of the current route or track point.</summary>
    internal string[][] enNEABkf9;
    /// <summary>The point of the latest lat/lon attributes.</summary>
    internal TGIS_Point TuPFq37TE;
    /// <summary>Points waiting for the current shape.</summary>
    internal readonly List<TGIS_Point> kaZCheWLr = new List<TGIS_Point>();
    /// <summary>Field name of the coming text.</summary>
    internal string RfMLVidaJ = "";
    /// <summary>Elements read and, in the counting pass, elements in the file.</summary>
    internal uint x8uAMHaFE;
    internal uint tlm51BaXV;
    /// <summary>The current waypoint, route or track shape.</summary>
    internal TGIS_Shape BDiDwynRp;
    /// <summary>The current route point's own shape.</summary>
    internal TGIS_Shape XikVlCIMe;
    /// <summary>The metadata text ("name : value" lines).</summary>
    internal string u7kpntcnx = "";

    public TGIS_LayerGPX()
    {
      FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent | TGIS_LayerSubType.gisLayerSubTypeInMemory;
    }

    static TGIS_LayerGPX()
    {
      RuntimeHelpers.RunClassConstructor(typeof(Units.GisLayerGPX).TypeHandle);
    }

    /// <summary>Reads the file in two passes: one that counts its elements, one that builds shapes.</summary>
    protected internal override void setUp()
    {
      base.setUp();
      readInTwoPasses(
        () => { Mv3gMRQ36 = true; tlm51BaXV = 0; parse(); },
        () => { Mv3gMRQ36 = false; x8uAMHaFE = 0; u7kpntcnx = ""; parse(); FFileInfo = u7kpntcnx; });
    }

    private void parse()
    {
      TGIS_XML xml = new TGIS_XML((T_SaxHandler)Gpx.Parsing.GpxSaxHandler.Factory.Instance.Create(this));
      try
      {
        xml.SAX.parseURL(Path);
      }
      finally
      {
        xml.Free();
      }
    }

    /// <summary>A waypoint begins: its point shape.</summary>
    internal void yhCZAbSMi(string _name)
    {
      BDiDwynRp = CreateShape(TGIS_ShapeType.gisShapeTypePoint);
      BDiDwynRp.Lock(TGIS_Lock.gisLockInternal);
      BDiDwynRp.AddPart();
      kaZCheWLr.Clear();
      ecc = false;
      qh0iJjT4t = false;
    }

    /// <summary>A route or track begins: its arc shape.</summary>
    internal void VFDIQk33b(string _name)
    {
      BDiDwynRp = CreateShape(TGIS_ShapeType.gisShapeTypeArc);
      BDiDwynRp.Lock(TGIS_Lock.gisLockInternal);
      BDiDwynRp.AddPart();
      kaZCheWLr.Clear();
      ecc = false;
      qh0iJjT4t = false;
    }

    /// <summary>A track segment begins: the points so far go to the shape, the next to a new part.</summary>
    internal void ecf()
    {
      if (BDiDwynRp == null)
        return;
      foreach (TGIS_Point pt in kaZCheWLr)
        BDiDwynRp.AddPoint(pt);
      kaZCheWLr.Clear();
      ecc = false;
      if (BDiDwynRp.GetNumParts() == 0 || BDiDwynRp.GetPartSize(BDiDwynRp.GetNumParts() - 1) > 0)
        BDiDwynRp.AddPart();
    }

    /// <summary>A route point as a point shape of its own.</summary>
    internal void fx0Puyebf(TGIS_Point _ptg)
    {
      XikVlCIMe = CreateShape(TGIS_ShapeType.gisShapeTypePoint);
      XikVlCIMe.Lock(TGIS_Lock.gisLockInternal);
      XikVlCIMe.AddPart();
      XikVlCIMe.AddPoint(_ptg);
      XikVlCIMe.Unlock();
    }

    /// <summary>Keeps a field of the current point (route/track point) or feature.</summary>
    internal void hTQ63sgXf(string _name, string _value, bool _pending)
    {
      if (string.IsNullOrEmpty(_name))
        return;
      if (_pending)
        _value = SysUtils.Trim(_value);
      if (kffl5KVHf)
        addPending(ref enNEABkf9, _name, _value);
      else
        addPending(ref v0FqG4Ne9, _name, _value);
    }

    private static void addPending(ref string[][] _list, string _name, string _value)
    {
      int count = _list == null ? 0 : _list.Length;
      for (int i = 0; i < count; i++)
        if (_list[i][0] == _name)
        {
          _list[i][1] = _list[i][1] + _value;
          return;
        }
      Array.Resize(ref _list, count + 1);
      _list[count] = new string[] { _name, _value };
    }

    /// <summary>Sets a string field of a shape, adding the field or widening it as its values need.</summary>
    internal void b2LsIsvLR(string _name, string _value, TGIS_Shape _shape)
    {
      TGIS_LayerKML.SetStringField(this, _name, _value, _shape);
    }
  }
}
