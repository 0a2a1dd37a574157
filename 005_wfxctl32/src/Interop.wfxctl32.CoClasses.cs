/*
 * Declares the coclass interfaces that let `new` create each COM class, the event interfaces that
 * tie two source interfaces to their providers, and a cleanup method for each provider. Each
 * cleanup runs under a lock on its provider, returns early when no connection point is held,
 * disconnects every sink helper by cookie, then releases the connection point and clears both
 * fields.
 */
using System.Runtime.InteropServices;

namespace wfxctl32
{
    // The coclass interfaces that the *Class wrappers name: each one is its class's default
    // interface, under the default interface's Guid, and `new` on it creates the class.

    [ComImport, Guid("2B9E21E1-8F00-11D0-961C-444553540000"), CoClass(typeof(CSDKLogClass))]
    public interface CSDKLog : ISDKLog { }

    [ComImport, Guid("A67FCC81-9949-11D0-961E-444553540000"), CoClass(typeof(CSDKPhoneBookClass))]
    public interface CSDKPhoneBook : ISDKPhoneBook { }

    [ComImport, Guid("E13DF741-DE57-11D0-A414-00805F84C89A"), CoClass(typeof(CSDKScanClass))]
    public interface CSDKScan : ISDKScan { }

    /// <summary>
    /// CSDKSend also derives from ISDK_Sink_Event, which ties it to the ISDK_Sink source through
    /// ISDK_Sink_EventProvider.
    /// </summary>
    [ComImport, Guid("34B153E0-696E-11D0-BD29-00805F98AB78"), CoClass(typeof(CSDKSendClass))]
    public interface CSDKSend : ISDKSend, ISDK_Sink_Event { }

    [ComImport, Guid("B71B64C1-8EF2-11D0-961C-444553540000"), CoClass(typeof(CSDKViewClass))]
    public interface CSDKView : ISDKView { }

    [ComImport, Guid("762BDF81-9B9A-11D0-A413-00805F84C89A"), CoClass(typeof(CSDKFXConverterClass))]
    public interface CSDKFXConverter : ISDKFXConverter { }

    [ComImport, Guid("DA4E5221-FE02-11D0-BD2E-00805F98AB78"), CoClass(typeof(CHostCtrlClass))]
    public interface CHostCtrl : IHostCtrl { }

    [ComImport, Guid("17EAB2A1-70E2-11CE-A7FB-008029E0ABE9"), CoClass(typeof(COleAttachmentClass))]
    public interface COleAttachment : IOleAttachment { }

    [ComImport, Guid("18EAB2A1-70E3-11CE-A7FB-008029E0ABE9"), CoClass(typeof(COleAttachmentsClass))]
    public interface COleAttachments : IOleAttachments { }

    [ComImport, Guid("17EAB2A1-80E2-11CE-A7FB-008029E0ABE9"), CoClass(typeof(COleCoverPageClass))]
    public interface COleCoverPage : IOleCoverPage { }

    [ComImport, Guid("18EAB2A1-80E3-11CE-A7FB-008029E0ABE9"), CoClass(typeof(COleCoverPagesClass))]
    public interface COleCoverPages : IOleCoverPages { }

    [ComImport, Guid("A03325C1-5ADA-11CE-A7FB-008029E0ABE9"), CoClass(typeof(COleWinFaxAppClass))]
    public interface COleWinFaxApp : IOleWinFaxApp { }

    // The source interfaces as .NET sees them: the runtime routes their events to the providers.
    [ComVisible(false), ComEventInterface(typeof(ISDK_Sink), typeof(ISDK_Sink_EventProvider))]
    public interface ISDK_Sink_Event { }

    [ComVisible(false), ComEventInterface(typeof(ISDKWinFaxSink), typeof(ISDKWinFaxSink_EventProvider))]
    public interface ISDKWinFaxSink_Event { }

    // Dispose's cleanup: unadvise every helper still connected and let go of the connection point.
    internal sealed partial class ISDK_Sink_EventProvider
    {
        /// <summary>
        /// The `new` modifier hides the inherited Finalize rather than overriding it.
        /// </summary>
        private new void Finalize()
        {
            // Locking the provider keeps two calls from tearing down the same connection at once.
            lock (this)
            {
                // A null connection point means nothing is connected or the cleanup already ran,
                // since the end of this block nulls it; a repeat call stops here.
                if (m_ConnectionPoint == null) return;
                // Each helper's cookie names its own connection, so every sink is disconnected one
                // by one.
                foreach (ISDK_Sink_SinkHelper helper in m_aEventSinkHelpers)
                    m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                // Released only after the loop, because each Unadvise still needs the connection
                // point.
                Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
            }
        }
    }

    internal sealed partial class ISDKWinFaxSink_EventProvider
    {
        /// <summary>
        /// Same teardown for the ISDKWinFaxSink source, with ISDKWinFaxSink_SinkHelper cookies.
        /// </summary>
        private new void Finalize()
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) return;
                foreach (ISDKWinFaxSink_SinkHelper helper in m_aEventSinkHelpers)
                    m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
            }
        }
    }
}
