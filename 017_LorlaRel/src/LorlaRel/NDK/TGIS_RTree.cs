#pragma warning disable 1591
using System;
using System.Collections.Generic;
using System.IO;
using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
  /// <summary>
  ///   Spatial index of extents with a number each (a shape's uid, a node's index). An empty path
  ///   keeps it in memory; with a path Commit writes it to that file and a later index on the same
  ///   path reads it back: the copyright text, the item count, then the items (TGIS_RTreeItem).
  ///   FindFirst/FindNext walk the items whose extents meet a given one.
  /// </summary>
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisRTree")]
  public class TGIS_RTree : IDisposable
  {
    private readonly string path;
    private readonly List<TGIS_RTreeItem> items = new List<TGIS_RTreeItem>();
    private TGIS_Extent findExtent;
    private int findSkip;
    private int findPos;

    public TGIS_RTree(string _path)
    {
      path = _path ?? "";
      if (path.Length == 0 || !File.Exists(path)) return;
      byte[] data = File.ReadAllBytes(path);
      int pos = GisRTree.GIS_RT_COPYRIGHT.Length;
      int size = TGIS_RTreeItem.SizeOf();
      if (data.Length < pos + 4) return;
      int count = BitConverter.ToInt32(data, pos);
      pos += 4;
      for (int i = 0; i < count && pos + size <= data.Length; i++, pos += size)
      {
        byte[] b = new byte[size];
        Buffer.BlockCopy(data, pos, b, 0, size);
        TGIS_RTreeItem item = new TGIS_RTreeItem();
        item.BytesToStructure(b);
        items.Add(item);
      }
    }

    public string Path { get { return path; } }

    public int Count { get { return items.Count; } }

    public void Insert(TGIS_Extent _extent, int _uid)
    {
      TGIS_RTreeItem item = new TGIS_RTreeItem();
      item.Extent = _extent;
      item.Uid = _uid;
      items.Add(item);
    }

    /// <summary>The first number whose extent meets _extent (items numbered _skip are passed over; -1 passes none), -1 if none.</summary>
    public int FindFirst(TGIS_Extent _extent, int _skip)
    {
      findExtent = _extent;
      findSkip = _skip;
      findPos = -1;
      return FindNext();
    }

    public int FindNext()
    {
      while (++findPos < items.Count)
        if (items[findPos].Uid != findSkip || findSkip == -1)
          if (GisDefs.GisIsCommonExtent(items[findPos].Extent, findExtent)) return items[findPos].Uid;
      return -1;
    }

    /// <summary>Writes the index to its file (nothing for an index in memory).</summary>
    public void Commit(bool _final)
    {
      if (path.Length == 0) return;
      using (FileStream f = new FileStream(path, FileMode.Create, FileAccess.Write))
      {
        byte[] head = System.Text.Encoding.ASCII.GetBytes(GisRTree.GIS_RT_COPYRIGHT);
        f.Write(head, 0, head.Length);
        f.Write(BitConverter.GetBytes(items.Count), 0, 4);
        foreach (TGIS_RTreeItem item in items)
        {
          byte[] b = item.StructureToBytes();
          f.Write(b, 0, b.Length);
        }
      }
    }

    public void Dispose() { items.Clear(); }

    public void Free() { Dispose(); }
  }
}
