/*
 * Signature for handlers taking a sender and an IXGIS_ControlScaleEvents_OnMouseWheelUpEvent
 * object.
 */
namespace AxEvvaVik
{
    public delegate void IXGIS_ControlScaleEvents_OnMouseWheelUpEventHandler(object sender, IXGIS_ControlScaleEvents_OnMouseWheelUpEvent e);
}
