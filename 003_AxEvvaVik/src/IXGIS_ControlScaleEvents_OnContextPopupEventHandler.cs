/*
 * Signature for handlers taking a sender and an IXGIS_ControlScaleEvents_OnContextPopupEvent
 * object.
 */
namespace AxEvvaVik
{
    public delegate void IXGIS_ControlScaleEvents_OnContextPopupEventHandler(object sender, IXGIS_ControlScaleEvents_OnContextPopupEvent e);
}
