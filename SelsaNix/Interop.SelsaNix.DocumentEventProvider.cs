/*
 * Bridges the events of a COM connection-point source to .NET delegates. Each add_ method wraps
 * one handler in a new IDocumentEvents_SinkHelper, advises that helper on the source's connection
 * point and keeps it with its cookie; the matching remove_ method finds the helper again,
 * unadvises it and drops it. Init looks the connection point up lazily, from the container passed
 * to the constructor, on the first add after construction or after a teardown. Helpers for every
 * event kind share one list, so the connection point is released only when that list loses its
 * last entry or Dispose runs. Every add, remove and Dispose holds this instance's monitor for its
 * whole body, so none of them interleave on the shared fields.
 */
using System;
using System.Runtime.InteropServices;
using System.Threading;
namespace SelsaNix {
    internal sealed partial class IDocumentEvents_EventProvider : IDocumentEvents_Event, IDisposable {
        /// <summary>
        /// Source object cast in the constructor and only read by Init. It is never reassigned or
        /// cleared, so a later add can look the connection point up again after the last handler is
        /// removed or after Dispose.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one sink helper per successful add, for all event kinds together, in the order
        /// they were added. It is null before the first add and after each teardown, and the remove
        /// methods read null as nothing to remove. A non-empty list always comes with a non-null
        /// connection point, because helpers are added only after Advise has succeeded on it.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means not connected, and the add methods test it to decide whether to call Init.
        /// Init sets it; it is set back to null together with the list when the last helper is
        /// removed or Dispose runs.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// Reached only from the add methods, inside the monitor, when no connection point is held.
        /// At that moment the list holds no helper, so replacing it with a new empty list loses no
        /// registration.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint point = null;
            // Interface ID of the outgoing interface whose connection point the container is asked
            // for. The source must expose a connection point for exactly this ID, or the lookup
            // fails.
            System.Guid iid = new System.Guid(0xde79bc3c, 0x1ce6, 0x4db7, 0x81, 0x6a, 0x63, 7, 0xd8, 0xad, 0xf4, 0x18);
            // The ComTypes declaration returns void, so a failing result comes back as an
            // exception. Neither field below is then assigned, the add that called Init fails, and
            // the next add tries the lookup again.
            m_ConnectionPointContainer.FindConnectionPoint(ref iid, out point);
            // Stored before the list is created. The point alone is what the add methods test to
            // decide whether the provider is connected.
            m_ConnectionPoint = point;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        /// <summary>
        /// Subscribes one handler. Under the monitor it connects on first use, advises a new sink
        /// helper that carries this handler, and records the helper with its cookie so that
        /// remove_ChangeSelection or Dispose can unadvise it later.
        /// </summary>
        public void add_ChangeSelection(IDocumentEvents_ChangeSelectionEventHandler handler) {
            // Locks on the instance itself. Every add, remove and Dispose takes this same monitor,
            // and any outside code that locks this object contends with them too.
            Monitor.Enter(this);
            try {
                // Lazy connection: the first add after construction, after the last removal or
                // after Dispose finds the point null and runs Init.
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                // A fresh helper is made on every call. Adding the same handler twice therefore
                // yields two helpers, two Advise calls and two cookies, and two removals are
                // needed to detach both.
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                // Advise hands the helper to the source and returns the cookie that identifies
                // this registration. If Advise throws, the helper never reaches the list. If Init
                // ran just before, the connection point then stays held with an empty list until a
                // later add and remove tear it down or Dispose releases it.
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                // Unadvise needs this cookie later, so it stays on the helper for the life of the
                // registration.
                helperItem.m_dwCookie = cookie;
                // Only this delegate field is assigned here, and remove_ChangeSelection matches
                // helpers on this field alone, so the helper can be found again only through this
                // event.
                helperItem.m_ChangeSelectionDelegate = handler;
                // Appended only after Advise has succeeded, so every helper in the list carries a
                // cookie from a completed registration.
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                // Sits in finally so the monitor is released even when Init, Advise or the list
                // add throws.
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Unsubscribes one handler. It scans the shared list for the first helper whose
        /// ChangeSelection delegate equals the handler, drops that helper and unadvises it by
        /// cookie. When that helper was the last one of any event kind, it also releases the
        /// connection point.
        /// </summary>
        public void remove_ChangeSelection(IDocumentEvents_ChangeSelectionEventHandler handler) {
            Monitor.Enter(this);
            try {
                // A null list means nothing has been subscribed since construction or since the
                // last teardown, so the call does nothing.
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    // Read before any removal, so the teardown test below compares against the
                    // size the list had on entry.
                    int count = this.m_aEventSinkHelpers.Count;
                    // An empty but non-null list occurs when Advise failed right after Init. The
                    // loop is then skipped and the connection point stays held.
                    if ((0 < count)) {
                        do {
                            // The list only ever receives sink helpers from the add methods, so
                            // this cast does not fail.
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // The null test guards the Equals call for helpers whose
                            // ChangeSelection field is unset, such as those made by other add
                            // methods. Delegate equality compares target and method, so a fresh
                            // method group naming the same method on the same object matches the
                            // stored delegate.
                            if (((helperItem.m_ChangeSelectionDelegate != null) 
                                        && helperItem.m_ChangeSelectionDelegate.Equals(handler))) {
                                // Removed from the list before Unadvise. The loop exits right
                                // after, so the shift of later entries caused by RemoveAt cannot
                                // make the scan skip one.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                // Cancels the registration made by Advise, using the cookie stored
                                // on the helper.
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                // A count of 1 on entry means the list is now empty. Example: with
                                // a Click helper and a ChangeSelection helper, count is 2 and the
                                // point is kept; removing the Click handler afterwards sees count
                                // 1 and tears down.
                                if ((count <= 1)) {
                                    // Releases the runtime callable wrapper's reference to the
                                    // connection point. The field is cleared next so the released
                                    // wrapper is not used afterwards.
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    // Clearing both fields returns the provider to its unconnected
                                    // state, so the next add runs Init and gets a new list.
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                // At most one helper is removed per call; a handler added twice
                                // needs a second call to remove its other helper.
                                break;
                            }
                            // A non-match advances the scan. If the whole list is scanned without
                            // a match, the call changes nothing, so removing a handler that was
                            // never added is silently ignored.
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                // Released whether the scan matched, found nothing, or Unadvise threw.
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Follows the same steps as add_ChangeSelection, but stores the handler in the link field.
        /// The helper joins the same list and the same connection point, so link handlers and
        /// handlers of other events keep the provider connected together.
        /// </summary>
        public void add_link(IDocumentEvents_linkEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                // Only the link field is set on this helper, and remove_link looks at nothing else
                // on it.
                helperItem.m_linkDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same scan as remove_ChangeSelection, but matches on the link field.
        /// </summary>
        public void remove_link(IDocumentEvents_linkEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Example: the list holds a ChangeSelection helper, a link helper and
                            // a Click helper, so count is 3. Index 0 has no link delegate set by
                            // its add method; index 1 matches and is removed, leaving 2 entries.
                            // Count 3 is above 1, so the connection point is kept for the other
                            // two.
                            if (((helperItem.m_linkDelegate != null) 
                                        && helperItem.m_linkDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// If Init throws during the lookup, no helper is created and finally releases the lock.
        /// The caller sees the exception while the provider stays unconnected.
        /// </summary>
        public void add_GetHighlight(IDocumentEvents_GetHighlightEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_GetHighlightDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same single-match scan, matching on the GetHighlight field.
        /// </summary>
        public void remove_GetHighlight(IDocumentEvents_GetHighlightEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // A null handler never matches, because Equals on a delegate returns
                            // false for null, so remove_GetHighlight(null) leaves everything as it
                            // was.
                            if (((helperItem.m_GetHighlightDelegate != null) 
                                        && helperItem.m_GetHighlightDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// A combined delegate passed here is stored as one helper with one cookie; it is not split
        /// into its parts.
        /// </summary>
        public void add_LooseHighlight(IDocumentEvents_LooseHighlightEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_LooseHighlightDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same scan, matching on the LooseHighlight field.
        /// </summary>
        public void remove_LooseHighlight(IDocumentEvents_LooseHighlightEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // For combined delegates, equality compares the whole invocation
                            // lists. Removal therefore needs a delegate equal to the one that was
                            // added; passing only one part of it matches nothing.
                            if (((helperItem.m_LooseHighlightDelegate != null) 
                                        && helperItem.m_LooseHighlightDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Advise, the cookie assignment and the list add all happen under one hold of the monitor,
        /// so a concurrent remove never sees this helper half recorded.
        /// </summary>
        public void add_ChangeProperties(IDocumentEvents_ChangePropertiesEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_ChangePropertiesDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same scan, matching on the ChangeProperties field.
        /// </summary>
        public void remove_ChangeProperties(IDocumentEvents_ChangePropertiesEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Entries are checked in add order, so when two equal handlers are
                            // registered, the helper added earlier is removed first.
                            if (((helperItem.m_ChangePropertiesDelegate != null) 
                                        && helperItem.m_ChangePropertiesDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Each successful call grows the list by exactly one entry and registers one more advise
        /// with the source.
        /// </summary>
        public void add_ChangePos(IDocumentEvents_ChangePosEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_ChangePosDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same scan, matching on the ChangePos field.
        /// </summary>
        public void remove_ChangePos(IDocumentEvents_ChangePosEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Two separately written lambdas compile to different methods and
                            // never compare equal. To remove a lambda handler, pass the same
                            // delegate instance that was added.
                            if (((helperItem.m_ChangePosDelegate != null) 
                                        && helperItem.m_ChangePosDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// The null test and the Advise call run under one hold of the monitor. A remove or Dispose
        /// therefore cannot clear the point between them.
        /// </summary>
        public void add_ChangeConfiguration(IDocumentEvents_ChangeConfigurationEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_ChangeConfigurationDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same scan, matching on the ChangeConfiguration field.
        /// </summary>
        public void remove_ChangeConfiguration(IDocumentEvents_ChangeConfigurationEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((helperItem.m_ChangeConfigurationDelegate != null) 
                                        && helperItem.m_ChangeConfigurationDelegate.Equals(handler))) {
                                // If the Unadvise below throws, this helper has already left the
                                // list, the teardown test is not reached, and the exception
                                // propagates once finally releases the monitor.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Stores the handler in the ChangeLayer field of its own helper. The helper is recorded in
        /// the same shared list as every other event's helpers.
        /// </summary>
        public void add_ChangeLayer(IDocumentEvents_ChangeLayerEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_ChangeLayerDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same scan, matching on the ChangeLayer field.
        /// </summary>
        public void remove_ChangeLayer(IDocumentEvents_ChangeLayerEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // After the first helper whose ChangeLayer field equals the handler,
                            // the break stops the scan, so later entries are never visited.
                            if (((helperItem.m_ChangeLayerDelegate != null) 
                                        && helperItem.m_ChangeLayerDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Handlers for AddActors and RemoveActors get separate helpers and separate cookies, even
        /// when both belong to the same object.
        /// </summary>
        public void add_AddActors(IDocumentEvents_AddActorsEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_AddActorsDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same scan, matching on the AddActors field.
        /// </summary>
        public void remove_AddActors(IDocumentEvents_AddActorsEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Matching reads only the AddActors field, so a RemoveActors helper
                            // whose handler has the same target object is left in place.
                            if (((helperItem.m_AddActorsDelegate != null) 
                                        && helperItem.m_AddActorsDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Stores the handler in the RemoveActors field of a new helper with its own cookie.
        /// </summary>
        public void add_RemoveActors(IDocumentEvents_RemoveActorsEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_RemoveActorsDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same scan as the other remove methods, keyed on the RemoveActors field.
        /// </summary>
        public void remove_RemoveActors(IDocumentEvents_RemoveActorsEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((helperItem.m_RemoveActorsDelegate != null) 
                                        && helperItem.m_RemoveActorsDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                // The teardown test counts helpers of every event kind. A
                                // remaining AddActors or Click helper keeps the point connected
                                // after the last RemoveActors handler is gone.
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// When called after Dispose, this method connects again: Dispose clears the point but
        /// leaves the container, so the null test sends it through Init.
        /// </summary>
        public void add_PlayChangePos(IDocumentEvents_PlayChangePosEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_PlayChangePosDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// When called after Dispose or after the last removal, this method finds the list null and
        /// returns without contacting the source.
        /// </summary>
        public void remove_PlayChangePos(IDocumentEvents_PlayChangePosEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((helperItem.m_PlayChangePosDelegate != null) 
                                        && helperItem.m_PlayChangePosDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Each registration is independent of the others; a BeginLoadModel handler stays advised
        /// whether or not an EndLoadModel handler exists.
        /// </summary>
        public void add_BeginLoadModel(IDocumentEvents_BeginLoadModelEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_BeginLoadModelDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same scan, matching on the BeginLoadModel field.
        /// </summary>
        public void remove_BeginLoadModel(IDocumentEvents_BeginLoadModelEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((helperItem.m_BeginLoadModelDelegate != null) 
                                        && helperItem.m_BeginLoadModelDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Stores the handler in the EndLoadModel field of a new helper that is advised on the
        /// shared connection point.
        /// </summary>
        public void add_EndLoadModel(IDocumentEvents_EndLoadModelEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_EndLoadModelDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same scan, matching on the EndLoadModel field; helpers of other event kinds are
        /// passed over.
        /// </summary>
        public void remove_EndLoadModel(IDocumentEvents_EndLoadModelEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((helperItem.m_EndLoadModelDelegate != null) 
                                        && helperItem.m_EndLoadModelDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Stores the handler in the ChangeVisibility field. Like every add, it connects first if
        /// no connection point is held.
        /// </summary>
        public void add_ChangeVisibility(IDocumentEvents_ChangeVisibilityEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_ChangeVisibilityDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same scan, matching on the ChangeVisibility field.
        /// </summary>
        public void remove_ChangeVisibility(IDocumentEvents_ChangeVisibilityEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((helperItem.m_ChangeVisibilityDelegate != null) 
                                        && helperItem.m_ChangeVisibilityDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Stores the handler in the Click field of a new helper with its own cookie.
        /// </summary>
        public void add_Click(IDocumentEvents_ClickEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_ClickDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same scan, matching on the Click field.
        /// </summary>
        public void remove_Click(IDocumentEvents_ClickEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((helperItem.m_ClickDelegate != null) 
                                        && helperItem.m_ClickDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                // Example: a Click helper alone in the list gives count 1, so
                                // removing it releases the point; with a DblClick helper also
                                // present, count is 2 and the point stays.
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Stores the handler in the DblClick field. The helper is kept apart from any Click helper
        /// of the same object.
        /// </summary>
        public void add_DblClick(IDocumentEvents_DblClickEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_DblClickDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same scan, matching on the DblClick field.
        /// </summary>
        public void remove_DblClick(IDocumentEvents_DblClickEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((helperItem.m_DblClickDelegate != null) 
                                        && helperItem.m_DblClickDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Stores the handler in the PlayBegin field of a new advised helper.
        /// </summary>
        public void add_PlayBegin(IDocumentEvents_PlayBeginEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_PlayBeginDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same scan, matching on the PlayBegin field.
        /// </summary>
        public void remove_PlayBegin(IDocumentEvents_PlayBeginEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((helperItem.m_PlayBeginDelegate != null) 
                                        && helperItem.m_PlayBeginDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Stores the handler in the PlayEnd field of a new advised helper.
        /// </summary>
        public void add_PlayEnd(IDocumentEvents_PlayEndEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_PlayEndDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same scan, matching on the PlayEnd field; a PlayBegin helper for the same
        /// object is not touched.
        /// </summary>
        public void remove_PlayEnd(IDocumentEvents_PlayEndEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((helperItem.m_PlayEndDelegate != null) 
                                        && helperItem.m_PlayEndDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Stores the handler in the ChangeMarker field of a new advised helper.
        /// </summary>
        public void add_ChangeMarker(IDocumentEvents_ChangeMarkerEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_ChangeMarkerDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same scan, matching on the ChangeMarker field.
        /// </summary>
        public void remove_ChangeMarker(IDocumentEvents_ChangeMarkerEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((helperItem.m_ChangeMarkerDelegate != null) 
                                        && helperItem.m_ChangeMarkerDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Stores the handler in the PlayChangeMarker field. Its helper is kept apart from any
        /// ChangeMarker helper.
        /// </summary>
        public void add_PlayChangeMarker(IDocumentEvents_PlayChangeMarkerEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_PlayChangeMarkerDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same scan, matching on the PlayChangeMarker field.
        /// </summary>
        public void remove_PlayChangeMarker(IDocumentEvents_PlayChangeMarkerEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((helperItem.m_PlayChangeMarkerDelegate != null) 
                                        && helperItem.m_PlayChangeMarkerDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Stores the handler in the DisplayLessThan32Bits field of a new advised helper.
        /// </summary>
        public void add_DisplayLessThan32Bits(IDocumentEvents_DisplayLessThan32BitsEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_DisplayLessThan32BitsDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same scan, matching on the DisplayLessThan32Bits field.
        /// </summary>
        public void remove_DisplayLessThan32Bits(IDocumentEvents_DisplayLessThan32BitsEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((helperItem.m_DisplayLessThan32BitsDelegate != null) 
                                        && helperItem.m_DisplayLessThan32BitsDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Stores the handler in the ChangeViews field of a new advised helper.
        /// </summary>
        public void add_ChangeViews(IDocumentEvents_ChangeViewsEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_ChangeViewsDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same scan, matching on the ChangeViews field.
        /// </summary>
        public void remove_ChangeViews(IDocumentEvents_ChangeViewsEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((helperItem.m_ChangeViewsDelegate != null) 
                                        && helperItem.m_ChangeViewsDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// The helper stays advised until remove_CloseDocument or Dispose unadvises it; nothing in
        /// this class drops it on its own.
        /// </summary>
        public void add_CloseDocument(IDocumentEvents_CloseDocumentEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                IDocumentEvents_SinkHelper helperItem = new IDocumentEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helperItem, out cookie);
                helperItem.m_dwCookie = cookie;
                helperItem.m_CloseDocumentDelegate = handler;
                this.m_aEventSinkHelpers.Add(helperItem);
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs the same scan, matching on the CloseDocument field. Like the other remove methods,
        /// it tears down only if its helper was the last entry.
        /// </summary>
        public void remove_CloseDocument(IDocumentEvents_CloseDocumentEventHandler handler) {
            Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int index = 0;
                    int count = this.m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do {
                            IDocumentEvents_SinkHelper helperItem = ((IDocumentEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((helperItem.m_CloseDocumentDelegate != null) 
                                        && helperItem.m_CloseDocumentDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                                if ((count <= 1)) {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Only stores the source, and no COM call happens until the first add. An object that does
        /// not implement IConnectionPointContainer throws InvalidCastException here, while null
        /// passes the cast and fails later when Init calls FindConnectionPoint on it.
        /// </summary>
        public IDocumentEvents_EventProvider(object container) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        /// <summary>
        /// Unadvises every sink still advised and releases the connection point, as the remove
        /// methods do when the last handler goes, then suppresses finalization.
        /// </summary>
        public void Dispose() {
            // Takes the same monitor as the add and remove methods, so disposal cannot overlap a
            // registration in progress.
            Monitor.Enter(this);
            try {
                // Skipped when nothing is connected, so a second Dispose, or one after the last
                // handler was removed, only suppresses finalization.
                if ((this.m_ConnectionPoint != null)) {
                    // Unadvises helpers of every event kind in add order; the list is not modified
                    // inside the loop. If one Unadvise throws, the remaining helpers stay advised
                    // and both fields keep their values.
                    foreach (IDocumentEvents_SinkHelper helperItem in this.m_aEventSinkHelpers) {
                        this.m_ConnectionPoint.Unadvise(helperItem.m_dwCookie);
                    }
                    // Released once, after all cookies have been unadvised, just as the remove
                    // methods release it on their last removal.
                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    // The container is left set, so an add after Dispose connects again through
                    // Init.
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
                }
            }
            finally {
                Monitor.Exit(this);
            }
            // Called outside the lock on every path that returns normally, whether or not anything
            // was connected.
            GC.SuppressFinalize(this);
        }
    }
}
