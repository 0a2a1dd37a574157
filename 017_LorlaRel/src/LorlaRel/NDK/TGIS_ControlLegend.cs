/*
 * Lists the viewer's layers as stacked items and lets the user select, toggle, expand, reorder and
 * edit them. Items are built lazily: legendItems is an empty-means-stale cache that items() fills
 * from displayLayers(), and every change that can alter the list (viewer layer add/delete, Update,
 * a completed move) just clears it. OnPaint and itemAt walk the same item order with the same
 * itemHeight, so a mouse position always maps to the item painted there. A drag starts in
 * OnMouseDown (dragItem) and completes in OnMouseUp by moving the layer in the viewer's own Items
 * list.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Elrevia.Delphi;
using GisLegendControls;

namespace LorlaRel.NDK
{
  /// <summary>
  ///   Legend bound to a viewer: one item per layer, the top layer first when ReverseOrder is set.
  ///   A click selects a layer (GIS_Layer), the item's icons switch it on or off and expand it, and
  ///   dragging an item onto another moves the layer there in the viewer and raises OrderChange.
  ///   Items are drawn through the legend's canvas (LegendLayerItem.Paint).
  /// </summary>
  [ToolboxItem(true)]
  [TUnitName("LorlaRel.NDK.GisControlLegend")]
  public partial class TGIS_ControlLegend : TGIS_BaseControl
  {
    // Height of an item whose own height is not known yet.
    private const int DefaultItemHeight = 18;

    internal TGIS_Viewer FViewer;
    /// <summary>
    /// Items draw through this canvas; its Graphics is attached only for the length of OnPaint.
    /// </summary>
    internal TGIS_GDI FCanvas = new TGIS_GDI();
    /// <summary>
    /// Four blank 16x16 images; their ImageSize is also the size of the legend's symbol samples.
    /// </summary>
    internal ImageList FImages = new ImageList();
    internal bool xuwOKbfuV;
    // Move buttons of the selected layer; none are shown here.
    internal object FMoveButtons;

    /// <summary>
    /// Can go stale when the layer leaves the viewer; read it through GIS_Layer, which drops it
    /// then.
    /// </summary>
    private TGIS_LayerAbstract selected;
    /// <summary>
    /// Cache of items in display order; an empty list means it must be rebuilt, so with no layers
    /// it is rebuilt on every call.
    /// </summary>
    private readonly List<LegendLayerItem> legendItems = new List<LegendLayerItem>();
    /// <summary>
    /// Item pressed when moving is allowed; a drop only counts while it is set.
    /// </summary>
    private LegendLayerItem dragItem;

    protected internal EventHandler FOnOrderChange;
    protected internal EventHandler FOnLayerSelect;
    protected internal TGIS_LayerEvent FOnLayerParamsChange;

    static TGIS_ControlLegend()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Units.GisControlLegend).TypeHandle);
    }

    public TGIS_ControlLegend()
    {
      FImages.ImageSize = new Size(16, 16);
      for (int i = 0; i < 4; i++)
        FImages.Images.Add(new Bitmap(16, 16));
      Options = (TGIS_ControlLegendOptions)31;
      Spacing = 3;
      ColorSelected = SystemColors.Highlight;
      FontTitle = new Font(FontFamily.GenericSansSerif, 8f);
      FontTitleColor = SystemColors.WindowText;
      FontSubtitle = new Font(FontFamily.GenericSansSerif, 7f);
      FontSubtitleColor = SystemColors.WindowText;
      DoubleBuffered = true;
    }

    /// <summary>The viewer whose layers are listed.</summary>
    public TGIS_Viewer GIS_Viewer
    {
      get { return FViewer; }
      set
      {
        // Unsubscribing from the old viewer keeps its layer changes from clearing this legend's
        // items after it has been detached.
        if (FViewer != null)
        {
          FViewer.LayerAdd -= viewerLayersChanged;
          FViewer.LayerDelete -= viewerLayersChanged;
        }
        FViewer = value;
        // Cleared through the field, so switching viewers raises no LayerSelect.
        selected = null;
        if (FViewer != null)
        {
          FViewer.LayerAdd += viewerLayersChanged;
          FViewer.LayerDelete += viewerLayersChanged;
        }
        Update();
      }
    }

    /// <summary>The selected layer (null when none or when it left the viewer).</summary>
    [Browsable(false)]
    public TGIS_LayerAbstract GIS_Layer
    {
      get
      {
        if (selected != null && (FViewer == null || FViewer.Items.IndexOf(selected) < 0))
          selected = null;
        return selected;
      }
      set
      {
        // Raises LayerSelect on every assignment, even when the same layer is set again.
        selected = value;
        Invalidate();
        if (FOnLayerSelect != null)
          FOnLayerSelect(this, EventArgs.Empty);
      }
    }

    public TGIS_ControlLegendOptions Options { get; set; }
    public bool ReverseOrder { get; set; }
    public int Spacing { get; set; }
    public Color ColorSelected { get; set; }
    public Font FontTitle { get; set; }
    public Color FontTitleColor { get; set; }
    public Font FontSubtitle { get; set; }
    public Color FontSubtitleColor { get; set; }

    /// <summary>Raised after the user moved a layer to another place.</summary>
    public event EventHandler OrderChange { add { FOnOrderChange += value; } remove { FOnOrderChange -= value; } }

    /// <summary>Raised when the selected layer changes.</summary>
    public event EventHandler LayerSelect { add { FOnLayerSelect += value; } remove { FOnLayerSelect -= value; } }

    /// <summary>Raised when a layer's parameters were changed through the legend's dialog.</summary>
    public event TGIS_LayerEvent LayerParamsChange { add { FOnLayerParamsChange += value; } remove { FOnLayerParamsChange -= value; } }

    public void FireEventLayerParamsChange(object _sender, TGIS_LayerEventArgs _e)
    {
      if (FOnLayerParamsChange != null)
        FOnLayerParamsChange(_sender, _e);
      Invalidate();
    }

    // Indent of the caption after the icons.
    internal int CaptionGap() { return Spacing; }

    /// <summary>
    /// Every bit of _option must be on, so a combined option passes only if all its parts are
    /// allowed.
    /// </summary>
    private bool allows(TGIS_ControlLegendOptions _option) { return (Options & _option) == _option; }

    private void viewerLayersChanged(object _sender, TGIS_LayerEventArgs _e) { rebuildItems(); }

    /// <summary>
    /// Only clears the cache; the next paint or hit test rebuilds it from the current layers.
    /// </summary>
    private void rebuildItems()
    {
      legendItems.Clear();
      Invalidate();
    }

    /// <summary>Rebuilds the items from the viewer's layers and repaints.</summary>
    public new void Update()
    {
      // Hides Control.Update: clearing and invalidating first makes base.Update repaint at once
      // with freshly built items.
      legendItems.Clear();
      Invalidate();
      base.Update();
    }

    // The layers in display order.
    private List<TGIS_LayerAbstract> displayLayers()
    {
      List<TGIS_LayerAbstract> list = new List<TGIS_LayerAbstract>();
      if (FViewer == null)
        return list;
      // Items that are not TGIS_LayerAbstract and layers flagged HideFromLegend get no legend
      // item.
      for (int i = 0; i < FViewer.Items.Count; i++)
      {
        TGIS_LayerAbstract la = FViewer.Items[i] as TGIS_LayerAbstract;
        if (la != null && !la.HideFromLegend)
          list.Add(la);
      }
      if (ReverseOrder)
        list.Reverse();
      return list;
    }

    private List<LegendLayerItem> items()
    {
      if (legendItems.Count == 0)
        foreach (TGIS_LayerAbstract la in displayLayers())
          legendItems.Add(new LegendLayerItem(this, la));
      return legendItems;
    }

    private static int itemHeight(LegendLayerItem _item)
    {
      // A collapsed layer, or an item with no layer, uses CollapsedHeight; a height of zero or
      // less falls back to 18.
      int h = _item.Layer != null && !_item.Layer.Collapsed ? _item.ExpandedHeightValue : _item.CollapsedHeight;
      return h > 0 ? h : DefaultItemHeight;
    }

    // The item under a point and its top, or null.
    private LegendLayerItem itemAt(Point _pt, out int _top)
    {
      // Heights 18 then 40 give a first item covering y 0 to 17 and a second covering 18 to 57; y
      // = 30 returns the second with _top = 18, and a point below the last item returns null.
      _top = 0;
      foreach (LegendLayerItem item in items())
      {
        int h = itemHeight(item);
        if (_pt.Y >= _top && _pt.Y < _top + h)
          return item;
        _top += h;
      }
      return null;
    }

    protected override void OnPaint(PaintEventArgs _e)
    {
      base.OnPaint(_e);
      FCanvas.Canvas = _e.Graphics;
      try
      {
        int top = 0;
        foreach (LegendLayerItem item in items())
        {
          item.Paint(ClientRectangle, top, false);
          top += itemHeight(item);
        }
      }
      finally
      {
        // Detached in finally so no item keeps a Graphics that is invalid after the paint event.
        FCanvas.Canvas = null;
      }
    }

    protected override void OnMouseDown(MouseEventArgs _e)
    {
      int top;
      LegendLayerItem item = itemAt(_e.Location, out top);
      // Reset on every press so a press elsewhere never completes an earlier drag.
      dragItem = null;
      if (item != null && _e.Button == MouseButtons.Left)
      {
        bool expandHit = false, activeHit = false;
        // HitTest needs the item's top to tell the expand and active icons from the rest of the
        // row; expand wins over active, and a press on neither selects.
        item.HitTest(top, Elrevia.Vcl.Units.Types.Point(_e.X, _e.Y), ref expandHit, ref activeHit);
        if (expandHit && allows(TGIS_ControlLegendOptions.gisControlLegendAllowExpand))
        {
          item.Layer.Collapsed = !item.Layer.Collapsed;
          Invalidate();
        }
        else if (activeHit && allows(TGIS_ControlLegendOptions.gisControlLegendAllowActive))
        {
          // Toggling visibility changes the map too, so the viewer is repainted as well.
          item.Layer.Active = !item.Layer.Active;
          Invalidate();
          if (FViewer != null)
            FViewer.Invalidate();
        }
        else
        {
          // Selection and drag start are separate options; one press can do both.
          if (allows(TGIS_ControlLegendOptions.gisControlLegendAllowSelect))
            GIS_Layer = item.Layer;
          if (allows(TGIS_ControlLegendOptions.gisControlLegendAllowMove))
            dragItem = item;
        }
      }
      base.OnMouseDown(_e);
    }

    protected override void OnMouseUp(MouseEventArgs _e)
    {
      int top;
      LegendLayerItem target = itemAt(_e.Location, out top);
      if (dragItem != null && target != null && target != dragItem && FViewer != null)
      {
        // Positions come from the viewer's Items, not the display list, so the move targets the
        // right layers when ReverseOrder or hidden layers make the two differ.
        int from = FViewer.Items.IndexOf(dragItem.Layer);
        int to = FViewer.Items.IndexOf(target.Layer);
        if (from >= 0 && to >= 0)
        {
          FViewer.Items.Move(from, to);
          FViewer.IsModified = true;
          // The order changed, so the cached items are dropped and rebuilt in the new order.
          legendItems.Clear();
          Invalidate();
          FViewer.Invalidate();
          if (FOnOrderChange != null)
            FOnOrderChange(this, EventArgs.Empty);
        }
      }
      dragItem = null;
      base.OnMouseUp(_e);
    }

    protected override void OnMouseDoubleClick(MouseEventArgs _e)
    {
      int top;
      LegendLayerItem item = itemAt(_e.Location, out top);
      if (item != null && allows(TGIS_ControlLegendOptions.gisControlLegendAllowParams))
        TGIS_Utils.GisShowLayerProperties(item.Layer, this);
      base.OnMouseDoubleClick(_e);
    }
  }
}

namespace LorlaRel.NDK.Units
{
  /// <summary>Startup gate of the legend unit.</summary>
  public sealed class GisControlLegend
  {
    static GisControlLegend()
    {
      // Initialises the viewer unit before the legend unit, as the legend's static constructor
      // triggers this one.
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisViewer).TypeHandle);
    }
  }
}
