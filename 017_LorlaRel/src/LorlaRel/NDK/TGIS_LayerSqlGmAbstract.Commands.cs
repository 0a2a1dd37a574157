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
  }
}
