#pragma warning disable 1591
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Text.RegularExpressions;
using Elrevia.Vcl.Units;

namespace LorlaRel.NDK
{
  /// <summary>
  ///   KML vector layer: the file is read by the kernel's SAX reader (TGIS_XML) with the KML
  ///   handler (KmlImport.KmlSaxHandler), which calls the members below as elements arrive. Each
  ///   feature's geometry text ("x,y[,z] x,y[,z] ...") becomes a point, arc or polygon shape and
  ///   its elements and attributes become string fields.
  /// </summary>
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerKML")]
  public class TGIS_LayerKML : TGIS_LayerVector
  {
    /// <summary>Stops the handler; the first (counting) pass runs with it set.</summary>
    internal bool Aborted;
    internal string CurrentElement = "";
    internal string CurrentFieldName = "";
    internal bool InFeature;
    internal bool InGeometryText;
    internal bool InDescription;
    internal bool InLookAt;
    internal bool FieldPending;
    /// <summary>The feature's fields as [name, value] pairs, set on its shape at its end.</summary>
    internal string[][] PendingFields;
    internal uint ElementCount;
    internal uint ProgressEnd;
    internal TGIS_Shape CurrentShape;
    private TGIS_ShapeType geometryType;
    private bool newPart;

    public TGIS_LayerKML()
    {
      FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent | TGIS_LayerSubType.gisLayerSubTypeInMemory;
    }

    static TGIS_LayerKML()
    {
      RuntimeHelpers.RunClassConstructor(typeof(Units.GisLayerKML).TypeHandle);
    }

    /// <summary>Reads the file in two passes: one that counts its elements, one that builds shapes.</summary>
    protected internal override void setUp()
    {
      base.setUp();
      readInTwoPasses(
        () => { Aborted = true; ProgressEnd = 0; parse(); },
        () => { Aborted = false; ElementCount = 0; parse(); });
    }

    private void parse()
    {
      TGIS_XML xml = new TGIS_XML((T_SaxHandler)KmlImport.KmlSaxHandler.KmlSaxHandlerFactory.Instance.Create(this));
      try
      {
        xml.SAX.parseURL(Path);
      }
      finally
      {
        xml.Free();
      }
    }

    /// <summary>A feature's geometry begins: a point until a line or polygon says otherwise.</summary>
    internal void BeginGeometry()
    {
      CurrentShape = null;
      geometryType = TGIS_ShapeType.gisShapeTypePoint;
      newPart = true;
    }

    internal void StartLineString()
    {
      if (CurrentShape == null)
        geometryType = TGIS_ShapeType.gisShapeTypeArc;
      newPart = true;
    }

    internal void BeginSubGeometry()
    {
      if (CurrentShape == null)
        geometryType = TGIS_ShapeType.gisShapeTypePolygon;
      newPart = true;
    }

    internal void StartBoundary()
    {
      newPart = true;
    }

    /// <summary>Adds the coordinate tuples of a geometry text to the feature's shape.</summary>
    internal void ParseGeometryText(string _text)
    {
      if (CurrentShape == null)
      {
        CurrentShape = CreateShape(geometryType);
        CurrentShape.Lock(TGIS_Lock.gisLockInternal);
      }
      foreach (string tuple in _text.Split(new char[] { ' ', '\t', '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries))
      {
        string[] xyz = tuple.Split(',');
        if (xyz.Length < 2)
          continue;
        if (newPart)
        {
          CurrentShape.AddPart();
          newPart = false;
        }
        CurrentShape.AddPoint(Units.GisDefs.GisPoint(Units.GisDefs.DotStrToFloat(xyz[0]), Units.GisDefs.DotStrToFloat(xyz[1])));
      }
    }

    /// <summary>A description that holds a table of name/value cells gives a field for each row.</summary>
    internal void ParseDescription(string _text)
    {
      foreach (Match m in Regex.Matches(_text, @"<td[^>]*>(.*?)</td>\s*<td[^>]*>(.*?)</td>", RegexOptions.IgnoreCase | RegexOptions.Singleline))
        AddField(m.Groups[1].Value.Trim(), m.Groups[2].Value.Trim(), false);
    }

    /// <summary>Keeps a field of the current feature; the text of a field read in pieces is joined.</summary>
    internal void AddField(string _name, string _value, bool _pending)
    {
      if (string.IsNullOrEmpty(_name))
        return;
      int count = PendingFields == null ? 0 : PendingFields.Length;
      for (int i = 0; i < count; i++)
        if (PendingFields[i][0] == _name)
        {
          PendingFields[i][1] = PendingFields[i][1] + _value;
          return;
        }
      Array.Resize(ref PendingFields, count + 1);
      PendingFields[count] = new string[] { _name, _pending ? SysUtils.Trim(_value) : _value };
    }

    /// <summary>Sets a string field of a shape, adding the field or widening it as its values need.</summary>
    internal void SetShapeField(string _name, string _value, TGIS_Shape _shape)
    {
      SetStringField(this, _name, _value, _shape);
    }

    internal static void SetStringField(TGIS_LayerVector _layer, string _name, string _value, TGIS_Shape _shape)
    {
      int width = System.Math.Max(1, _value == null ? 0 : _value.Length);
      int i = _layer.FindField(_name);
      if (i < 0)
        _layer.AddFieldInternal(_name, TGIS_FieldType.gisFieldTypeString, width, 0, true, 0);
      else if (_layer.FieldInfo(i).NewWidth < width)
      {
        _layer.FieldInfo(i).Width = width;
        _layer.FieldInfo(i).NewWidth = width;
      }
      _shape.SetField(_name, _value);
    }
  }
}
