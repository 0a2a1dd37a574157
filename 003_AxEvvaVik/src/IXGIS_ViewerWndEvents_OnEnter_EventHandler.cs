/*
 * Signature for handlers taking a sender and an IXGIS_ViewerWndEvents_OnEnter_Event object.
 */
namespace AxEvvaVik
{
    public delegate void IXGIS_ViewerWndEvents_OnEnter_EventHandler(object sender, IXGIS_ViewerWndEvents_OnEnter_Event e);
}
