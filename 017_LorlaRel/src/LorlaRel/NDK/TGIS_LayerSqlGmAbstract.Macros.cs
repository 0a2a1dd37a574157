using System;
using System.Runtime.InteropServices;
using Elrevia.Vcl.Units;

namespace LorlaRel.NDK {
  public abstract partial class TGIS_LayerSqlGmAbstract : TGIS_LayerVector
  {
    /// <summary>
    ///   Opens the query on the record of _uid (the filtered query of MoveFirst, filtered as
    ///   GetShape filters) unless it already stands there; true when reopened.
    /// </summary>
    protected internal virtual bool macroFetchRecord([In] int _uid) {
      if (!sqlQueryEof() && Elrevia.Vcl.VariantHelper.op_Implicit(sqlQueryGetGEOUID()) == _uid)
        return false;
      sqlQueryClose();
      sqlQueryOpen(SysUtils.Format(getCmd(35), new object[] { nameGeometryTable,
        SysUtils.Format(getCmd(71), new object[] { getCmdGEOUID(1), _uid }), getCmdGEOUID(1) }));
      return true;
    }

    /// <summary>
    ///   Writes a shape into the geometry table: its row (appended when the table does not hold
    ///   it yet, or always on import), its geometry and its attributes.
    /// </summary>
    protected internal virtual void macroShapeUpdate([In] TGIS_Shape _shp, [In] bool _import) {
      if (isReadOnly)
        return;
      bool append = _import;
      if (!append) {
        sqlTableOpenWrite(0, nameGeometryTable, nameGeometryColumn, _shp.Uid);
        append = sqlTableEof(0);
      }
      if (append) {
        sqlTableAppend(0, nameGeometryTable);
        sqlTableSetField(0, nameGeometryColumn, (object)_shp.Uid);
      }
      sqlTableSetGeometry(0, nameGeometryBlob, _shp);
      for (int i = 0; i < Fields.Count; i++) {
        TGIS_FieldInfo fld = FieldInfo(i);
        if (fld.Deleted || fld.FileFormat)
          continue;
        macroTableSetField(0, fld.NewName, _shp.GetField(fld.NewName));
      }
      sqlTablePost(0);
    }

    /// <summary>The greatest GEOUID in the geometry table (read through MoveFirst's query), -1 when empty.</summary>
    protected internal virtual int macroUidLast() {
      int result = -1;
      sqlQueryClose();
      try {
        sqlQueryOpen(SysUtils.Format(getCmd(34), new object[] { nameGeometryTable, getCmdGEOUID(1) }));
        while (!sqlQueryEof()) {
          int uid = Elrevia.Vcl.VariantHelper.op_Implicit(sqlQueryGetGEOUID());
          if (uid > result)
            result = uid;
          sqlQueryMoveNext();
        }
      }
      finally {
        sqlQueryClose();
      }
      return result;
    }

    /// <summary>
    ///   Next UID for a new shape: one past the last UID handed out since the update started
    ///   (macroUpdateStart resets it), or past the layer's last UID.
    /// </summary>
    protected internal int macroUidReserve() {
      if (lastUid < 0)
        lastUid = GetLastUid();
      lastUid++;
      return lastUid;
    }
  }
}
