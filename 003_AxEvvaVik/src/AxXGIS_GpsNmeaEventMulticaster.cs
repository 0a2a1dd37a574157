/*
 * Bridges events from the COM control to .NET. Each interface method wraps its arguments in an
 * event object and hands it to the parent wrapper's matching RaiseOnOn method, with the parent as
 * sender. It then copies the event object's fields back into the ref parameters, so values left on
 * the object after that call return to the COM caller. The constructor sets the parent once, and
 * every method uses it.
 */
namespace AxEvvaVik
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// With no class interface generated, COM callers reach this object only through the events
    /// interface it implements.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxXGIS_GpsNmeaEventMulticaster : EvvaVik.IXGIS_GpsNmeaEvents
    {
        private AxXGIS_GpsNmea parent;

        public AxXGIS_GpsNmeaEventMulticaster(AxXGIS_GpsNmea parent)
        {
            this.parent = parent;
        }

        public virtual void OnPosition(ref bool translated)
        {
            IXGIS_GpsNmeaEvents_OnPositionEvent e = new IXGIS_GpsNmeaEvents_OnPositionEvent(translated);
            parent.RaiseOnOnPosition(this.parent, e);
            translated = e.translated;
        }

        /// <summary>
        /// All four ref values make the round trip: a newWidth of 200 left on e after the raise
        /// call comes back to the caller as 200.
        /// </summary>
        public virtual void OnCanResize(ref bool translated, ref int newWidth, ref int newHeight, ref bool resize)
        {
            IXGIS_GpsNmeaEvents_OnCanResizeEvent e = new IXGIS_GpsNmeaEvents_OnCanResizeEvent(translated, newWidth, newHeight, resize);
            parent.RaiseOnOnCanResize(this.parent, e);
            translated = e.translated;
            newWidth = e.newWidth;
            newHeight = e.newHeight;
            resize = e.resize;
        }

        public virtual void OnClick(ref bool translated)
        {
            IXGIS_GpsNmeaEvents_OnClickEvent e = new IXGIS_GpsNmeaEvents_OnClickEvent(translated);
            parent.RaiseOnOnClick(this.parent, e);
            translated = e.translated;
        }

        public virtual void OnDblClick(ref bool translated)
        {
            IXGIS_GpsNmeaEvents_OnDblClickEvent e = new IXGIS_GpsNmeaEvents_OnDblClickEvent(translated);
            parent.RaiseOnOnDblClick(this.parent, e);
            translated = e.translated;
        }

        public virtual void OnResize(ref bool translated)
        {
            IXGIS_GpsNmeaEvents_OnResizeEvent e = new IXGIS_GpsNmeaEvents_OnResizeEvent(translated);
            parent.RaiseOnOnResize(this.parent, e);
            translated = e.translated;
        }

        /// <summary>
        /// Only translated and name are written back, because items and parsed are not ref
        /// parameters.
        /// </summary>
        public virtual void OnNmea(ref bool translated, ref string name, object items, bool parsed)
        {
            IXGIS_GpsNmeaEvents_OnNmeaEvent e = new IXGIS_GpsNmeaEvents_OnNmeaEvent(translated, name, items, parsed);
            parent.RaiseOnOnNmea(this.parent, e);
            translated = e.translated;
            name = e.name;
        }
    }
}
