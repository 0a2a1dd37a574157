using System;

namespace LorlaRel.NDK {
  public abstract partial class TGIS_LayerSqlGmAbstract : TGIS_LayerVector
  {
    /// <summary>
    ///   Fills the command list (FSQLCommands, read by getCmd) from the dialect's templates.
    ///   The templates of this layer are not part of these sources.
    /// </summary>
    protected internal virtual void prepareCommandList() {
      throw new NotSupportedException(
        "TGIS_LayerSqlGmAbstract.prepareCommandList: the SQL layer's command templates are not part of these sources.");
    }

    /// <summary>
    ///   Positions in the command list (getCmd) of the statements that create and fill the
    ///   master tables; they take the positions that the layer's other getCmd calls leave free.
    /// </summary>
    protected internal static class ctables {
      public const int SQLCreateSymbols            = 0;
      public const int SQLCreateStyles             = 1;
      public const int SQLCreateAttrProperties     = 2;
      public const int SQLCreateGeometryProperties = 3;
      public const int SQLCreateGeoSystemTable     = 4;
      public const int SQLCreateParamsTable        = 5;
      public const int SQLSetGeoSystemTable        = 6;
      public const int SQLCSVInsertParams          = 7;
      public const int SQLCreateRelationTable      = 8;
      public const int SQLCreateDigitalizedTable   = 9;
      public const int SQLSP_IGCreateTables        = 10;
      public const int SQLSP_IGInsertExtParams     = 11;
      public const int SQLSP_DAInsertSRID          = 12;
      public const int SQLSP_DAInsertSRSR          = 13;
      public const int SQLAVD_IGCreateTables       = 20;
    }
  }
}
