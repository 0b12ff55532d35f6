/*
 * Bridges COM connection-point events of a source object to .NET delegates for four events:
 * SendSuccesful, SendFailed, Status and Progress. The constructor only stores the source as a
 * connection-point container. The first add call looks up the connection point and creates the
 * sink list. Each add advises a fresh sink that holds one delegate and its cookie, and each remove
 * unadvises the first sink whose delegate of that kind equals the handler. When the last sink
 * goes, or on Dispose, the connection point is released and both fields return to null, so a later
 * add starts over through Init.
 */
namespace vbSendMail {
    using System;
    using System.Runtime.InteropServices;

    #region clsSendMail
    internal sealed partial class __clsSendMail_EventProvider : __clsSendMail_Event, System.IDisposable {
        
        /// <summary>
        /// Set once by the constructor and never cleared; Init asks it for the connection point
        /// each time the provider restarts from the empty state.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one sink per add call, in add order. It is null before the first add and again
        /// after the last remove or Dispose, which makes remove a no-op in that state.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means no sinks are advised; the add methods test it to decide whether Init must run
        /// first.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        #region ConnectionPoint-Interface aktivation
        /// <summary>
        /// Must run under the caller's lock and only while the connection point is null, because it
        /// replaces the sink list with an empty one. If FindConnectionPoint throws, both fields
        /// keep their previous values and the calling add stops.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint Private_ConnectionPoint;
            Private_ConnectionPoint = null;
            System.Guid RefIID;
            // The event interface ID is built from a fixed 16-byte array in the order the
            // Guid(byte[]) constructor expects, so the bytes must not be reordered.
            RefIID = new System.Guid(new byte[] {
                        166,
                        111,
                        51,
                        195,
                        28,
                        106,
                        212,
                        17,
                        168,
                        192,
                        0,
                        80,
                        4,
                        102,
                        138,
                        137});
            m_ConnectionPointContainer.FindConnectionPoint(ref RefIID, out Private_ConnectionPoint);
            m_ConnectionPoint = Private_ConnectionPoint;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        #endregion
        
        #region Event SendSuccesful
        /// <summary>
        /// Each call advises a new sink even for a handler already added, so adding the same
        /// handler twice gives two sinks and needs two removes.
        /// </summary>
        public void add_SendSuccesful(__clsSendMail_SendSuccesfulEventHandler EventHandler) {
            // Locking the provider instance serializes add, remove and Dispose, keeping the sink
            // list and the connection point in step.
            lock(this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                __clsSendMail_SinkHelper Sink;
                System.Int32 Cookie;
                Sink = new __clsSendMail_SinkHelper();
                // Advise runs before the sink is stored, so the cookie needed later by Unadvise is
                // always set. If Advise throws, nothing is added to the list.
                m_ConnectionPoint.Advise(Sink, out Cookie);
                Sink.m_dwCookie = Cookie;
                Sink.m_SendSuccesfulDelegate = EventHandler;
                m_aEventSinkHelpers.Add(Sink);
            }
        }
        
        /// <summary>
        /// The sink count taken before removal drives the exit. With three sinks, the match is
        /// removed and the loop stops with two left and the connection still held. With one sink,
        /// removing it also releases the connection point and nulls both fields.
        /// </summary>
        public void remove_SendSuccesful(__clsSendMail_SendSuccesfulEventHandler EventHandler) {
            __clsSendMail_SinkHelper TempSinkHelper;
            System.Int32 Index;
            System.Int32 Count;
            lock(this) {
                if ((m_aEventSinkHelpers != null)) {
                    Count = m_aEventSinkHelpers.Count;
                    Index = 0;
                    if ((0 < Count)) {
                        do  {
                            TempSinkHelper = ((__clsSendMail_SinkHelper)(m_aEventSinkHelpers[Index]));
                            // Sinks made by the other add methods have a null delegate for this
                            // event and are skipped. Delegate Equals compares target and method,
                            // so a new but equal delegate instance also matches.
                            if (((TempSinkHelper.m_SendSuccesfulDelegate != null) 
                                        && (TempSinkHelper.m_SendSuccesfulDelegate.Equals(EventHandler) == true))) {
                                m_aEventSinkHelpers.RemoveAt(Index);
                                m_ConnectionPoint.Unadvise(TempSinkHelper.m_dwCookie);
                                // Count is the size before RemoveAt, so a value above 1 means at
                                // least one sink remains advised.
                                if ((Count > 1)) {
                                    break;
                                }
                                // Reached only when the removed sink was the last one; nulling
                                // both fields lets a later add run Init again.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            Index = (Index + 1);
                        }
                        while ((Index < Count));
                    }
                }
            }
        }
        #endregion
        
        #region Event SendFailed
        /// <summary>
        /// Follows the same lazy-init and advise steps as add_SendSuccesful, storing the handler in
        /// the SendFailed slot of its own sink.
        /// </summary>
        public void add_SendFailed(__clsSendMail_SendFailedEventHandler EventHandler) {
            lock(this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                __clsSendMail_SinkHelper Sink;
                System.Int32 Cookie;
                Sink = new __clsSendMail_SinkHelper();
                m_ConnectionPoint.Advise(Sink, out Cookie);
                Sink.m_dwCookie = Cookie;
                Sink.m_SendFailedDelegate = EventHandler;
                m_aEventSinkHelpers.Add(Sink);
            }
        }
        
        /// <summary>
        /// Follows the same search as remove_SendSuccesful but matches the SendFailed slot; a
        /// handler that was never added leaves everything untouched.
        /// </summary>
        public void remove_SendFailed(__clsSendMail_SendFailedEventHandler EventHandler) {
            __clsSendMail_SinkHelper TempSinkHelper;
            System.Int32 Index;
            System.Int32 Count;
            lock(this) {
                if ((m_aEventSinkHelpers != null)) {
                    Count = m_aEventSinkHelpers.Count;
                    Index = 0;
                    if ((0 < Count)) {
                        do  {
                            TempSinkHelper = ((__clsSendMail_SinkHelper)(m_aEventSinkHelpers[Index]));
                            if (((TempSinkHelper.m_SendFailedDelegate != null) 
                                        && (TempSinkHelper.m_SendFailedDelegate.Equals(EventHandler) == true))) {
                                m_aEventSinkHelpers.RemoveAt(Index);
                                m_ConnectionPoint.Unadvise(TempSinkHelper.m_dwCookie);
                                if ((Count > 1)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            Index = (Index + 1);
                        }
                        while ((Index < Count));
                    }
                }
            }
        }
        #endregion
        
        #region Event Status
        /// <summary>
        /// Follows the same lazy-init and advise steps, with the handler kept in the sink's Status
        /// slot.
        /// </summary>
        public void add_Status(__clsSendMail_StatusEventHandler EventHandler) {
            lock(this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                __clsSendMail_SinkHelper Sink;
                System.Int32 Cookie;
                Sink = new __clsSendMail_SinkHelper();
                m_ConnectionPoint.Advise(Sink, out Cookie);
                Sink.m_dwCookie = Cookie;
                Sink.m_StatusDelegate = EventHandler;
                m_aEventSinkHelpers.Add(Sink);
            }
        }
        
        /// <summary>
        /// Matches only the Status slot, and the connection point is released only when the removed
        /// sink was the sole one.
        /// </summary>
        public void remove_Status(__clsSendMail_StatusEventHandler EventHandler) {
            __clsSendMail_SinkHelper TempSinkHelper;
            System.Int32 Index;
            System.Int32 Count;
            lock(this) {
                if ((m_aEventSinkHelpers != null)) {
                    Count = m_aEventSinkHelpers.Count;
                    Index = 0;
                    if ((0 < Count)) {
                        do  {
                            TempSinkHelper = ((__clsSendMail_SinkHelper)(m_aEventSinkHelpers[Index]));
                            if (((TempSinkHelper.m_StatusDelegate != null) 
                                        && (TempSinkHelper.m_StatusDelegate.Equals(EventHandler) == true))) {
                                m_aEventSinkHelpers.RemoveAt(Index);
                                m_ConnectionPoint.Unadvise(TempSinkHelper.m_dwCookie);
                                if ((Count > 1)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            Index = (Index + 1);
                        }
                        while ((Index < Count));
                    }
                }
            }
        }
        #endregion
        
        #region Event Progress
        /// <summary>
        /// Follows the same lazy-init and advise steps, with the handler kept in the sink's
        /// Progress slot.
        /// </summary>
        public void add_Progress(__clsSendMail_ProgressEventHandler EventHandler) {
            lock(this) {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                __clsSendMail_SinkHelper Sink;
                System.Int32 Cookie;
                Sink = new __clsSendMail_SinkHelper();
                m_ConnectionPoint.Advise(Sink, out Cookie);
                Sink.m_dwCookie = Cookie;
                Sink.m_ProgressDelegate = EventHandler;
                m_aEventSinkHelpers.Add(Sink);
            }
        }
        
        /// <summary>
        /// Matches only the Progress slot; only the first equal handler is removed per call.
        /// </summary>
        public void remove_Progress(__clsSendMail_ProgressEventHandler EventHandler) {
            __clsSendMail_SinkHelper TempSinkHelper;
            System.Int32 Index;
            System.Int32 Count;
            lock(this) {
                if ((m_aEventSinkHelpers != null)) {
                    Count = m_aEventSinkHelpers.Count;
                    Index = 0;
                    if ((0 < Count)) {
                        do  {
                            TempSinkHelper = ((__clsSendMail_SinkHelper)(m_aEventSinkHelpers[Index]));
                            if (((TempSinkHelper.m_ProgressDelegate != null) 
                                        && (TempSinkHelper.m_ProgressDelegate.Equals(EventHandler) == true))) {
                                m_aEventSinkHelpers.RemoveAt(Index);
                                m_ConnectionPoint.Unadvise(TempSinkHelper.m_dwCookie);
                                if ((Count > 1)) {
                                    break;
                                }
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            Index = (Index + 1);
                        }
                        while ((Index < Count));
                    }
                }
            }
        }
        #endregion
        
        /// <summary>
        /// The cast throws InvalidCastException when the object is not a connection-point
        /// container. No COM call is made until the first add.
        /// </summary>
        public __clsSendMail_EventProvider(object ObjectWithEvents) {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(ObjectWithEvents));
        }
        
        /// <summary>
        /// Unadvises every sink still advised and releases the connection point, as the last
        /// remove does.
        /// </summary>
        public void Dispose() {
            lock(this) {
                // A null connection point means nothing is advised, so a second Dispose call, or
                // one after the last remove, does nothing.
                if ((m_ConnectionPoint != null)) {
                    foreach (__clsSendMail_SinkHelper TempSinkHelper in m_aEventSinkHelpers) {
                        m_ConnectionPoint.Unadvise(TempSinkHelper.m_dwCookie);
                    }
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
        }
    }
    #endregion
}
