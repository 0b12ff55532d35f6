/*
 * Bridges events raised by a COM object to .NET delegates: the wrapped object is held as an
 * IConnectionPointContainer, and the first handler added for any event looks up one connection
 * point for the event interface and keeps it until the last handler is removed. Every add_ method,
 * whatever its event, creates its own sink helper, registers it with Advise to get a cookie,
 * stores the handler in that helper's field for the event, and appends the helper to one shared
 * list. Every remove_ method scans that list for the first helper whose field for the same event
 * equals the handler, drops it, calls Unadvise with its cookie, and releases the connection point
 * once the list is empty. The connection point and the helper list are created together in Init
 * and cleared together, and all add and remove calls serialize on a lock taken on the provider
 * itself.
 */
namespace GalriLix
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;

    internal sealed partial class _DLANTAVELPlayerActiveXEvents_EventProvider : _DLANTAVELPlayerActiveXEvents_Event, IDisposable
    {
        /// <summary>
        /// Container taken from the wrapped COM object in the constructor; it is read only in Init,
        /// each time a connection point must be found, either for the first subscription or after
        /// the previous point was released.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one sink helper per successful add_ call, in the order added, mixed across all
        /// events; it is null before the first add and again after the last helper is removed, and
        /// remove_ methods treat null as nothing registered.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Connection point for the event interface, shared by every helper in the list; null means
        /// no connection exists, which is the test each add_ method uses to decide whether Init
        /// must run before Advise.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Only stores the container; no COM connection is made until the first add_ call, so a
        /// provider whose events are never subscribed never calls FindConnectionPoint or Advise.
        /// </summary>
        public _DLANTAVELPlayerActiveXEvents_EventProvider(object container)
        {
            // The cast throws InvalidCastException if the object does not implement
            // IConnectionPointContainer; a null container passes the cast and only fails later,
            // when Init calls FindConnectionPoint on it.
            this.m_ConnectionPointContainer = (IConnectionPointContainer) container;
        }

        /// <summary>
        /// Subscribes a handler to AddActors by giving it a dedicated sink helper and its own
        /// Advise connection; every add_ method below repeats these steps and differs only in which
        /// delegate field it sets. Adding the same handler twice makes two helpers and two cookies,
        /// so it is called twice per event until removed twice.
        /// </summary>
        public void add_AddActors(_DLANTAVELPlayerActiveXEvents_AddActorsEventHandler handler)
        {
            // The lock makes the null check, Init, Advise and the list update one step; without it
            // two first subscribers could both run Init, and one would replace a connection point
            // and list that the other had already advised on.
            Monitor.Enter(this);
            try
            {
                // A null connection point means either no handler was ever added or the last one
                // was removed and the point released; in both cases Init must rebuild the point
                // and the list before Advise can be called.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                // A new helper per subscription, not one shared sink, gives each handler its own
                // cookie, so one handler can be unadvised later without disturbing the others.
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                // Advise hands the helper to the COM object as an event sink and writes the
                // returned cookie into the helper; if Advise throws, control leaves before the
                // list is touched, so no helper without a cookie is ever stored.
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                // Only this one field is assigned on the helper here, and remove_AddActors
                // identifies the helper later by that field alone.
                helper.m_AddActorsDelegate = handler;
                // Appending only after Advise succeeded keeps the list equal to the set of
                // connections that the remove_ methods may pass to Unadvise.
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                // Released in finally so an exception from Init or Advise does not leave the
                // provider locked for every later add or remove call.
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as add_AddActors with the handler stored in the BeginLoadModel field; helpers
        /// for this event share the one connection point and the one list with helpers for every
        /// other event.
        /// </summary>
        public void add_BeginLoadModel(_DLANTAVELPlayerActiveXEvents_BeginLoadModelEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_BeginLoadModelDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a ChangeConfiguration handler through its own helper; for example, with one
        /// AddActors helper already listed, this call skips Init, advises a second sink on the same
        /// point and leaves the list with two helpers.
        /// </summary>
        public void add_ChangeConfiguration(_DLANTAVELPlayerActiveXEvents_ChangeConfigurationEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_ChangeConfigurationDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a ChangeLayer handler; if Advise fails the exception reaches the caller with
        /// the list unchanged, and if Init ran during this call the connection point it found stays
        /// set for the next add.
        /// </summary>
        public void add_ChangeLayer(_DLANTAVELPlayerActiveXEvents_ChangeLayerEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_ChangeLayerDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a ChangeMarker handler; the removal side compares with delegate Equals, so a
        /// handler built later from the same target and method still counts as this subscription.
        /// </summary>
        public void add_ChangeMarker(_DLANTAVELPlayerActiveXEvents_ChangeMarkerEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_ChangeMarkerDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a ChangePos handler in a fresh helper; ChangePos and PlayChangePos use
        /// different helper fields, so a remove_ call for one never matches a helper created for
        /// the other.
        /// </summary>
        public void add_ChangePos(_DLANTAVELPlayerActiveXEvents_ChangePosEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_ChangePosDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a ChangeProperties handler; the lock object is the provider instance itself,
        /// so any other code that locks the same object waits for this call, and this call waits
        /// for it.
        /// </summary>
        public void add_ChangeProperties(_DLANTAVELPlayerActiveXEvents_ChangePropertiesEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_ChangePropertiesDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a ChangeSelection handler; a null handler is not rejected here and is still
        /// advised and listed, but remove_ChangeSelection skips helpers whose field is null, so
        /// that helper is never matched by it.
        /// </summary>
        public void add_ChangeSelection(_DLANTAVELPlayerActiveXEvents_ChangeSelectionEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_ChangeSelectionDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a ChangeViews handler; each successful call adds exactly one helper, so ten
        /// subscriptions across any mix of events mean ten cookies advised on the single shared
        /// connection point.
        /// </summary>
        public void add_ChangeViews(_DLANTAVELPlayerActiveXEvents_ChangeViewsEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_ChangeViewsDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a ChangeVisibility handler; the Init check happens under the lock, so even
        /// concurrent first subscriptions to different events end up with one connection point and
        /// one list.
        /// </summary>
        public void add_ChangeVisibility(_DLANTAVELPlayerActiveXEvents_ChangeVisibilityEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_ChangeVisibilityDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a Click handler; the helper created here carries only the Click field set by
        /// this code, and that field alone is what remove_Click searches for.
        /// </summary>
        public void add_Click(_DLANTAVELPlayerActiveXEvents_ClickEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_ClickDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a DblClick handler; Click and DblClick are separate fields on separate
        /// helpers, so wiring one method to both needs two add calls and leaves two entries in the
        /// list.
        /// </summary>
        public void add_DblClick(_DLANTAVELPlayerActiveXEvents_DblClickEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_DblClickDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a DisplayLessThan32Bits handler with the same lazy Init, Advise, store and
        /// append order as every other add_ method in this class.
        /// </summary>
        public void add_DisplayLessThan32Bits(_DLANTAVELPlayerActiveXEvents_DisplayLessThan32BitsEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_DisplayLessThan32BitsDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers an EndLoadModel handler; subscribing to both BeginLoadModel and EndLoadModel
        /// produces two independent helpers, and removing one leaves the other advised and listed.
        /// </summary>
        public void add_EndLoadModel(_DLANTAVELPlayerActiveXEvents_EndLoadModelEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_EndLoadModelDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers an Error handler; if the connection point was released by an earlier removal
        /// of the last helper, this call runs Init again and queries the container afresh.
        /// </summary>
        public void add_Error(_DLANTAVELPlayerActiveXEvents_ErrorEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_ErrorDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a GetHighlight handler in its own helper; the handler is stored after Advise
        /// returns, and the helper is appended only when that call completed without throwing.
        /// </summary>
        public void add_GetHighlight(_DLANTAVELPlayerActiveXEvents_GetHighlightEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_GetHighlightDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a LooseHighlight handler; this helper is independent of any GetHighlight
        /// helper, so each of the two can be removed while the other keeps receiving events.
        /// </summary>
        public void add_LooseHighlight(_DLANTAVELPlayerActiveXEvents_LooseHighlightEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_LooseHighlightDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a Link handler; the cookie written by Advise is kept on the helper, and
        /// remove_Link later passes exactly that value back to Unadvise.
        /// </summary>
        public void add_Link(_DLANTAVELPlayerActiveXEvents_LinkEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_LinkDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a PlayBegin handler; as with every add_ method, the list grows by one on
        /// success and the shared connection point is reused when it is already set.
        /// </summary>
        public void add_PlayBegin(_DLANTAVELPlayerActiveXEvents_PlayBeginEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_PlayBeginDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a PlayChangeMarker handler; it uses a field separate from ChangeMarker, so
        /// remove_ChangeMarker never detaches a helper created here.
        /// </summary>
        public void add_PlayChangeMarker(_DLANTAVELPlayerActiveXEvents_PlayChangeMarkerEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_PlayChangeMarkerDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a PlayChangePos handler; example: after add_ChangePos and this call, the list
        /// holds two helpers with two cookies on the one connection point.
        /// </summary>
        public void add_PlayChangePos(_DLANTAVELPlayerActiveXEvents_PlayChangePosEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_PlayChangePosDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a PlayEnd handler; lock, optional Init, Advise, store, append, then unlock in
        /// finally, the same order as the other add_ methods.
        /// </summary>
        public void add_PlayEnd(_DLANTAVELPlayerActiveXEvents_PlayEndEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_PlayEndDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a ReadyStateChange handler; the lock is held across the Advise call to the COM
        /// object, so other add and remove calls wait until that call returns.
        /// </summary>
        public void add_ReadyStateChange(_DLANTAVELPlayerActiveXEvents_ReadyStateChangeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_ReadyStateChangeDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Registers a RemoveActors handler; this is a separate event field from AddActors, and
        /// subscribing here does not touch any helper created by add_AddActors.
        /// </summary>
        public void add_RemoveActors(_DLANTAVELPlayerActiveXEvents_RemoveActorsEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DLANTAVELPlayerActiveXEvents_SinkHelper helper = new _DLANTAVELPlayerActiveXEvents_SinkHelper();
                this.m_ConnectionPoint.Advise(helper, out helper.m_dwCookie);
                helper.m_RemoveActorsDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Creates the shared connection state; it is reached only under the lock and only while
        /// m_ConnectionPoint is null, so the new list never replaces one that still holds advised
        /// helpers.
        /// </summary>
        private void Init()
        {
            // Starts null so that, if FindConnectionPoint throws, neither field is assigned and
            // the next add_ call tries Init again from the start.
            IConnectionPoint ppCP = null;
            // These sixteen bytes form the identifier of the event interface requested from the
            // container; FindConnectionPoint takes the identifier by reference, hence the local
            // variable.
            Guid riid = new Guid(new byte[] { 
                0xad, 80, 0x7d, 0x40, 0x31, 0x67, 0x13, 0x43, 0xb0, 0x66, 0x47, 0x54, 0xb5, 0x2e, 0x4f, 0x6d
             });
            // A failure HRESULT from FindConnectionPoint surfaces as an exception through this
            // interop interface, which leaves the add_ caller before Advise and releases the lock
            // in its finally.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out ppCP);
            this.m_ConnectionPoint = ppCP;
            // The list is created only here, right after the point is set, which keeps the rule in
            // this class that a non-null connection point comes with a non-null list.
            this.m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Detaches the first AddActors helper whose delegate equals the handler and unadvises its
        /// cookie; every remove_ method below follows these steps on its own field. A handler that
        /// was never added, or a call before any add, changes nothing and raises no error.
        /// </summary>
        public void remove_AddActors(_DLANTAVELPlayerActiveXEvents_AddActorsEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                // A null list means nothing is connected, either before the first add or after the
                // last removal; checking it also keeps Unadvise from being called on a released
                // connection point.
                if (this.m_aEventSinkHelpers != null)
                {
                    // Count is read before removal, so it includes the helper about to go, and the
                    // later count <= 1 test means the list held only this one helper.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        // Helpers for other events leave this field unset and are skipped, so only
                        // AddActors subscriptions are candidates; delegate Equals matches the same
                        // target and method even for a different delegate instance.
                        if ((helper.m_AddActorsDelegate != null) && helper.m_AddActorsDelegate.Equals(handler))
                        {
                            // The helper leaves the list before Unadvise; if Unadvise then throws,
                            // the helper is already gone from the list and the connection point
                            // stays set.
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            // The cookie from Advise in add_AddActors identifies only this
                            // helper's connection, so other helpers on the same point stay
                            // advised.
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // Example: with helpers [A, B] count is 2, so removing A keeps the
                            // point; a later removal of B sees count 1, which releases the point
                            // and resets both fields.
                            if (count <= 1)
                            {
                                // ReleaseComObject drops the runtime wrapper's reference to the
                                // connection point once no helper needs it; setting both fields to
                                // null makes the next add_ call run Init again.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Stopping at the first match is needed because RemoveAt shifted later
                            // items down, and going on with the old count would read past the end;
                            // it also means a handler added twice needs two removes.
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one BeginLoadModel helper. Example: list [Click helper, BeginLoadModel helper];
        /// count is 2, the match is at index 1, it is removed and unadvised, and the point is kept
        /// for the Click helper.
        /// </summary>
        public void remove_BeginLoadModel(_DLANTAVELPlayerActiveXEvents_BeginLoadModelEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_BeginLoadModelDelegate != null) && helper.m_BeginLoadModelDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches one ChangeConfiguration helper; once the last helper of any event has been
        /// removed, a further remove_ call finds a null list and returns at once.
        /// </summary>
        public void remove_ChangeConfiguration(_DLANTAVELPlayerActiveXEvents_ChangeConfigurationEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ChangeConfigurationDelegate != null) && helper.m_ChangeConfigurationDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches a ChangeLayer handler; if it was added twice, the first helper in list order is
        /// removed and the second stays advised, so events still reach the handler once.
        /// </summary>
        public void remove_ChangeLayer(_DLANTAVELPlayerActiveXEvents_ChangeLayerEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ChangeLayerDelegate != null) && helper.m_ChangeLayerDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches a ChangeMarker handler; matching reads only the ChangeMarker field, so a
        /// PlayChangeMarker helper, even for the same method, stays listed and advised.
        /// </summary>
        public void remove_ChangeMarker(_DLANTAVELPlayerActiveXEvents_ChangeMarkerEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ChangeMarkerDelegate != null) && helper.m_ChangeMarkerDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches a ChangePos handler; the helper removed is the earliest-added match, found by
        /// scanning from index 0 upward.
        /// </summary>
        public void remove_ChangePos(_DLANTAVELPlayerActiveXEvents_ChangePosEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ChangePosDelegate != null) && helper.m_ChangePosDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches a ChangeProperties handler; when nothing matches, the loop runs count times and
        /// exits without touching the point, the list or any cookie.
        /// </summary>
        public void remove_ChangeProperties(_DLANTAVELPlayerActiveXEvents_ChangePropertiesEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ChangePropertiesDelegate != null) && helper.m_ChangePropertiesDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches a ChangeSelection handler; a null argument never matches, because helpers with
        /// a null field are skipped and a set field is not equal to null.
        /// </summary>
        public void remove_ChangeSelection(_DLANTAVELPlayerActiveXEvents_ChangeSelectionEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ChangeSelectionDelegate != null) && helper.m_ChangeSelectionDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches a ChangeViews handler. Example: list [A, ChangeViews helper, C]; count is 3,
        /// the match at index 1 is removed, leaving [A, C], and the point is kept since 3 &gt; 1.
        /// </summary>
        public void remove_ChangeViews(_DLANTAVELPlayerActiveXEvents_ChangeViewsEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ChangeViewsDelegate != null) && helper.m_ChangeViewsDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches a ChangeVisibility handler under the same lock used by the add_ methods, so a
        /// concurrent add cannot run Init while this removal is releasing the point.
        /// </summary>
        public void remove_ChangeVisibility(_DLANTAVELPlayerActiveXEvents_ChangeVisibilityEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ChangeVisibilityDelegate != null) && helper.m_ChangeVisibilityDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches a Click handler; helpers created by add_DblClick are never considered, since
        /// their Click field is not set by this class.
        /// </summary>
        public void remove_Click(_DLANTAVELPlayerActiveXEvents_ClickEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ClickDelegate != null) && helper.m_ClickDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches a DblClick handler following the same scan, RemoveAt, Unadvise and optional
        /// release sequence as remove_AddActors.
        /// </summary>
        public void remove_DblClick(_DLANTAVELPlayerActiveXEvents_DblClickEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_DblClickDelegate != null) && helper.m_DblClickDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches a DisplayLessThan32Bits handler; if this was the only helper, the connection
        /// point is released and the next add_ call for any event runs Init again.
        /// </summary>
        public void remove_DisplayLessThan32Bits(_DLANTAVELPlayerActiveXEvents_DisplayLessThan32BitsEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_DisplayLessThan32BitsDelegate != null) && helper.m_DisplayLessThan32BitsDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches an EndLoadModel handler; a BeginLoadModel subscription with the same target is
        /// left alone because only the EndLoadModel field is compared.
        /// </summary>
        public void remove_EndLoadModel(_DLANTAVELPlayerActiveXEvents_EndLoadModelEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_EndLoadModelDelegate != null) && helper.m_EndLoadModelDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches an Error handler; the lock is released in finally even when Unadvise or
        /// ReleaseComObject throws.
        /// </summary>
        public void remove_Error(_DLANTAVELPlayerActiveXEvents_ErrorEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ErrorDelegate != null) && helper.m_ErrorDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches a GetHighlight handler; example: list [GetHighlight helper] gives count 1, so
        /// after Unadvise the point is released and both fields become null.
        /// </summary>
        public void remove_GetHighlight(_DLANTAVELPlayerActiveXEvents_GetHighlightEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_GetHighlightDelegate != null) && helper.m_GetHighlightDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches a LooseHighlight handler; a GetHighlight helper for the same method stays
        /// advised, since each event has its own helper field.
        /// </summary>
        public void remove_LooseHighlight(_DLANTAVELPlayerActiveXEvents_LooseHighlightEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_LooseHighlightDelegate != null) && helper.m_LooseHighlightDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches a Link handler by passing the cookie kept on its helper to Unadvise; other
        /// cookies on the shared point are not touched.
        /// </summary>
        public void remove_Link(_DLANTAVELPlayerActiveXEvents_LinkEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_LinkDelegate != null) && helper.m_LinkDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches a PlayBegin handler; with no list present, as before any add, the call only
        /// takes and releases the lock.
        /// </summary>
        public void remove_PlayBegin(_DLANTAVELPlayerActiveXEvents_PlayBeginEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_PlayBeginDelegate != null) && helper.m_PlayBeginDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches a PlayChangeMarker handler; only the PlayChangeMarker field is compared, so
        /// ChangeMarker helpers are left as they are.
        /// </summary>
        public void remove_PlayChangeMarker(_DLANTAVELPlayerActiveXEvents_PlayChangeMarkerEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_PlayChangeMarkerDelegate != null) && helper.m_PlayChangeMarkerDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches a PlayChangePos handler; the break after the first match keeps the loop from
        /// indexing past the list, which shrank by one.
        /// </summary>
        public void remove_PlayChangePos(_DLANTAVELPlayerActiveXEvents_PlayChangePosEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_PlayChangePosDelegate != null) && helper.m_PlayChangePosDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches a PlayEnd handler; removal order within the list is free, since each helper
        /// holds its own cookie and the release depends only on the list having one entry.
        /// </summary>
        public void remove_PlayEnd(_DLANTAVELPlayerActiveXEvents_PlayEndEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_PlayEndDelegate != null) && helper.m_PlayEndDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches a ReadyStateChange handler; if it was added twice, one call removes only the
        /// earliest helper, and the second removal drops the remaining one.
        /// </summary>
        public void remove_ReadyStateChange(_DLANTAVELPlayerActiveXEvents_ReadyStateChangeEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ReadyStateChangeDelegate != null) && helper.m_ReadyStateChangeDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Detaches a RemoveActors handler; helpers made by add_AddActors are not matched here,
        /// because each event keeps its handler in a separate field.
        /// </summary>
        public void remove_RemoveActors(_DLANTAVELPlayerActiveXEvents_RemoveActorsEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DLANTAVELPlayerActiveXEvents_SinkHelper helper = (_DLANTAVELPlayerActiveXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_RemoveActorsDelegate != null) && helper.m_RemoveActorsDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Runs the provider's Finalize directly and then stops the garbage collector from running
        /// it again for this object.
        /// </summary>
        public void Dispose()
        {
            // Finalize runs first so that its work is done by the time Dispose returns.
            this.Finalize();
            // Called after Finalize so the collector does not run the finalizer a second time
            // after an explicit Dispose.
            GC.SuppressFinalize(this);
        }
    }
}
