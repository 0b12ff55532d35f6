/*
 * Exposes the events of a COM object's outgoing event interface as .NET events. The constructor
 * only stores the object's IConnectionPointContainer; the first handler added looks up the
 * connection point. Each add creates a new IApplicationEvents_SinkHelper, advises it on that point
 * and keeps it, with its cookie, in a shared list. Each remove finds the first helper holding an
 * equal delegate, unadvises it, and releases the point once the list empties. All five events
 * share one connection point and one list, and every accessor and Dispose locks on the provider
 * instance.
 */
namespace SelsaNix
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    /// <summary>
    /// Every public event uses the same add/remove pattern, and they differ only in which delegate
    /// field of the helper they set and compare.
    /// </summary>
    internal sealed class IApplicationEvents_EventProvider : IApplicationEvents_Event, IDisposable
    {
        /// <summary>
        /// Set once by the constructor and never cleared, so Init can run again after the point has
        /// been released.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Holds one helper per handler currently advised, across all five events. It is null
        /// before the first add and after the last remove or Dispose.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// Null means not yet connected. Add accessors test this field, not the list, to decide
        /// whether Init must run.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Looks up the connection point and starts an empty helper list. Callers hold the lock and
        /// call it only when m_ConnectionPoint is null, so a list of live helpers is never
        /// replaced.
        /// </summary>
        private void Init()
        {
            IConnectionPoint point;
            // The sixteen bytes form the interface ID of the event interface whose connection
            // point is requested.
            Guid iid = new Guid(new byte[] { 170, 0x8f, 0x26, 0x21, 0x76, 0xfc, 0xca, 0x44, 0x84, 0xab, 0x21, 120, 7, 0x80, 0x84, 0x91 });
            // If the container returns an error HRESULT here, the interop layer throws, and the
            // add accessor that called Init fails before it advises anything.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref iid, out point);
            this.m_ConnectionPoint = point;
            // A fresh list is needed because the remove accessors and Dispose set it to null when
            // they release the point.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Each handler added gets its own sink and its own Advise cookie, even when the same
        /// delegate is added twice.
        /// </summary>
        public event IApplicationEvents_CommandEventHandler Command
        {
            add
            {
                // Locking on this serializes this accessor with every other add, remove and
                // Dispose on the same provider.
                System.Threading.Monitor.Enter(this);
                try
                {
                    int cookie;
                    // The helper is created before Init, so a lookup failure leaves an unadvised
                    // object behind and nothing is added to the list.
                    IApplicationEvents_SinkHelper helper = new IApplicationEvents_SinkHelper();
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    // Advise comes before the delegate is stored and the helper is listed. If it
                    // throws, the list stays unchanged and no cookie needs to be undone.
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    // The cookie is the only key Unadvise accepts, so it must stay with the helper
                    // until removal.
                    helper.m_dwCookie = cookie;
                    helper.m_CommandDelegate = value;
                    // Only helpers that were advised successfully reach the list, which is what
                    // lets the remove accessors and Dispose unadvise every entry.
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    // A null list means nothing is advised, so removing a handler that was never
                    // added, or removing after Dispose, does nothing.
                    if (this.m_aEventSinkHelpers != null)
                    {
                        // count is read before any RemoveAt, so later it still gives the list size
                        // as it was on entry.
                        int count = this.m_aEventSinkHelpers.Count;
                        int index = 0;
                        // Scans from index 0 and stops at the first match or after the last entry.
                        // Only one helper is removed per call, even if the delegate was added
                        // several times.
                        while (0 < count)
                        {
                            IApplicationEvents_SinkHelper helper = (IApplicationEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            // Helpers created for the other four events have this field null, so
                            // they are skipped even though they share the list.
                            if ((helper.m_CommandDelegate != null) && helper.m_CommandDelegate.Equals(value))
                            {
                                // The helper leaves the list before Unadvise, so if Unadvise
                                // throws, Dispose will not try its cookie again.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                // Example: with two handlers listed, removing one sees count 2 and
                                // keeps the point. Removing the second sees count 1, releases the
                                // point and clears both fields, so the next add runs Init again.
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                            // Without this bound a delegate with no match would read past the end
                            // of the list.
                            if (index >= count)
                            {
                                break;
                            }
                        }
                    }
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Same pattern as Command, keyed on m_UpdateCommandUIDelegate.
        /// </summary>
        public event IApplicationEvents_UpdateCommandUIEventHandler UpdateCommandUI
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    int cookie;
                    IApplicationEvents_SinkHelper helper = new IApplicationEvents_SinkHelper();
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    // Only this field is set, so a later remove on this event finds the helper and
                    // removes on the other events skip it.
                    helper.m_UpdateCommandUIDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        int index = 0;
                        while (0 < count)
                        {
                            IApplicationEvents_SinkHelper helper = (IApplicationEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            // A delegate added to Command is not matched here, because each event
                            // compares only its own helper field.
                            if ((helper.m_UpdateCommandUIDelegate != null) && helper.m_UpdateCommandUIDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                            if (index >= count)
                            {
                                break;
                            }
                        }
                    }
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Same pattern as Command, keyed on m_OpenDocumentDelegate.
        /// </summary>
        public event IApplicationEvents_OpenDocumentEventHandler OpenDocument
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    int cookie;
                    IApplicationEvents_SinkHelper helper = new IApplicationEvents_SinkHelper();
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_OpenDocumentDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        int index = 0;
                        while (0 < count)
                        {
                            IApplicationEvents_SinkHelper helper = (IApplicationEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            // Equals matches delegates with the same target and method, so a newly
                            // built delegate for the same method removes an earlier one.
                            if ((helper.m_OpenDocumentDelegate != null) && helper.m_OpenDocumentDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                if (count <= 1)
                                {
                                    // The point is released only when count was 1 on entry, that
                                    // is, when this helper was the last one listed for any event.
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                            if (index >= count)
                            {
                                break;
                            }
                        }
                    }
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Same pattern as Command, keyed on m_ActivateDocumentDelegate.
        /// </summary>
        public event IApplicationEvents_ActivateDocumentEventHandler ActivateDocument
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    int cookie;
                    IApplicationEvents_SinkHelper helper = new IApplicationEvents_SinkHelper();
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_ActivateDocumentDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        int index = 0;
                        while (0 < count)
                        {
                            IApplicationEvents_SinkHelper helper = (IApplicationEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            // Scans helpers of all events in list order. Helpers added for other
                            // events only move the index forward.
                            if ((helper.m_ActivateDocumentDelegate != null) && helper.m_ActivateDocumentDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                            if (index >= count)
                            {
                                break;
                            }
                        }
                    }
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// Same pattern as Command, keyed on m_CloseApplicationDelegate.
        /// </summary>
        public event IApplicationEvents_CloseApplicationEventHandler CloseApplication
        {
            add
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    int cookie;
                    IApplicationEvents_SinkHelper helper = new IApplicationEvents_SinkHelper();
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    this.m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_CloseApplicationDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        int index = 0;
                        while (0 < count)
                        {
                            IApplicationEvents_SinkHelper helper = (IApplicationEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((helper.m_CloseApplicationDelegate != null) && helper.m_CloseApplicationDelegate.Equals(value))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                // After this branch runs, m_aEventSinkHelpers is null, so later
                                // removes return early until an add calls Init.
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                            if (index >= count)
                            {
                                break;
                            }
                        }
                    }
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }

        /// <summary>
        /// The cast throws InvalidCastException if container does not implement
        /// IConnectionPointContainer. No COM call is made until the first handler is added.
        /// </summary>
        public IApplicationEvents_EventProvider(object container)
        {
            this.m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }

        /// <summary>
        /// Unadvises every sink still advised and releases the connection point, as the remove
        /// accessors do when the last sink goes, then suppresses finalization.
        /// </summary>
        public void Dispose()
        {
            // Holding the lock keeps concurrent add or remove calls from changing the list during
            // the unadvise loop.
            System.Threading.Monitor.Enter(this);
            try
            {
                // If no handler is advised, the point is already null, so Dispose only suppresses
                // finalization and can safely be called more than once.
                if (this.m_ConnectionPoint != null)
                {
                    // Unadvises the helpers of every event in one pass, since they all share this
                    // connection point.
                    foreach (IApplicationEvents_SinkHelper helper in this.m_aEventSinkHelpers)
                    {
                        this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    // With the point null, a later add calls Init again and reconnects through the
                    // stored container.
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
            GC.SuppressFinalize(this);
        }
    }
}
