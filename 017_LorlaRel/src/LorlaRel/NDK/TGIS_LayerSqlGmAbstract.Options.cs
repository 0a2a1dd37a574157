namespace LorlaRel.NDK
{
  using System.Runtime.InteropServices;

  public abstract partial class TGIS_LayerSqlGmAbstract
  {
    /// <summary>Engine options: the ENGINEOPTIONS bits that macroConnect reads.</summary>
    [StructLayout(LayoutKind.Auto)]
    protected internal struct acv
    {
      public int Value;
      public bool UpdateTransact;
      public bool Requery;
      public bool RestructTransact;
      public bool ServerCursor;
    }
  }
}
