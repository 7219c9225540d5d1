/*
 * Lets managed code subscribe and unsubscribe delegates to three COM event sources through the
 * connection point protocol. Each provider wraps a connection point container and, on the first
 * add, asks it for one connection point chosen by a fixed interface identifier. Every add creates
 * a fresh sink helper, advises it on that connection point, and records the returned cookie and
 * the delegate. Every remove searches the shared helper list for the first helper holding an equal
 * delegate, takes it out and unadvises its cookie. When the last helper goes, the connection point
 * is released and the state resets, so a later add initializes again.
 */
namespace BrileRix {
    using System;
    using System.Runtime.InteropServices;
    
    internal sealed partial class _ICustomizeToolBarsListEvents_EventProvider : _ICustomizeToolBarsListEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Set once by the constructor; only Init reads it, to look up the connection point.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// One entry per successful add, across every event this provider exposes. It is null
        /// before the first add and again after the last remove.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// A null value here means "not initialized". Every add checks it to decide whether Init
        /// must run first.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Runs only from an add, under the instance lock, while m_ConnectionPoint is null. It
        /// looks up the connection point for the identifier below and starts an empty helper list.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.UCOMIConnectionPoint tempConnectionPoint = null;
            System.Guid tempGuid;
            // These sixteen bytes form the interface identifier passed to FindConnectionPoint.
            // Changing any byte makes the lookup target a different event interface.
            tempGuid = new System.Guid(new byte[] {
                        72,
                        226,
                        74,
                        214,
                        49,
                        1,
                        78,
                        68,
                        136,
                        211,
                        204,
                        1,
                        69,
                        187,
                        178,
                        3});
            // If the lookup fails, the error surfaces as an exception before the assignment below.
            // m_ConnectionPoint then stays null, and the next add retries Init.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tempGuid, out tempConnectionPoint);
            this.m_ConnectionPoint = tempConnectionPoint;
            // The list is created together with the connection point. The two become non-null
            // together and are nulled together on the last remove.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Subscribes one handler. It creates the connection point lazily, advises a new sink
        /// helper on it, and keeps the helper so remove_Click can find the cookie later.
        /// </summary>
        public void add_Click(_ICustomizeToolBarsListEvents_ClickEventHandler value) {
            // Every add and remove locks this instance. That keeps the list, the connection point
            // and the count taken during a remove consistent with each other.
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                // A new helper is made for every call, so adding the same delegate twice produces
                // two separate COM subscriptions.
                _ICustomizeToolBarsListEvents_SinkHelper tempSinkHelper = new _ICustomizeToolBarsListEvents_SinkHelper();
                int tempCookie = 0;
                // The cookie returned here is the only handle for cancelling this one subscription
                // through Unadvise.
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                tempSinkHelper.m_dwCookie = tempCookie;
                // The helper enters the list only after Advise succeeds. If Advise throws, nothing
                // is recorded and the finally block still releases the lock.
                tempSinkHelper.m_ClickDelegate = value;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
            finally {
                // Runs on both success and exception, so a failed Advise or Init never leaves the
                // instance locked.
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Unsubscribes by a linear scan for the first helper whose Click delegate equals the
        /// argument. If nothing matches, the call does nothing.
        /// </summary>
        public void remove_Click(_ICustomizeToolBarsListEvents_ClickEventHandler value) {
            System.Threading.Monitor.Enter(this);
            try {
                // A null list means nothing was ever added, or everything has been removed. The
                // count is then 0 and the loop below is skipped entirely.
                int tempEventSinkCount = this.m_aEventSinkHelpers == null ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                // The guard plus do/while together behave like an ordinary while loop over indices
                // 0 to count-1.
                if ((i < tempEventSinkCount)) {
                    do  {
                        _ICustomizeToolBarsListEvents_SinkHelper tempSinkHelper = ((_ICustomizeToolBarsListEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        // Delegate equality compares target and method, so a separately created
                        // delegate for the same method on the same object still matches. A null
                        // argument never matches anything.
                        if (((tempSinkHelper.m_ClickDelegate != null) 
                                    && tempSinkHelper.m_ClickDelegate.Equals(value))) {
                            // The helper leaves the list first; its cookie is then handed back to
                            // the connection point to end that subscription.
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            // The count was taken before RemoveAt, so a value of 1 means the list
                            // is now empty. With two handlers, the first removal sees 2 and keeps
                            // the connection point; the second sees 1 and tears down.
                            if ((tempEventSinkCount == 1)) {
                                // Releasing the runtime wrapper and nulling both fields returns
                                // the provider to its initial state. The next add_Click then calls
                                // Init again.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Only the first match is removed. A delegate added twice needs two
                            // removes.
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < tempEventSinkCount));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// The cast fails with an InvalidCastException if the object does not expose a connection
        /// point container.
        /// </summary>
        public _ICustomizeToolBarsListEvents_EventProvider(object pContainer) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(pContainer));
        }
        
        /// <summary>
        /// SuppressFinalize after the explicit call keeps the garbage collector from running
        /// finalization for this object a second time.
        /// </summary>
        public void Dispose() {
            this.Finalize();
            System.GC.SuppressFinalize(this);
        }
    }
    
    internal sealed partial class _ICommandBarStatusBarEvents_EventProvider : _ICommandBarStatusBarEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Shared by five events; all of them go through the one connection point that Init finds.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Helpers for ContextClick, Show, Showing, Hide and Hiding sit in this single list. Each
        /// helper has only the delegate field of the event it was added for set.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Same lazy lookup as the other providers, with a different interface identifier. The
        /// helper list is created alongside it.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.UCOMIConnectionPoint tempConnectionPoint = null;
            System.Guid tempGuid;
            tempGuid = new System.Guid(new byte[] {
                        22,
                        59,
                        200,
                        52,
                        127,
                        162,
                        182,
                        77,
                        182,
                        68,
                        34,
                        218,
                        182,
                        143,
                        238,
                        52});
            // Because all five events share this one connection point, a single lookup serves
            // every add in this class.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tempGuid, out tempConnectionPoint);
            this.m_ConnectionPoint = tempConnectionPoint;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Advises a new helper that carries only a ContextClick delegate. The helper shares the
        /// list and connection point with the other four events.
        /// </summary>
        public void add_ContextClick(_ICommandBarStatusBarEvents_ContextClickEventHandler value) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandBarStatusBarEvents_SinkHelper tempSinkHelper = new _ICommandBarStatusBarEvents_SinkHelper();
                int tempCookie = 0;
                // Each event kind gets its own advise, so one handler per event means one cookie
                // per event.
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                tempSinkHelper.m_dwCookie = tempCookie;
                tempSinkHelper.m_ContextClickDelegate = value;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        public void remove_ContextClick(_ICommandBarStatusBarEvents_ContextClickEventHandler value) {
            System.Threading.Monitor.Enter(this);
            try {
                // A null list means no subscription of any kind is active, so the remove ends
                // without touching the connection point.
                int tempEventSinkCount = this.m_aEventSinkHelpers == null ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((i < tempEventSinkCount)) {
                    do  {
                        _ICommandBarStatusBarEvents_SinkHelper tempSinkHelper = ((_ICommandBarStatusBarEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        // Helpers added for other events have a null ContextClick field, so this
                        // test skips them even when the same delegate object was used for them.
                        if (((tempSinkHelper.m_ContextClickDelegate != null) 
                                    && tempSinkHelper.m_ContextClickDelegate.Equals(value))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            // The count covers all events, not just ContextClick. After adding one
                            // Show and one Hide handler, removing Show sees 2 and keeps the
                            // connection point; removing Hide then sees 1 and releases it.
                            if ((tempEventSinkCount == 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Stops after the first equal delegate, leaving any duplicates
                            // subscribed.
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < tempEventSinkCount));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same pattern as add_ContextClick, but the helper carries only the Show delegate.
        /// </summary>
        public void add_Show(_ICommandBarStatusBarEvents_ShowEventHandler value) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandBarStatusBarEvents_SinkHelper tempSinkHelper = new _ICommandBarStatusBarEvents_SinkHelper();
                int tempCookie = 0;
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                tempSinkHelper.m_dwCookie = tempCookie;
                tempSinkHelper.m_ShowDelegate = value;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Matches only helpers whose Show field equals the argument, then unadvises that helper's
        /// cookie.
        /// </summary>
        public void remove_Show(_ICommandBarStatusBarEvents_ShowEventHandler value) {
            System.Threading.Monitor.Enter(this);
            try {
                int tempEventSinkCount = this.m_aEventSinkHelpers == null ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((i < tempEventSinkCount)) {
                    do  {
                        _ICommandBarStatusBarEvents_SinkHelper tempSinkHelper = ((_ICommandBarStatusBarEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((tempSinkHelper.m_ShowDelegate != null) 
                                    && tempSinkHelper.m_ShowDelegate.Equals(value))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            // Tears down only when this was the last helper of any event kind, not
                            // just the last Show handler.
                            if ((tempEventSinkCount == 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < tempEventSinkCount));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Subscribes a Showing handler through its own helper and cookie on the shared connection
        /// point.
        /// </summary>
        public void add_Showing(_ICommandBarStatusBarEvents_ShowingEventHandler value) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandBarStatusBarEvents_SinkHelper tempSinkHelper = new _ICommandBarStatusBarEvents_SinkHelper();
                int tempCookie = 0;
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                tempSinkHelper.m_dwCookie = tempCookie;
                tempSinkHelper.m_ShowingDelegate = value;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// A handler registered for Show is never removed here, even if it is the same delegate,
        /// because only the Showing field is compared.
        /// </summary>
        public void remove_Showing(_ICommandBarStatusBarEvents_ShowingEventHandler value) {
            System.Threading.Monitor.Enter(this);
            try {
                int tempEventSinkCount = this.m_aEventSinkHelpers == null ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((i < tempEventSinkCount)) {
                    do  {
                        _ICommandBarStatusBarEvents_SinkHelper tempSinkHelper = ((_ICommandBarStatusBarEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((tempSinkHelper.m_ShowingDelegate != null) 
                                    && tempSinkHelper.m_ShowingDelegate.Equals(value))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            if ((tempEventSinkCount == 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < tempEventSinkCount));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Adds a Hide subscription; Init runs first only if no subscription of any kind currently
        /// exists.
        /// </summary>
        public void add_Hide(_ICommandBarStatusBarEvents_HideEventHandler value) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandBarStatusBarEvents_SinkHelper tempSinkHelper = new _ICommandBarStatusBarEvents_SinkHelper();
                int tempCookie = 0;
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                tempSinkHelper.m_dwCookie = tempCookie;
                tempSinkHelper.m_HideDelegate = value;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Scans the mixed list for the first helper whose Hide delegate equals the argument.
        /// </summary>
        public void remove_Hide(_ICommandBarStatusBarEvents_HideEventHandler value) {
            System.Threading.Monitor.Enter(this);
            try {
                int tempEventSinkCount = this.m_aEventSinkHelpers == null ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((i < tempEventSinkCount)) {
                    do  {
                        _ICommandBarStatusBarEvents_SinkHelper tempSinkHelper = ((_ICommandBarStatusBarEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((tempSinkHelper.m_HideDelegate != null) 
                                    && tempSinkHelper.m_HideDelegate.Equals(value))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            if ((tempEventSinkCount == 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < tempEventSinkCount));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Adds a Hiding subscription using the same advise-then-record order as the other adds.
        /// </summary>
        public void add_Hiding(_ICommandBarStatusBarEvents_HidingEventHandler value) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandBarStatusBarEvents_SinkHelper tempSinkHelper = new _ICommandBarStatusBarEvents_SinkHelper();
                int tempCookie = 0;
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                tempSinkHelper.m_dwCookie = tempCookie;
                tempSinkHelper.m_HidingDelegate = value;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes one Hiding subscription; if it was the last helper overall, the connection point
        /// is released.
        /// </summary>
        public void remove_Hiding(_ICommandBarStatusBarEvents_HidingEventHandler value) {
            System.Threading.Monitor.Enter(this);
            try {
                int tempEventSinkCount = this.m_aEventSinkHelpers == null ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((i < tempEventSinkCount)) {
                    do  {
                        _ICommandBarStatusBarEvents_SinkHelper tempSinkHelper = ((_ICommandBarStatusBarEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((tempSinkHelper.m_HidingDelegate != null) 
                                    && tempSinkHelper.m_HidingDelegate.Equals(value))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            if ((tempEventSinkCount == 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < tempEventSinkCount));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Only stores the container. No COM lookup happens until the first add.
        /// </summary>
        public _ICommandBarStatusBarEvents_EventProvider(object pContainer) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(pContainer));
        }
        
        /// <summary>
        /// Same disposal pattern as the other providers.
        /// </summary>
        public void Dispose() {
            this.Finalize();
            System.GC.SuppressFinalize(this);
        }
    }
    
    internal sealed partial class _ICommandMRUFileListEvents_EventProvider : _ICommandMRUFileListEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Used once per initialization cycle, by Init, to find the connection point for the three
        /// events below.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Holds helpers for ContextClick, Highlight and Click together. Its count decides when the
        /// connection point is released.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Looks up the connection point for this provider's own interface identifier and resets
        /// the helper list.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.UCOMIConnectionPoint tempConnectionPoint = null;
            System.Guid tempGuid;
            tempGuid = new System.Guid(new byte[] {
                        57,
                        238,
                        34,
                        159,
                        118,
                        36,
                        106,
                        67,
                        131,
                        123,
                        101,
                        225,
                        76,
                        23,
                        218,
                        83});
            // The connection point obtained here is shared by all three events until the last
            // helper is removed.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tempGuid, out tempConnectionPoint);
            this.m_ConnectionPoint = tempConnectionPoint;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Adds one ContextClick subscription. Each call costs one Advise and one list entry.
        /// </summary>
        public void add_ContextClick(_ICommandMRUFileListEvents_ContextClickEventHandler value) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandMRUFileListEvents_SinkHelper tempSinkHelper = new _ICommandMRUFileListEvents_SinkHelper();
                int tempCookie = 0;
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                tempSinkHelper.m_dwCookie = tempCookie;
                tempSinkHelper.m_ContextClickDelegate = value;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        public void remove_ContextClick(_ICommandMRUFileListEvents_ContextClickEventHandler value) {
            System.Threading.Monitor.Enter(this);
            try {
                // A remove before any add finds a null list and returns without any COM call.
                int tempEventSinkCount = this.m_aEventSinkHelpers == null ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((i < tempEventSinkCount)) {
                    do  {
                        _ICommandMRUFileListEvents_SinkHelper tempSinkHelper = ((_ICommandMRUFileListEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((tempSinkHelper.m_ContextClickDelegate != null) 
                                    && tempSinkHelper.m_ContextClickDelegate.Equals(value))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            // The count includes Highlight and Click helpers too. For example,
                            // with one handler on each of the three events, only the third remove
                            // sees 1 and releases.
                            if ((tempEventSinkCount == 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Only the first matching ContextClick helper is removed per call.
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < tempEventSinkCount));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Subscribes a Highlight handler on the shared connection point and stores its cookie for
        /// the matching remove.
        /// </summary>
        public void add_Highlight(_ICommandMRUFileListEvents_HighlightEventHandler value) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandMRUFileListEvents_SinkHelper tempSinkHelper = new _ICommandMRUFileListEvents_SinkHelper();
                int tempCookie = 0;
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                tempSinkHelper.m_dwCookie = tempCookie;
                tempSinkHelper.m_HighlightDelegate = value;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Compares only the Highlight field, so helpers for ContextClick or Click are never taken
        /// out here.
        /// </summary>
        public void remove_Highlight(_ICommandMRUFileListEvents_HighlightEventHandler value) {
            System.Threading.Monitor.Enter(this);
            try {
                int tempEventSinkCount = this.m_aEventSinkHelpers == null ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((i < tempEventSinkCount)) {
                    do  {
                        _ICommandMRUFileListEvents_SinkHelper tempSinkHelper = ((_ICommandMRUFileListEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((tempSinkHelper.m_HighlightDelegate != null) 
                                    && tempSinkHelper.m_HighlightDelegate.Equals(value))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            // Release happens only when this removal empties the whole list.
                            if ((tempEventSinkCount == 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < tempEventSinkCount));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Subscribes a Click handler. A second add of the same delegate creates a second,
        /// independent subscription.
        /// </summary>
        public void add_Click(_ICommandMRUFileListEvents_ClickEventHandler value) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandMRUFileListEvents_SinkHelper tempSinkHelper = new _ICommandMRUFileListEvents_SinkHelper();
                int tempCookie = 0;
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                tempSinkHelper.m_dwCookie = tempCookie;
                tempSinkHelper.m_ClickDelegate = value;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Finds the first helper with an equal Click delegate, drops it from the list and
        /// unadvises its cookie.
        /// </summary>
        public void remove_Click(_ICommandMRUFileListEvents_ClickEventHandler value) {
            System.Threading.Monitor.Enter(this);
            try {
                int tempEventSinkCount = this.m_aEventSinkHelpers == null ? 0 : this.m_aEventSinkHelpers.Count;
                int i = 0;
                if ((i < tempEventSinkCount)) {
                    do  {
                        _ICommandMRUFileListEvents_SinkHelper tempSinkHelper = ((_ICommandMRUFileListEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((tempSinkHelper.m_ClickDelegate != null) 
                                    && tempSinkHelper.m_ClickDelegate.Equals(value))) {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                            // Reaching 1 here means the list is now empty, so the provider returns
                            // to its uninitialized state.
                            if ((tempEventSinkCount == 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < tempEventSinkCount));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Stores the container; the cast throws if the object does not expose a connection point
        /// container.
        /// </summary>
        public _ICommandMRUFileListEvents_EventProvider(object pContainer) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(pContainer));
        }
        
        /// <summary>
        /// Follows the same disposal pattern as the other two providers.
        /// </summary>
        public void Dispose() {
            this.Finalize();
            System.GC.SuppressFinalize(this);
        }
    }
}
