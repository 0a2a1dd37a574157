/*
 * Signature for handlers taking a sender and an IXGIS_ViewerWndEvents_OnMouseWheelEvent object.
 */
namespace AxEvvaVik
{
    public delegate void IXGIS_ViewerWndEvents_OnMouseWheelEventHandler(object sender, IXGIS_ViewerWndEvents_OnMouseWheelEvent e);
}
