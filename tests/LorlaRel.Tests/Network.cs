using LorlaRel.NDK;

namespace LorlaRel.Tests
{
  /// <summary>
  ///   A node layer built the way the program's network drawing (AcqTracaRede) builds one:
  ///   CreateShape, Lock, AddPart, AddPoint, SetField, Unlock.
  /// </summary>
  internal static class Network
  {
    internal static TGIS_LayerVector Nodes(string _name)
    {
      TGIS_LayerVector layer = new TGIS_LayerVector();
      layer.Name = _name;
      layer.AddField("Nome", TGIS_FieldType.String, 20, 0);
      layer.AddField("NumPonto", TGIS_FieldType.Number, 10, 0);
      layer.AddField("Marcado", TGIS_FieldType.Number, 1, 0);
      return layer;
    }

    internal static TGIS_Shape AddNode(TGIS_LayerVector _layer, double _x, double _y, int _num, int _marked)
    {
      TGIS_Shape shp = _layer.CreateShape(TGIS_ShapeType.Point);
      shp.Lock(TGIS_Lock.Extent);
      shp.AddPart();
      shp.AddPoint(TGIS_Utils.GisPoint(_x, _y));
      shp.SetField("Nome", "No_" + shp.Uid);
      shp.SetField("NumPonto", _num);
      shp.SetField("Marcado", _marked);
      shp.Unlock();
      return shp;
    }
  }
}
