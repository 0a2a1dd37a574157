/*
 * Signature for handlers taking a sender and an
 * IXGIS_ControlPrintPreviewSimpleEvents_OnResizeEvent object.
 */
namespace AxEvvaVik
{
    public delegate void IXGIS_ControlPrintPreviewSimpleEvents_OnResizeEventHandler(object sender, IXGIS_ControlPrintPreviewSimpleEvents_OnResizeEvent e);
}
