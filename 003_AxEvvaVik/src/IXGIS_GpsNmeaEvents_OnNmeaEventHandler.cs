/*
 * Signature for handlers taking a sender and an IXGIS_GpsNmeaEvents_OnNmeaEvent object.
 */
namespace AxEvvaVik
{
    public delegate void IXGIS_GpsNmeaEvents_OnNmeaEventHandler(object sender, IXGIS_GpsNmeaEvents_OnNmeaEvent e);
}
