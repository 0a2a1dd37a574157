using System;

namespace LorlaRel.NDK
{
  /// <summary>Paints a layer in place of its own drawing (the sender is the viewer).</summary>
  public delegate void TGIS_PaintLayerEvent(object _sender, TGIS_PaintLayerEventArgs _e);

  /// <summary>The arguments of a layer's paint event: the layer to be painted.</summary>
  public class TGIS_PaintLayerEventArgs : EventArgs
  {
    public readonly TGIS_LayerAbstract Layer;

    public TGIS_PaintLayerEventArgs(TGIS_LayerAbstract _layer)
    {
      Layer = _layer;
    }
  }

  public partial class TGIS_LayerAbstract
  {
    /// <summary>Handler that paints the layer instead of Draw.</summary>
    protected internal TGIS_PaintLayerEvent FOnPaintLayer;

    /// <summary>Fired when the layer is painted; a handler replaces the layer's own Draw.</summary>
    public event TGIS_PaintLayerEvent PaintLayer
    {
      add { FOnPaintLayer = (TGIS_PaintLayerEvent)Delegate.Combine(FOnPaintLayer, value); }
      remove { FOnPaintLayer = (TGIS_PaintLayerEvent)Delegate.Remove(FOnPaintLayer, value); }
    }
  }
}
