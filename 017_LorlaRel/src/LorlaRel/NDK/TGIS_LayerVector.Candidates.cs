using System.Collections.Generic;

namespace LorlaRel.NDK
{
  public partial class TGIS_LayerVector
  {
    /// <summary>Shapes held in memory (edited or added) that a file or SQL cursor has not returned yet.</summary>
    private List<TGIS_Shape> candidates;

    /// <summary>Starts a cursor: every shape held in memory is a candidate until the cursor returns it.</summary>
    protected internal void prepareCandidates()
    {
      candidates = new List<TGIS_Shape>(Items);
    }

    /// <summary>The next shape held in memory that the cursor has not returned, else null.</summary>
    protected internal TGIS_Shape nextCandidate()
    {
      return candidates != null && candidates.Count > 0 ? candidates[0] : null;
    }

    /// <summary>Takes a returned shape (by its uid) off the candidates.</summary>
    protected internal void removeCandidate(TGIS_Shape _shape)
    {
      if (candidates == null || _shape == null) return;
      int uid = _shape.Uid;
      candidates.RemoveAll(s => s == _shape || s.Uid == uid);
    }
  }
}
