// Stand-in written from its callers (GisArcLabel.GisDrawArcLabel): the label drawn along an arc
// on the Windows canvas. Drawing on GDI is a plain stand-in here: nothing is drawn, so no label
// is reported drawn (an arc without duplicates then lets each part try, and registers none).
namespace LorlaRel.NDK.Units
{
  internal static class GisArcLabelEngine
  {
    /// <summary>One arc label: the arc, its visible (truncated) copy, the part and the text.</summary>
    internal sealed class EtelamdoqVcNdpsRIQM
    {
      private LorlaRel.NDK.TGIS_ShapeArc original;
      private LorlaRel.NDK.TGIS_ShapeArc truncated;
      private int part;
      private string label;

      public EtelamdoqVcNdpsRIQM(LorlaRel.NDK.TGIS_ShapeArc _original, LorlaRel.NDK.TGIS_ShapeArc _truncated, int _part, string _label)
      {
        original = _original;
        truncated = _truncated;
        part = _part;
        label = _label;
      }

      /// <summary>Draws the label along the part; true when it was drawn.</summary>
      public bool Dm3YgRmiH()
      {
        return false;
      }

      /// <summary>Releases the label's state.</summary>
      public void mNtlaAwZl()
      {
        original = null;
        truncated = null;
      }
    }
  }
}
