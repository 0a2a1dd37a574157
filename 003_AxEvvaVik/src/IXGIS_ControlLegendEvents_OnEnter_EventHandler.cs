/*
 * Signature for handlers taking a sender and an IXGIS_ControlLegendEvents_OnEnter_Event object.
 */
namespace AxEvvaVik
{
    public delegate void IXGIS_ControlLegendEvents_OnEnter_EventHandler(object sender, IXGIS_ControlLegendEvents_OnEnter_Event e);
}
