using System;
using System.Windows.Forms;

namespace LorlaRel.NDK
{
  // Mouse messages as TGIS_ViewerWnd's handlers read them: the X and Y words of Pos and the
  // MK_* key state (1 left, 2 right, 4 Shift, 8 Ctrl, 16 middle button).
  public partial class TWMMouse
  {
    internal int XPos { get { return (short)(Pos & 0xFFFF); } }
    internal int YPos { get { return (short)((Pos >> 16) & 0xFFFF); } }
  }

  public partial class TWMMouseMove
  {
    internal int XPos { get { return (short)(Pos & 0xFFFF); } }
    internal int YPos { get { return (short)((Pos >> 16) & 0xFFFF); } }
  }

  public partial class TGIS_ViewerWnd
  {
    /// <summary>Changes the mouse mode: leaving Edit ends the edit, and the mode's cursor is shown.</summary>
    protected internal void setMode(TGIS_ViewerMode _value)
    {
      if (CurrentMode == TGIS_ViewerMode.gisEdit && _value != TGIS_ViewerMode.gisEdit && Editor != null && Editor.InEdit)
        Editor.EndEdit();
      CurrentMode = _value;
      IsPanning = false;
      IsZoomingRect = false;
      IsEditing = false;
      Cursor cursor;
      switch (_value)
      {
        case TGIS_ViewerMode.gisDrag: cursor = ActiveDragCursor; break;
        case TGIS_ViewerMode.gisZoom: cursor = ActiveZoomCursor; break;
        case TGIS_ViewerMode.gisZoomEx: cursor = ActiveZoomExCursor; break;
        case TGIS_ViewerMode.gisEdit: cursor = ActiveEditCursor; break;
        case TGIS_ViewerMode.gisUserDefined: cursor = ActiveUserDefinedCursor; break;
        default: cursor = ActiveSelectCursor; break;
      }
      if (cursor != null)
        this.Cursor = cursor;
    }

    // The window messages' key state for a mouse event.
    private static int mouseKeys(MouseButtons _buttons)
    {
      int keys = 0;
      if ((_buttons & MouseButtons.Left) != 0) keys |= 1;
      if ((_buttons & MouseButtons.Right) != 0) keys |= 2;
      if ((Control.ModifierKeys & Keys.Shift) != 0) keys |= 4;
      if ((Control.ModifierKeys & Keys.Control) != 0) keys |= 8;
      if ((_buttons & MouseButtons.Middle) != 0) keys |= 16;
      return keys;
    }

    private static int mousePos(MouseEventArgs _e)
    {
      return ((_e.Y & 0xFFFF) << 16) | (_e.X & 0xFFFF);
    }

    // The mouse reaches the mode handlers (drag, zoom, edit) first, then the MouseDown,
    // MouseMove and MouseUp events.
    protected override void OnMouseDown(MouseEventArgs _e)
    {
      TWMMouse msg = new TWMMouse();
      msg.Msg = 513;
      msg.Pos = mousePos(_e);
      msg.Keys = mouseKeys(_e.Button);
      if (_e.Button == MouseButtons.Left) msgLButtonDown(ref msg);
      else if (_e.Button == MouseButtons.Middle) msgMButtonDown(ref msg);
      else if (_e.Button == MouseButtons.Right) msgRButtonDown(ref msg);
      base.OnMouseDown(_e);
    }

    protected override void OnMouseMove(MouseEventArgs _e)
    {
      TWMMouseMove msg = new TWMMouseMove();
      msg.Msg = 512;
      msg.Pos = mousePos(_e);
      msg.Keys = mouseKeys(_e.Button);
      msgMouseMove(ref msg);
      base.OnMouseMove(_e);
    }

    protected override void OnMouseUp(MouseEventArgs _e)
    {
      TWMMouse msg = new TWMMouse();
      msg.Msg = 514;
      msg.Pos = mousePos(_e);
      // The key state after the release, as the window message has it.
      msg.Keys = mouseKeys(Control.MouseButtons & ~_e.Button);
      if (_e.Button == MouseButtons.Left) msgLButtonUp(ref msg);
      else if (_e.Button == MouseButtons.Middle) msgMButtonUp(ref msg);
      else if (_e.Button == MouseButtons.Right && ModeButton == MouseButtons.Right) msgButtonUp(ref msg);
      base.OnMouseUp(_e);
    }
  }
}
