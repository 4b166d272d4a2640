/*
 * Exposes the capture control's COM connection-point events as ordinary .NET events. ezVidCap
 * joins the method interface and the event interface, so one reference serves both.
 * __ezVidCap_Event names the source interface __ezVidCap and the provider type that wires
 * subscriptions to it. The provider's explicit accessors pass each handler to a matching add_ or
 * remove_ method. Finalize detaches whatever sinks remain and holds the provider's lock while it
 * does.
 */
namespace vbVidCap
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interface of the capture control: its methods (_ezVidCap) and its events
    /// (__ezVidCap_Event).
    /// </summary>
    [ComImport, Guid("a723f6e6-a3f6-11d2-905c-008029e9b3a6"), CoClass(typeof(ezVidCapClass))]
    public interface ezVidCap : _ezVidCap, __ezVidCap_Event
    {
    }

    /// <summary>
    /// The control's events as .NET events, raised through the source interface __ezVidCap;
    /// __ezVidCap_EventProvider connects them.
    /// </summary>
    [ComVisible(false), ComEventInterface(typeof(__ezVidCap), typeof(__ezVidCap_EventProvider))]
    public interface __ezVidCap_Event
    {
        /// <summary>
        /// The seven events here must stay in step with the seven declared on ezVidCapClass and the
        /// seven explicit accessors on the provider.
        /// </summary>
        event __ezVidCap_StatusMessageEventHandler StatusMessage;
        event __ezVidCap_ErrorMessageEventHandler ErrorMessage;
        event __ezVidCap_CaptureYieldEventHandler CaptureYield;
        event __ezVidCap_FrameCallbackEventHandler FrameCallback;
        event __ezVidCap_VideoStreamCallbackEventHandler VideoStreamCallback;
        event __ezVidCap_WaveStreamCallbackEventHandler WaveStreamCallback;
        event __ezVidCap_PreRollCompleteEventHandler PreRollComplete;
    }

    public partial class ezVidCapClass
    {
        public virtual extern event __ezVidCap_StatusMessageEventHandler StatusMessage;
        public virtual extern event __ezVidCap_ErrorMessageEventHandler ErrorMessage;
        public virtual extern event __ezVidCap_CaptureYieldEventHandler CaptureYield;
        public virtual extern event __ezVidCap_FrameCallbackEventHandler FrameCallback;
        public virtual extern event __ezVidCap_VideoStreamCallbackEventHandler VideoStreamCallback;
        public virtual extern event __ezVidCap_WaveStreamCallbackEventHandler WaveStreamCallback;
        public virtual extern event __ezVidCap_PreRollCompleteEventHandler PreRollComplete;
    }

    internal sealed partial class __ezVidCap_EventProvider
    {
        /// <summary>
        /// These explicit implementations can only be reached through an __ezVidCap_Event
        /// reference, and each passes the delegate unchanged to its add_ or remove_ method.
        /// </summary>
        event __ezVidCap_StatusMessageEventHandler __ezVidCap_Event.StatusMessage { add { add_StatusMessage(value); } remove { remove_StatusMessage(value); } }
        event __ezVidCap_ErrorMessageEventHandler __ezVidCap_Event.ErrorMessage { add { add_ErrorMessage(value); } remove { remove_ErrorMessage(value); } }
        event __ezVidCap_CaptureYieldEventHandler __ezVidCap_Event.CaptureYield { add { add_CaptureYield(value); } remove { remove_CaptureYield(value); } }
        event __ezVidCap_FrameCallbackEventHandler __ezVidCap_Event.FrameCallback { add { add_FrameCallback(value); } remove { remove_FrameCallback(value); } }
        event __ezVidCap_VideoStreamCallbackEventHandler __ezVidCap_Event.VideoStreamCallback { add { add_VideoStreamCallback(value); } remove { remove_VideoStreamCallback(value); } }
        event __ezVidCap_WaveStreamCallbackEventHandler __ezVidCap_Event.WaveStreamCallback { add { add_WaveStreamCallback(value); } remove { remove_WaveStreamCallback(value); } }
        event __ezVidCap_PreRollCompleteEventHandler __ezVidCap_Event.PreRollComplete { add { add_PreRollComplete(value); } remove { remove_PreRollComplete(value); } }

        /// <summary>
        /// Unadvises every sink helper still in the list and releases the connection point.
        /// Called by Dispose.
        /// </summary>
#pragma warning disable CS0465
        public void Finalize() {
#pragma warning restore CS0465
            // Enter comes before try, so the finally block only exits a lock that was actually
            // taken.
            System.Threading.Monitor.Enter(this);
            try {
                // If no connection point was obtained, there is nothing to unadvise or release.
                if (m_ConnectionPoint != null) {
                    foreach (__ezVidCap_SinkHelper sinkHelper in m_aEventSinkHelpers) {
                        // Each helper carries the cookie its Advise call returned, and handing
                        // that cookie back detaches the sink from the control.
                        m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    }
                    // The connection point is released only after the loop, because every Unadvise
                    // call still goes through it.
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                }
            } catch (Exception) {
            } finally {
                // An exception from any Unadvise call or from the release is swallowed. It ends
                // the loop early and skips the release, but the lock is still freed here.
                System.Threading.Monitor.Exit(this);
            }
        }
    }
}
