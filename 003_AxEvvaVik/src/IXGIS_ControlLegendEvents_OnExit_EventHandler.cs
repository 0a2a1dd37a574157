/*
 * Signature for handlers taking a sender and an IXGIS_ControlLegendEvents_OnExit_Event object.
 */
namespace AxEvvaVik
{
    public delegate void IXGIS_ControlLegendEvents_OnExit_EventHandler(object sender, IXGIS_ControlLegendEvents_OnExit_Event e);
}
