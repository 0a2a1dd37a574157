/*
 * Signature for handlers taking a sender and an IXGIS_ControlAttributesEvents_OnMouseDownEvent
 * object.
 */
namespace AxEvvaVik
{
    public delegate void IXGIS_ControlAttributesEvents_OnMouseDownEventHandler(object sender, IXGIS_ControlAttributesEvents_OnMouseDownEvent e);
}
