/*
 * Signature for handlers taking a sender and an IXGIS_ControlLegendEvents_OnMouseMoveEvent object.
 */
namespace AxEvvaVik
{
    public delegate void IXGIS_ControlLegendEvents_OnMouseMoveEventHandler(object sender, IXGIS_ControlLegendEvents_OnMouseMoveEvent e);
}
