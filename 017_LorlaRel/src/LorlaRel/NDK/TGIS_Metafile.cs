namespace LorlaRel.NDK
{
  /// <summary>
  ///   The kernel's metafile: the VCL metafile graphic (Elrevia.Vcl.TMetafile) that viewers made
  ///   for a metafile draw into and that the legend and print preview paint from.
  /// </summary>
  public class TGIS_Metafile : Elrevia.Vcl.TMetafile
  {
  }

  public partial class TGIS_Viewer
  {
    /// <summary>The metafile a viewer made for one draws into (null for other viewers).</summary>
    public TGIS_Metafile Metafile { get { return metafile; } }
  }
}
