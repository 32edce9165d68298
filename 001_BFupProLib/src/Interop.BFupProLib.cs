#pragma warning disable 1591

namespace BFupProLib {
    
    
    internal sealed partial class _IBFileUpEvents_EventProvider : _IBFileUpEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Cast from the object passed to the constructor and kept for the life of the provider. It
        /// is the only source of the connection point, including the fresh lookup after the last
        /// handler has been removed.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Holds one sink helper per subscription, in the order they were added. It is null before
        /// the first add and again after the last remove, and only Init creates it, so any code
        /// that reads it must allow for null.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// Null means there is no live connection. Every add accessor tests this field, not the
        /// list, to decide whether Init must run.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Finds the connection point for the event interface and starts a new, empty helper list.
        /// It is called only from the add accessors, while the lock is held and m_ConnectionPoint
        /// is null, so it never replaces a list that still holds advised helpers.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pICP = null;
            // The event interface's id. It must match the id the component's connection point is
            // registered under, or the lookup fails.
            System.Guid eventsIid = typeof(_IBFileUpEvents).GUID;
            // The list is created after the lookup. If FindConnectionPoint throws, neither field
            // is set, and the next add tries Init again.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref eventsIid, out pICP);
            this.m_ConnectionPoint = pICP;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Адаптер для события OnComplete
        /// </summary>
        public event _IBFileUpEvents_OnCompleteEventHandler OnComplete {
            // Each add advises a new helper, so adding the same delegate twice gives two helpers
            // and two cookies. The connection point then calls both sinks.
            add {
                // Locks on the provider itself, so the adds and removes of every event in this
                // class run one at a time. The finally block releases the lock even when Init or
                // Advise throws.
                System.Threading.Monitor.Enter(this);
                try {
                    // Covers both the very first subscription and a subscription made after the
                    // last handler was removed, because remove sets this field back to null.
                    if ((this.m_ConnectionPoint == null)) {
                        this.Init();
                    }
                    _IBFileUpEvents_SinkHelper helper = new _IBFileUpEvents_SinkHelper();
                    int dwCookie = 0;
                    // Advise hands the helper to the component and returns the cookie that later
                    // identifies this exact registration to Unadvise. If Advise throws, the helper
                    // is never stored and the list stays as it was.
                    this.m_ConnectionPoint.Advise(helper, out dwCookie);
                    helper.m_dwCookie = dwCookie;
                    helper.m_OnCompleteDelegate = value;
                    // Keeping the helper in the list keeps its cookie reachable; without it the
                    // remove accessor could not find the registration to unadvise.
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            // Removes at most one registration: the first helper whose OnComplete delegate equals
            // the handler.
            remove {
                System.Threading.Monitor.Enter(this);
                try {
                    // A null list means nothing is subscribed. Removing a handler before any add,
                    // or after the last remove, therefore does nothing.
                    if ((this.m_aEventSinkHelpers != null)) {
                        int index = 0;
                        // count is read once, before the loop. The loop breaks straight after
                        // RemoveAt, so the shifted indices are never read.
                        int count = this.m_aEventSinkHelpers.Count;
                        if ((0 < count)) {
                            do  {
                                _IBFileUpEvents_SinkHelper helper = ((_IBFileUpEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                                // Only this event's own delegate field is compared, and a helper
                                // whose field is null is skipped. Removing null therefore matches
                                // nothing and changes nothing.
                                if ((((helper.m_OnCompleteDelegate != null) && helper.m_OnCompleteDelegate.Equals(value)) 
                                            == true)) {
                                    this.m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    // count is the size before RemoveAt, so 1 means the list is
                                    // now empty. Example: with a single OnComplete helper, count
                                    // is 1, so the connection point is released and both fields
                                    // become null. With one OnComplete and one OnLog helper, count
                                    // is 2 and the connection stays open for OnLog.
                                    if ((count == 1)) {
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                        this.m_ConnectionPoint = null;
                                        this.m_aEventSinkHelpers = null;
                                    }
                                    // Stops at the first match. Example: add h, add h, remove h
                                    // leaves one helper still advised, so a second remove is
                                    // needed to stop the callbacks.
                                    break;
                                }
                                // If index reaches count, no helper matched and both the list and
                                // the connection are left as they were.
                                index = (index + 1);
                            }
                            while ((index < count));
                        }
                    }
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Адаптер для события OnLog
        /// </summary>
        public event _IBFileUpEvents_OnLogEventHandler OnLog {
            // Same steps as OnComplete's add, but the new helper carries the handler in its OnLog
            // field. Every event shares the one connection point and one list.
            add {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_ConnectionPoint == null)) {
                        this.Init();
                    }
                    _IBFileUpEvents_SinkHelper helper = new _IBFileUpEvents_SinkHelper();
                    int dwCookie = 0;
                    // Cookies belong to single registrations. Example: adding one OnLog and one
                    // OnStart handler gives two helpers with two cookies on the same connection
                    // point, and removing the OnLog handler unadvises only its own cookie.
                    this.m_ConnectionPoint.Advise(helper, out dwCookie);
                    helper.m_dwCookie = dwCookie;
                    helper.m_OnLogDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            // Searches the shared list, which can also hold helpers for other events, and compares
            // only m_OnLogDelegate.
            remove {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int index = 0;
                        int count = this.m_aEventSinkHelpers.Count;
                        if ((0 < count)) {
                            do  {
                                _IBFileUpEvents_SinkHelper helper = ((_IBFileUpEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                                if ((((helper.m_OnLogDelegate != null) && helper.m_OnLogDelegate.Equals(value)) 
                                            == true)) {
                                    this.m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    // Releasing here closes the connection used by every event,
                                    // which only happens when this helper was the last one in the
                                    // list of any kind.
                                    if ((count == 1)) {
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Адаптер для события OnStart
        /// </summary>
        public event _IBFileUpEvents_OnStartEventHandler OnStart {
            // The OnStart add follows the same lock, lazy Init, Advise, then store order as the
            // other events.
            add {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_ConnectionPoint == null)) {
                        this.Init();
                    }
                    _IBFileUpEvents_SinkHelper helper = new _IBFileUpEvents_SinkHelper();
                    int dwCookie = 0;
                    // The cookie is written to the helper only after Advise returns, and it is
                    // what Unadvise needs later.
                    this.m_ConnectionPoint.Advise(helper, out dwCookie);
                    helper.m_dwCookie = dwCookie;
                    helper.m_OnStartDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            // A handler that was never added through OnStart matches no helper, and the list is
            // left untouched.
            remove {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int index = 0;
                        int count = this.m_aEventSinkHelpers.Count;
                        if ((0 < count)) {
                            do  {
                                _IBFileUpEvents_SinkHelper helper = ((_IBFileUpEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                                if ((((helper.m_OnStartDelegate != null) && helper.m_OnStartDelegate.Equals(value)) 
                                            == true)) {
                                    this.m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    // Example: two OnStart helpers for different handlers give
                                    // count 2. Removing one leaves the connection open, and
                                    // removing the second then sees count 1 and releases it.
                                    if ((count == 1)) {
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Адаптер для события OnCancel
        /// </summary>
        public event _IBFileUpEvents_OnCancelEventHandler OnCancel {
            // Adds an OnCancel handler through its own advised helper. Adding one handler on two
            // providers gives each provider its own connection.
            add {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_ConnectionPoint == null)) {
                        this.Init();
                    }
                    _IBFileUpEvents_SinkHelper helper = new _IBFileUpEvents_SinkHelper();
                    int dwCookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out dwCookie);
                    helper.m_dwCookie = dwCookie;
                    helper.m_OnCancelDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            // Unadvise runs after RemoveAt, with the cookie kept from the matching add.
            remove {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int index = 0;
                        int count = this.m_aEventSinkHelpers.Count;
                        if ((0 < count)) {
                            do  {
                                _IBFileUpEvents_SinkHelper helper = ((_IBFileUpEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                                if ((((helper.m_OnCancelDelegate != null) && helper.m_OnCancelDelegate.Equals(value)) 
                                            == true)) {
                                    this.m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    // After the release both fields are null, so a later OnCancel
                                    // add looks up the connection point again through the stored
                                    // container.
                                    if ((count == 1)) {
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Адаптер для события OnClear
        /// </summary>
        public event _IBFileUpEvents_OnClearEventHandler OnClear {
            // The OnClear add uses the same pattern. The lock is held across the COM calls, so a
            // slow Advise delays other adds and removes on this provider.
            add {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_ConnectionPoint == null)) {
                        this.Init();
                    }
                    _IBFileUpEvents_SinkHelper helper = new _IBFileUpEvents_SinkHelper();
                    int dwCookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out dwCookie);
                    helper.m_dwCookie = dwCookie;
                    helper.m_OnClearDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            // Only the first OnClear helper with an equal delegate is removed, as in the other
            // remove accessors.
            remove {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int index = 0;
                        int count = this.m_aEventSinkHelpers.Count;
                        if ((0 < count)) {
                            do  {
                                _IBFileUpEvents_SinkHelper helper = ((_IBFileUpEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                                if ((((helper.m_OnClearDelegate != null) && helper.m_OnClearDelegate.Equals(value)) 
                                            == true)) {
                                    this.m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    // The count of 1 was taken before the removal, so the list is
                                    // now empty and can be dropped along with the connection
                                    // point.
                                    if ((count == 1)) {
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Адаптер для события OnProgress
        /// </summary>
        public event _IBFileUpEvents_OnProgressEventHandler OnProgress {
            // The OnProgress add stores the handler in the helper's OnProgress field after
            // advising it.
            add {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_ConnectionPoint == null)) {
                        this.Init();
                    }
                    _IBFileUpEvents_SinkHelper helper = new _IBFileUpEvents_SinkHelper();
                    int dwCookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out dwCookie);
                    helper.m_dwCookie = dwCookie;
                    helper.m_OnProgressDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            // Removing an OnProgress handler leaves helpers for other events in place unless this
            // was the last entry in the list.
            remove {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int index = 0;
                        int count = this.m_aEventSinkHelpers.Count;
                        if ((0 < count)) {
                            do  {
                                _IBFileUpEvents_SinkHelper helper = ((_IBFileUpEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                                if ((((helper.m_OnProgressDelegate != null) && helper.m_OnProgressDelegate.Equals(value)) 
                                            == true)) {
                                    this.m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    // Example: with one OnProgress helper and one OnChanged
                                    // helper, count is 2, so removing the OnProgress handler keeps
                                    // the connection open for OnChanged.
                                    if ((count == 1)) {
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Адаптер для события OnChanged
        /// </summary>
        public event _IBFileUpEvents_OnChangedEventHandler OnChanged {
            // The OnChanged add is the last of the same add pattern; the helper gets the delegate
            // in its OnChanged field.
            add {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_ConnectionPoint == null)) {
                        this.Init();
                    }
                    _IBFileUpEvents_SinkHelper helper = new _IBFileUpEvents_SinkHelper();
                    int dwCookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out dwCookie);
                    helper.m_dwCookie = dwCookie;
                    helper.m_OnChangedDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally {
                    System.Threading.Monitor.Exit(this);
                }
            }
            // The OnChanged remove uses the same search, unadvise and last-helper release as the
            // other events.
            remove {
                System.Threading.Monitor.Enter(this);
                try {
                    if ((this.m_aEventSinkHelpers != null)) {
                        int index = 0;
                        int count = this.m_aEventSinkHelpers.Count;
                        if ((0 < count)) {
                            do  {
                                _IBFileUpEvents_SinkHelper helper = ((_IBFileUpEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                                if ((((helper.m_OnChangedDelegate != null) && helper.m_OnChangedDelegate.Equals(value)) 
                                            == true)) {
                                    this.m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    // Releases the connection point only when the list held just
                                    // this helper, then clears both fields.
                                    if ((count == 1)) {
                                        System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Only stores the container; no COM call happens until the first handler is added. The
        /// cast throws InvalidCastException if the object does not implement
        /// IConnectionPointContainer.
        /// </summary>
        public _IBFileUpEvents_EventProvider(object container) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        /// <summary>
        /// Calls ReleaseConnection, then GC.SuppressFinalize so the runtime does not run a
        /// finalizer for this object afterwards.
        /// </summary>
        public void Dispose() {
            this.ReleaseConnection();
            System.GC.SuppressFinalize(this);
        }
    }
    
}

#pragma warning restore 1591
