/*
 * Signature for handlers taking a sender and an IXGIS_GpsNmeaEvents_OnPositionEvent object.
 */
namespace AxEvvaVik
{
    public delegate void IXGIS_GpsNmeaEvents_OnPositionEventHandler(object sender, IXGIS_GpsNmeaEvents_OnPositionEvent e);
}
