/*
 * Connects COM connection-point events to .NET delegates. Each add_ method looks up the connection
 * point for the __ezVidCap event interface the first time it is needed, registers a new sink
 * helper with Advise, puts the handler on that helper and records the helper in a shared list.
 * Each remove_ method finds the first helper that holds an equal delegate for its event, takes it
 * out of the list and calls Unadvise with the cookie saved at Advise time. All these methods lock
 * on the instance and share the connection point and the list. Both are released and nulled
 * together when the last helper of any event goes, so the next add starts over through Init.
 */
namespace vbVidCap {
    using System;
    using System.Threading;
    using System.Runtime.InteropServices;
    using System.Collections;
    using System.Runtime.InteropServices.ComTypes;

    internal sealed partial class __ezVidCap_EventProvider : __ezVidCap_Event, System.IDisposable {
    
        /// <summary>
        /// Set once in the constructor and kept for the object's lifetime; Init asks it again for a
        /// connection point each time the previous one has been released.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Holds one helper per successful add, across all seven events. It is null before the
        /// first add and again after the last remove, always in step with m_ConnectionPoint.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Null here also means the provider is not initialised, and every add_ method checks that
        /// before calling Advise.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// The cast on the runtime callable wrapper queries the COM object for
        /// IConnectionPointContainer and throws InvalidCastException if the object does not support
        /// it. No connection point is looked up until the first handler is added.
        /// </summary>
        public __ezVidCap_EventProvider(Object RCW) {
            m_ConnectionPointContainer = ((IConnectionPointContainer)(RCW));
        } 

        /// <summary>
        /// Called only from the add_ methods, while the instance lock is held and m_ConnectionPoint
        /// is null. It also starts a new, empty helper list, so running it while helpers were still
        /// registered would lose their cookies.
        /// </summary>
        private void Init() {
            IConnectionPoint connectionPoint;
            // The lookup key is the GUID of the __ezVidCap type, so the connection point returned
            // is the one for that event interface.
            Guid eventInterfaceId = typeof(__ezVidCap).GUID;
            m_ConnectionPointContainer.FindConnectionPoint(ref eventInterfaceId, out connectionPoint);
            m_ConnectionPoint = connectionPoint;
            m_aEventSinkHelpers = new ArrayList();
        }
        
        /// <summary>
        /// Every add_ method follows this pattern and differs only in which delegate field of the
        /// new helper it sets, so each helper carries one handler for one event.
        /// </summary>
        public void add_StatusMessage(__ezVidCap_StatusMessageEventHandler handler) {
            Monitor.Enter(this);
            try {
                // A null connection point means either nothing has been added yet or the last
                // handler was removed; both cases need the lookup and a new list before Advise.
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                __ezVidCap_SinkHelper sinkHelper = new __ezVidCap_SinkHelper();
                // Advise runs before the helper is stored, so if it throws, nothing is added and
                // no cookie is kept. Adding the same handler twice gives two helpers and two
                // cookies, and it then takes two removes to drop both.
                // The cookie is the only handle for Unadvise later, so every helper must keep its
                // own.
                m_ConnectionPoint.Advise(sinkHelper, out sinkHelper.m_dwCookie);
                // Only this event's field is set, so a remove_ for any other event skips this
                // helper.
                sinkHelper.m_StatusMessageDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            } finally {
                Monitor.Exit(this);
            }
        }
    
        /// <summary>
        /// Every remove_ method works like this one. A handler that was never added, or a call made
        /// before any add, changes nothing and throws nothing.
        /// </summary>
        public void remove_StatusMessage(__ezVidCap_StatusMessageEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((m_aEventSinkHelpers != null)) {
                    // numHelpers is the count before removal. It bounds the loop and also tells,
                    // below, whether the matched helper was the only one left.
                    int numHelpers = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < numHelpers)) {
                        do {
                            __ezVidCap_SinkHelper sinkHelper = ((__ezVidCap_SinkHelper)(m_aEventSinkHelpers[index]));
                            // Delegate.Equals compares target and method, so a new delegate built
                            // from the same instance method still matches the one that was added.
                            // Only the first match is removed, one per call.
                            if (((sinkHelper.m_StatusMessageDelegate != null) && sinkHelper.m_StatusMessageDelegate.Equals(handler))) {
                                // Removing inside the loop works only because a break always
                                // follows, so the shifted indices are never read.
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // Example: with 3 helpers registered, removing one leaves 2 and
                                // keeps the connection point. Only when numHelpers was 1 is the
                                // list now empty.
                                if ((numHelpers > 1)) {
                                    break;
                                }
                                else {
                                    // Releasing the wrapper and nulling both fields returns the
                                    // provider to its starting state, so the next add_ of any
                                    // event runs Init again.
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                            }
                            // Helpers registered for other events have a null field for this event
                            // and are passed over here.
                            index = (index + 1);
                        }
                        while ((index < numHelpers));
                    }
                }
            } finally {
                Monitor.Exit(this);
            }
        }
    
        /// <summary>
        /// Same steps as add_StatusMessage, storing the handler in the error-message field instead.
        /// </summary>
        public void add_ErrorMessage(__ezVidCap_ErrorMessageEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                __ezVidCap_SinkHelper sinkHelper = new __ezVidCap_SinkHelper();
                // The out argument writes the cookie straight into the helper, so the helper is
                // the only place that keeps it.
                m_ConnectionPoint.Advise(sinkHelper, out sinkHelper.m_dwCookie);
                sinkHelper.m_ErrorMessageDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            } finally {
                Monitor.Exit(this);
            }
        }
    
        /// <summary>
        /// Matches only helpers whose error-message field equals the handler; a status-message
        /// helper built from the same method is left alone.
        /// </summary>
        public void remove_ErrorMessage(__ezVidCap_ErrorMessageEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((m_aEventSinkHelpers != null)) {
                    int numHelpers = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < numHelpers)) {
                        do {
                            __ezVidCap_SinkHelper sinkHelper = ((__ezVidCap_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_ErrorMessageDelegate != null) && sinkHelper.m_ErrorMessageDelegate.Equals(handler))) {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.
                                    Unadvise(sinkHelper.m_dwCookie);
                                if ((numHelpers > 1)) {
                                    break;
                                }
                                else {
                                    // The release depends on the count of helpers for all events,
                                    // not just error-message ones, so the connection point stays
                                    // open while any event still has a handler.
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                            }
                            index = (index + 1);
                        }
                        while ((index < numHelpers));
                    }
                }
            } finally {
                Monitor.Exit(this);
            }
        }
    
        /// <summary>
        /// Like the other add_ methods, this takes the instance lock, so it cannot interleave with
        /// a remove_ that is releasing the connection point.
        /// </summary>
        public void add_CaptureYield(__ezVidCap_CaptureYieldEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                __ezVidCap_SinkHelper sinkHelper = new __ezVidCap_SinkHelper();
                // If Init has just run, this Advise is the first registration on the newly found
                // connection point.
                m_ConnectionPoint.Advise(sinkHelper, out sinkHelper.m_dwCookie);
                sinkHelper.m_CaptureYieldDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            } finally {
                Monitor.Exit(this);
            }
        }
    
        /// <summary>
        /// The search runs from index 0, so when the same handler was added twice, the earlier
        /// registration is the one undone.
        /// </summary>
        public void remove_CaptureYield(
                    __ezVidCap_CaptureYieldEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((m_aEventSinkHelpers != null)) {
                    int numHelpers = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < numHelpers)) {
                        do {
                            __ezVidCap_SinkHelper sinkHelper = 
                                    ((__ezVidCap_SinkHelper)(m_aEventSinkHelpers[index]));
                            // A helper from an add_ of another event has a null capture-yield
                            // field, and the null check stops Equals being called on it.
                            if (((sinkHelper.m_CaptureYieldDelegate != null) && sinkHelper.m_CaptureYieldDelegate.Equals(handler))) {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.
                                            Unadvise(sinkHelper.m_dwCookie);
                                if ((numHelpers > 1)) {
                                    break;
                                }
                                else {
                                    // Reached only when this helper was the last one of any event.
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                            }
                            index = (index + 1);
                        }
                        while ((index < numHelpers));
                    }
                }
            } finally {
                Monitor.Exit(this);
            }
        }
    
        /// <summary>
        /// The sink helper is the object the connection point calls back; the handler stored on it
        /// is what receives the frame-callback event.
        /// </summary>
        public void add_FrameCallback(__ezVidCap_FrameCallbackEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                // Each call makes its own helper, so two adds of the same handler give two
                // independent registrations.
                __ezVidCap_SinkHelper sinkHelper = new __ezVidCap_SinkHelper();
                m_ConnectionPoint.Advise(sinkHelper, out sinkHelper.m_dwCookie);
                sinkHelper.m_FrameCallbackDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            } finally {
                Monitor.Exit(this);
            }
        }
    
        /// <summary>
        /// Returns quietly when the list is null, which is the state both before the first add and
        /// after the last remove.
        /// </summary>
        public void remove_FrameCallback(__ezVidCap_FrameCallbackEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((m_aEventSinkHelpers != null)) {
                    int numHelpers = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < numHelpers)) {
                        do {
                            __ezVidCap_SinkHelper sinkHelper = 
                                    ((__ezVidCap_SinkHelper)(m_aEventSinkHelpers[index]));
                            // Matching uses the frame-callback field only; the cookie stored in
                            // the same helper is what the Unadvise below needs.
                            if (((sinkHelper.m_FrameCallbackDelegate != null) && sinkHelper.m_FrameCallbackDelegate.Equals(handler))) {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.
                                            Unadvise(sinkHelper.m_dwCookie);
                                if ((numHelpers > 1)) {
                                    break;
                                }
                                else {
                                    // After this, m_aEventSinkHelpers is null until the next add,
                                    // and later remove_ calls fall straight through the null
                                    // check.
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                            }
                            index = (index + 1);
                        }
                        while ((index < numHelpers));
                    }
                }
            } finally {
                Monitor.Exit(this);
            }
        }
    
        /// <summary>
        /// Same registration steps as the other add_ methods, storing the handler in the
        /// video-stream field.
        /// </summary>
        public void add_VideoStreamCallback(
                    __ezVidCap_VideoStreamCallbackEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                __ezVidCap_SinkHelper sinkHelper = new __ezVidCap_SinkHelper();
                m_ConnectionPoint.Advise(sinkHelper, out sinkHelper.m_dwCookie);
                sinkHelper.m_VideoStreamCallbackDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            } finally {
                Monitor.Exit(this);
            }
        }
    
        /// <summary>
        /// Removes at most one registration per call; a handler added n times needs n calls to be
        /// fully detached.
        /// </summary>
        public void remove_VideoStreamCallback(
                    __ezVidCap_VideoStreamCallbackEventHandler 
                    handler) {
            Monitor.Enter(this);
            try {
                if ((m_aEventSinkHelpers != null)) {
                    int numHelpers = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < numHelpers)) {
                        do {
                            __ezVidCap_SinkHelper sinkHelper = 
                                    ((__ezVidCap_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_VideoStreamCallbackDelegate != null) && sinkHelper.m_VideoStreamCallbackDelegate.Equals(handler))) {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.
                                                    Unadvise(sinkHelper.m_dwCookie);
                                // numHelpers holds the count taken before RemoveAt, so a value of
                                // 1 means the list is now empty.
                                if ((numHelpers > 1)) {
                                    break;
                                }
                                else {
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                            }
                            index = (index + 1);
                        }
                        while ((index < numHelpers));
                    }
                }
            } finally {
                Monitor.Exit(this);
            }
        }
    
        /// <summary>
        /// Same registration steps as the other add_ methods, storing the handler in the
        /// wave-stream field.
        /// </summary>
        public void add_WaveStreamCallback(
                    __ezVidCap_WaveStreamCallbackEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                __ezVidCap_SinkHelper sinkHelper = new __ezVidCap_SinkHelper();
                m_ConnectionPoint.Advise(sinkHelper, out sinkHelper.m_dwCookie);
                sinkHelper.m_WaveStreamCallbackDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            } finally {
                Monitor.Exit(this);
            }
        }
    
        /// <summary>
        /// Same search-and-unadvise steps as remove_StatusMessage, comparing against the
        /// wave-stream field.
        /// </summary>
        public void remove_WaveStreamCallback(
                    __ezVidCap_WaveStreamCallbackEventHandler 
                    handler) {
            Monitor.Enter(this);
            try {
                if ((m_aEventSinkHelpers != null)) {
                    int numHelpers = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < numHelpers)) {
                        do {
                            __ezVidCap_SinkHelper sinkHelper = 
                                    ((__ezVidCap_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_WaveStreamCallbackDelegate != null) && sinkHelper.m_WaveStreamCallbackDelegate.Equals(handler))) {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.
                                            Unadvise(sinkHelper.m_dwCookie);
                                if ((numHelpers > 1)) {
                                    break;
                                }
                                else {
                                    // Releasing here pairs with the FindConnectionPoint in Init
                                    // that produced this wrapper.
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                            }
                            index = (index + 1);
                        }
                        while ((index < numHelpers));
                    }
                }
            } finally {
                Monitor.Exit(this);
            }
        }
    
        /// <summary>
        /// Same registration steps as the other add_ methods, storing the handler in the pre-roll
        /// field.
        /// </summary>
        public void add_PreRollComplete(
                    __ezVidCap_PreRollCompleteEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                __ezVidCap_SinkHelper sinkHelper = new __ezVidCap_SinkHelper();
                m_ConnectionPoint.Advise(sinkHelper, out sinkHelper.m_dwCookie);
                sinkHelper.m_PreRollCompleteDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            } finally {
                Monitor.Exit(this);
            }
        }
    
        /// <summary>
        /// Same search-and-unadvise steps as the other remove_ methods, comparing against the
        /// pre-roll field.
        /// </summary>
        public void remove_PreRollComplete(
                    __ezVidCap_PreRollCompleteEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((m_aEventSinkHelpers != null)) {
                    int numHelpers = m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < numHelpers)) {
                        do {
                            __ezVidCap_SinkHelper sinkHelper = 
                                    ((__ezVidCap_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_PreRollCompleteDelegate != null) && sinkHelper.m_PreRollCompleteDelegate.Equals(handler))) {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.
                                                    Unadvise(sinkHelper.m_dwCookie);
                                // Any other helper still in the list, for any event, keeps the
                                // connection point alive.
                                if ((numHelpers > 1)) {
                                    break;
                                }
                                else {
                                    Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                    break;
                                }
                            }
                            index = (index + 1);
                        }
                        while ((index < numHelpers));
                    }
                }
            } finally {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Runs the finalizer logic directly, then tells the garbage collector not to run it again
        /// for this object.
        /// </summary>
        public void Dispose() {
            this.Finalize();
            // Without this call, the finalizer could run a second time when the object is
            // collected.
            System.GC.SuppressFinalize(this);
        }
    }
}
