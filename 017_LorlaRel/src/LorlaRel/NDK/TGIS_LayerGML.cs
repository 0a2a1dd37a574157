#pragma warning disable 1591
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using Elrevia.Vcl.Units;

namespace LorlaRel.NDK
{
  /// <summary>Raised when a feature member listed in ShortTags ends: the member's name and its fields.</summary>
  public delegate void TGIS_LayerGMLMemberEvent(object _sender, string _name, string[][] _fields);

  /// <summary>
  ///   GML vector layer: the file is read by the kernel's SAX reader (TGIS_XML) with the GML handler
  ///   (GmlParsing.GmlSaxHandler). Each feature member gives a shape (point, arc or polygon, a part
  ///   for each ring or line) from its coordinates/posList/pos text or coord X/Y elements, and its
  ///   other elements and attributes give string fields.
  /// </summary>
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerGML")]
  public class TGIS_LayerGML : TGIS_LayerVector
  {
    /// <summary>Stops the handler; the first (counting) pass runs with it set.</summary>
    internal bool bnP8rcwQj;
    /// <summary>Qualified name of the current element; whether names carry a namespace prefix.</summary>
    internal string YV3bbCqLhX = "";
    internal bool ebp;
    /// <summary>Inside a feature member; inside its geometry; inside a bounding box.</summary>
    internal bool G94x3PBXG;
    internal bool RHs9NUDHS;
    internal bool pI2fcgoq2;
    /// <summary>Fields of the current feature as [name, value] pairs.</summary>
    internal string[][] mA4bwhWJ1N;
    /// <summary>Coordinate dimension of positions (srsDimension).</summary>
    internal int aKNbIOTcln = 2;
    /// <summary>Field name of the coming text, and whether it is kept though blank.</summary>
    internal string bJVbnVPqAw = "";
    internal bool rBRb4WIWVM;
    /// <summary>CityGML (ctp3d) namespace found, and its URI.</summary>
    internal bool ebq;
    internal string uvpb68YiZu = "";
    /// <summary>Elements read and, in the counting pass, elements in the file.</summary>
    internal uint PSRbZT6vc1;
    internal uint KECbPx1BeG;
    /// <summary>Points of coord X/Y elements, the point being read, and whether they are used.</summary>
    internal readonly List<TGIS_Point> kiMbapxI05 = new List<TGIS_Point>();
    internal TGIS_Point i4YbBXFJb8;
    internal bool hQfzeue7t;
    /// <summary>Inside coordinate text.</summary>
    internal bool R1s7axGsE;
    /// <summary>The current feature's shape.</summary>
    internal TGIS_Shape ebs;
    internal bool StTMHAmXs;
    internal bool xAqJhyVjr;
    internal bool hBeOJvK55;
    internal bool n1ukiCEwG;
    internal bool ebo;
    /// <summary>OnAfterAddingMember and the member names it is raised for.</summary>
    internal TGIS_LayerGMLMemberEvent WQ0SyXRcp;
    internal Elrevia.Vcl.TStringList ygOWjiLvb = new Elrevia.Vcl.TStringList();
    private TGIS_ShapeType geometryType;
    private bool newPart;

    public TGIS_LayerGML()
    {
      FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent | TGIS_LayerSubType.gisLayerSubTypeInMemory;
    }

    static TGIS_LayerGML()
    {
      RuntimeHelpers.RunClassConstructor(typeof(Units.GisLayerGML).TypeHandle);
    }

    public TGIS_LayerGMLMemberEvent get_OnAfterAddingMember() { return WQ0SyXRcp; }
    public void set_OnAfterAddingMember(TGIS_LayerGMLMemberEvent _value) { WQ0SyXRcp = _value; }
    public Elrevia.Vcl.TStringList ShortTags { get { return ygOWjiLvb; } }

    /// <summary>Reads the file in two passes: one that counts its elements, one that builds shapes.</summary>
    protected internal override void setUp()
    {
      base.setUp();
      readInTwoPasses(
        () => { bnP8rcwQj = true; KECbPx1BeG = 0; parse(); },
        () => { bnP8rcwQj = false; PSRbZT6vc1 = 0; parse(); });
    }

    private void parse()
    {
      TGIS_XML xml = new TGIS_XML((T_SaxHandler)GmlParsing.GmlSaxHandler.GmlSaxHandlerFactory.Instance.CreateInstance(this));
      try
      {
        xml.SAX.parseURL(Path);
      }
      finally
      {
        xml.Free();
      }
    }

    private static string localPart(string _qname)
    {
      int i = _qname.IndexOf(':');
      return i < 0 ? _qname : _qname.Substring(i + 1);
    }

    private static bool isOneOf(string _qname, params string[] _names)
    {
      return Array.IndexOf(_names, localPart(_qname)) >= 0;
    }

    /// <summary>Is the element a feature member?</summary>
    internal bool tlm51BaXV(string _localName, string _qname)
    {
      return isOneOf(_qname, "featureMember", "member");
    }

    /// <summary>Does the element begin a geometry?</summary>
    internal bool x8uAMHaFE(string _qname)
    {
      return isOneOf(_qname, "Point", "MultiPoint", "LineString", "Curve", "MultiLineString", "MultiCurve",
        "Polygon", "Surface", "MultiPolygon", "MultiSurface");
    }

    /// <summary>Is the element a bounding box (its coordinates make no shape)?</summary>
    internal bool kffl5KVHf(string _qname)
    {
      return isOneOf(_qname, "boundedBy");
    }

    /// <summary>An element of a feature begins: the shape, its parts and coordinate text.</summary>
    internal void qh0iJjT4t(string _qname)
    {
      if (pI2fcgoq2)
        return;
      if (isOneOf(_qname, "Point", "MultiPoint"))
        setGeometry(TGIS_ShapeType.gisShapeTypePoint);
      else if (isOneOf(_qname, "LineString", "Curve", "MultiLineString", "MultiCurve"))
        setGeometry(TGIS_ShapeType.gisShapeTypeArc);
      else if (isOneOf(_qname, "Polygon", "Surface", "MultiPolygon", "MultiSurface"))
        setGeometry(TGIS_ShapeType.gisShapeTypePolygon);
      if (isOneOf(_qname, "Point", "LineString", "LinearRing", "Curve", "exterior", "interior", "outerBoundaryIs", "innerBoundaryIs"))
        newPart = true;
      if (isOneOf(_qname, "coordinates", "posList", "pos"))
        R1s7axGsE = true;
      else if (isOneOf(_qname, "coord"))
      {
        hQfzeue7t = true;
        i4YbBXFJb8 = Units.GisDefs.GisPoint(0, 0);
      }
    }

    private void setGeometry(TGIS_ShapeType _type)
    {
      if (ebs == null)
        geometryType = _type;
    }

    private void addPoint(TGIS_Point _ptg)
    {
      if (ebs == null)
      {
        ebs = CreateShape(geometryType == TGIS_ShapeType.gisShapeTypeUnknown ? TGIS_ShapeType.gisShapeTypePoint : geometryType);
        ebs.Lock(TGIS_Lock.gisLockInternal);
        newPart = true;
      }
      if (newPart || ebs.GetNumParts() == 0)
      {
        ebs.AddPart();
        newPart = false;
      }
      ebs.AddPoint(_ptg);
    }

    /// <summary>Coordinate text: "x,y[,z] ..." tuples, or positions of aKNbIOTcln numbers.</summary>
    internal void b2LsIsvLR(string _text)
    {
      if (pI2fcgoq2)
        return;
      string[] items = _text.Split(new char[] { ' ', '\t', '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries);
      if (isOneOf(YV3bbCqLhX, "coordinates"))
      {
        foreach (string tuple in items)
        {
          string[] xy = tuple.Split(',');
          if (xy.Length >= 2)
            addPoint(Units.GisDefs.GisPoint(Units.GisDefs.DotStrToFloat(xy[0]), Units.GisDefs.DotStrToFloat(xy[1])));
        }
        return;
      }
      int dim = aKNbIOTcln < 2 ? 2 : aKNbIOTcln;
      for (int i = 0; i + 1 < items.Length; i += dim)
        addPoint(Units.GisDefs.GisPoint(Units.GisDefs.DotStrToFloat(items[i]), Units.GisDefs.DotStrToFloat(items[i + 1])));
    }

    /// <summary>The text of the current element kept as a field.</summary>
    internal void RfMLVidaJ(string _text)
    {
      bIDYXqobO(localPart(YV3bbCqLhX), _text, false);
    }

    /// <summary>Keeps a field of the current feature; the text of a field read in pieces is joined.</summary>
    internal void bIDYXqobO(string _name, string _value, bool _pending)
    {
      if (string.IsNullOrEmpty(_name))
        return;
      if (_pending)
        _value = SysUtils.Trim(_value);
      int count = mA4bwhWJ1N == null ? 0 : mA4bwhWJ1N.Length;
      for (int i = 0; i < count; i++)
        if (mA4bwhWJ1N[i][0] == _name)
        {
          mA4bwhWJ1N[i][1] = mA4bwhWJ1N[i][1] + _value;
          return;
        }
      Array.Resize(ref mA4bwhWJ1N, count + 1);
      mA4bwhWJ1N[count] = new string[] { _name, _value };
    }

    /// <summary>A feature ends: its shape gets the coord points and fields, and the next feature begins empty.</summary>
    internal void u7kpntcnx()
    {
      foreach (TGIS_Point ptg in kiMbapxI05)
        addPoint(ptg);
      if (ebs != null)
      {
        int count = mA4bwhWJ1N == null ? 0 : mA4bwhWJ1N.Length;
        for (int i = 0; i < count; i++)
          TGIS_LayerKML.SetStringField(this, mA4bwhWJ1N[i][0], mA4bwhWJ1N[i][1], ebs);
        ebs.Unlock();
        if (Items.Count == 1)
          Extent = ebs.Extent;
      }
      ebs = null;
      kiMbapxI05.Clear();
      geometryType = TGIS_ShapeType.gisShapeTypeUnknown;
      mA4bwhWJ1N = null;
      G94x3PBXG = false;
      RHs9NUDHS = false;
      R1s7axGsE = false;
      hQfzeue7t = false;
    }
  }
}
