/*
 * Signature for handlers taking a sender and an IXGIS_GpsNmeaEvents_OnCanResizeEvent, whose four
 * values return to the COM caller.
 */
namespace AxEvvaVik
{
    public delegate void IXGIS_GpsNmeaEvents_OnCanResizeEventHandler(object sender, IXGIS_GpsNmeaEvents_OnCanResizeEvent e);
}
