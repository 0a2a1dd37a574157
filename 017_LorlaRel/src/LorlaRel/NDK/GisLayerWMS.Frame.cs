// The frame of Draw's nested procedure (mst30Jega): the locals of Draw that the procedure
// shares, passed to it by reference. It shares one: the map request's URL (dhs).
namespace LorlaRel.NDK
{
  internal struct MapRequest
  {
    /// <summary>URL of the GetMap request ("" when the visible part is too small to ask for).</summary>
    public string dhs;
  }
}

namespace LorlaRel.NDK
{
  public partial class TGIS_LayerWMS
  {
    /// <summary>
    ///   Draw's nested procedure, run on the built request before it is compared with the last
    ///   one and sent. Nothing in these sources tells of a change it makes: the request stays as
    ///   Draw built it.
    /// </summary>
    private static void mst30Jega(ref MapRequest _frame)
    {
    }
  }
}
