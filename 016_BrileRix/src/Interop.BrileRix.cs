#pragma warning disable 1591

namespace BrileRix {
    
    
    /// <summary>
    ///_IDocumentWindowFormEvents_EventProvider.
    ///</summary>
    [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
    internal sealed class _IDocumentWindowFormEvents_EventProvider : global::BrileRix._IDocumentWindowFormEvents_Event, global::System.IDisposable {
        
        /// <summary>
        /// The object passed to the constructor, seen as a connection point container; it is kept
        /// for the provider's lifetime, so the connection point can be looked up again after a
        /// release.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Sink helpers for every event kind in one list, each carrying its advise cookie and
        /// exactly one delegate field; null until the first add and reset to null whenever the
        /// connection point is released.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Null until the first add, and null again after the last sink is removed or after
        /// Dispose; the add_ methods test it to decide whether Init must run.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Looks up the connection point and creates an empty sink list; called only from the add_
        /// methods, under the lock, when m_ConnectionPoint is null, so both fields start over
        /// together.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.UCOMIConnectionPoint tmpConnectionPoint = null;
            // The sixteen bytes form the interface identifier passed to FindConnectionPoint to
            // choose which outgoing interface the sinks will be advised on.
            System.Guid tmpUUID = new System.Guid(new byte[] {
                        94,
                        251,
                        129,
                        44,
                        147,
                        202,
                        205,
                        65,
                        187,
                        15,
                        66,
                        69,
                        44,
                        61,
                        224,
                        142});
            // The identifier is passed by reference because that is the shape of
            // FindConnectionPoint; the found point comes back through the out variable.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmpUUID, out tmpConnectionPoint);
            // Stored before the list is made, so if the lookup throws, neither field changes and
            // the next add tries Init again.
            this.m_ConnectionPoint = tmpConnectionPoint;
            // A fresh list each time; any sinks recorded before a release were already unadvised,
            // so none are carried over.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        ///ResizeEventHandler.
        ///</summary>
        public void add_Resize(_IDocumentWindowFormEvents_ResizeEventHandler handler) {
            // The lock object is the provider itself, shared with every other add_, remove_ and
            // Dispose, so only one of them can change the connection point or list at a time.
            System.Threading.Monitor.Enter(this);
            try {
                // Lazy setup: the first add, or the first add after the list was emptied or
                // Dispose ran, reconnects through Init.
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                // One sink per subscription, not one per event kind: adding the same handler twice
                // advises two sinks with two cookies, and the handler runs once per sink.
                global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = new global::BrileRix._IDocumentWindowFormEvents_SinkHelper();
                int tmpCookie = default(int);
                // Advise comes before the sink is filled in or listed; if it throws, nothing is
                // added to the list and the finally block still releases the lock.
                this.m_ConnectionPoint.Advise(tmp_EventSink, out tmpCookie);
                // The cookie is the only key Unadvise accepts, so remove_Resize and Dispose both
                // read it from this field.
                tmp_EventSink.m_dwCookie = tmpCookie;
                // Only the Resize field is set; the other delegate fields stay null, which is what
                // lets each remove_ method skip sinks of other events.
                tmp_EventSink.m_ResizeDelegate = handler;
                // Listed last, so every listed sink has already been advised and has a valid
                // cookie.
                this.m_aEventSinkHelpers.Add(tmp_EventSink);
            }
            finally {
                // Exit sits in finally so an exception from Init or Advise cannot leave the
                // provider locked.
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Undoes one add_Resize: the first listed Resize sink whose delegate equals the handler is
        /// unadvised and dropped; with no match, nothing changes.
        /// </summary>
        public void remove_Resize(_IDocumentWindowFormEvents_ResizeEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                // A null list, before any add or after a release, gives a count of zero, so the
                // loop is skipped and the call does nothing.
                int tmpCount = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                // The count is taken once, before the loop; that is sound only because the loop
                // stops right after the single RemoveAt.
                for (int tmpIndex = 0; (tmpIndex < tmpCount); tmpIndex = (tmpIndex + 1)) {
                    global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = ((global::BrileRix._IDocumentWindowFormEvents_SinkHelper)(this.m_aEventSinkHelpers[tmpIndex]));
                    // The null test skips sinks made for other events, whose Resize field is null.
                    // Delegate Equals compares target and method, so a second delegate built from
                    // the same method and object still matches. A null handler never matches, so a
                    // sink added with a null handler is unadvised only by Dispose.
                    if (((tmp_EventSink.m_ResizeDelegate != null) 
                                && tmp_EventSink.m_ResizeDelegate.Equals(handler))) {
                        // Example with the list [Resize A, Show B, Resize A] and handler A: index
                        // 0 is removed, leaving [Show B, Resize A] with tmpCount 3, so the
                        // connection point is kept.
                        this.m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        // The sink is out of the list before Unadvise runs, so if Unadvise throws,
                        // the list no longer holds it.
                        this.m_ConnectionPoint.Unadvise(tmp_EventSink.m_dwCookie);
                        // tmpCount is the size before removal, counting sinks of every event, so 1
                        // means the list is now empty. Only then is the point released; otherwise
                        // Resize would stop working for other events' subscribers.
                        if ((tmpCount == 1)) {
                            // Freeing the runtime wrapper and nulling both fields returns the
                            // provider to its starting state, so a later add runs Init again.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        // Stops after the first match, so one remove undoes one add even when the
                        // same handler was added several times.
                        break;
                    }
                }
            }
            finally {
                // Released in finally even if Unadvise or ReleaseComObject throws.
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        ///ExitFocusEventHandler.
        ///</summary>
        public void add_ExitFocus(_IDocumentWindowFormEvents_ExitFocusEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                // A new helper per call, advised on its own; registering the same ExitFocus
                // handler twice yields two cookies and two list entries.
                global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = new global::BrileRix._IDocumentWindowFormEvents_SinkHelper();
                int tmpCookie = default(int);
                // Advise can reach a connection point set up by an earlier add of any event kind,
                // since all kinds share m_ConnectionPoint.
                this.m_ConnectionPoint.Advise(tmp_EventSink, out tmpCookie);
                tmp_EventSink.m_dwCookie = tmpCookie;
                tmp_EventSink.m_ExitFocusDelegate = handler;
                this.m_aEventSinkHelpers.Add(tmp_EventSink);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Matches only sinks whose ExitFocus field is set and equal to the handler; Resize or Show
        /// sinks holding the same delegate are skipped.
        /// </summary>
        public void remove_ExitFocus(_IDocumentWindowFormEvents_ExitFocusEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                int tmpCount = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                for (int tmpIndex = 0; (tmpIndex < tmpCount); tmpIndex = (tmpIndex + 1)) {
                    global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = ((global::BrileRix._IDocumentWindowFormEvents_SinkHelper)(this.m_aEventSinkHelpers[tmpIndex]));
                    if (((tmp_EventSink.m_ExitFocusDelegate != null) 
                                && tmp_EventSink.m_ExitFocusDelegate.Equals(handler))) {
                        this.m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        this.m_ConnectionPoint.Unadvise(tmp_EventSink.m_dwCookie);
                        // The release decision counts sinks of all twelve events; with one
                        // EnterFocus sink still listed, tmpCount here is at least 2 and the point
                        // stays.
                        if ((tmpCount == 1)) {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        ///EnterFocusEventHandler.
        ///</summary>
        public void add_EnterFocus(_IDocumentWindowFormEvents_EnterFocusEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = new global::BrileRix._IDocumentWindowFormEvents_SinkHelper();
                int tmpCookie = default(int);
                // If Advise throws, the connection point found by Init stays held while the list
                // stays empty; a later remove finds nothing to match, and Dispose still releases
                // it.
                this.m_ConnectionPoint.Advise(tmp_EventSink, out tmpCookie);
                tmp_EventSink.m_dwCookie = tmpCookie;
                tmp_EventSink.m_EnterFocusDelegate = handler;
                this.m_aEventSinkHelpers.Add(tmp_EventSink);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes at most one EnterFocus sink; calling it with a handler that was never added
        /// leaves both the list and the connection point unchanged.
        /// </summary>
        public void remove_EnterFocus(_IDocumentWindowFormEvents_EnterFocusEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                int tmpCount = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                for (int tmpIndex = 0; (tmpIndex < tmpCount); tmpIndex = (tmpIndex + 1)) {
                    global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = ((global::BrileRix._IDocumentWindowFormEvents_SinkHelper)(this.m_aEventSinkHelpers[tmpIndex]));
                    if (((tmp_EventSink.m_EnterFocusDelegate != null) 
                                && tmp_EventSink.m_EnterFocusDelegate.Equals(handler))) {
                        // RemoveAt shifts the later entries down one place; this is harmless only
                        // because the loop breaks before reading another index.
                        this.m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        this.m_ConnectionPoint.Unadvise(tmp_EventSink.m_dwCookie);
                        if ((tmpCount == 1)) {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        ///ContextClickEventHandler.
        ///</summary>
        public void add_ContextClick(_IDocumentWindowFormEvents_ContextClickEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = new global::BrileRix._IDocumentWindowFormEvents_SinkHelper();
                int tmpCookie = default(int);
                this.m_ConnectionPoint.Advise(tmp_EventSink, out tmpCookie);
                tmp_EventSink.m_dwCookie = tmpCookie;
                // Only the ContextClick field is filled, so remove_ContextClick can find this
                // sink.
                tmp_EventSink.m_ContextClickDelegate = handler;
                this.m_aEventSinkHelpers.Add(tmp_EventSink);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Finds the first ContextClick sink with an equal delegate, unadvises it, and releases the
        /// connection point only if it was the last sink of any kind.
        /// </summary>
        public void remove_ContextClick(_IDocumentWindowFormEvents_ContextClickEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                int tmpCount = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                for (int tmpIndex = 0; (tmpIndex < tmpCount); tmpIndex = (tmpIndex + 1)) {
                    global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = ((global::BrileRix._IDocumentWindowFormEvents_SinkHelper)(this.m_aEventSinkHelpers[tmpIndex]));
                    if (((tmp_EventSink.m_ContextClickDelegate != null) 
                                && tmp_EventSink.m_ContextClickDelegate.Equals(handler))) {
                        this.m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        this.m_ConnectionPoint.Unadvise(tmp_EventSink.m_dwCookie);
                        // Example: one ContextClick sink listed, so tmpCount is 1; after removal
                        // the list is empty, the point is released, and both fields return to
                        // null.
                        if ((tmpCount == 1)) {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        ///ScrollHorizontalEventHandler.
        ///</summary>
        public void add_ScrollHorizontal(_IDocumentWindowFormEvents_ScrollHorizontalEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = new global::BrileRix._IDocumentWindowFormEvents_SinkHelper();
                int tmpCookie = default(int);
                this.m_ConnectionPoint.Advise(tmp_EventSink, out tmpCookie);
                tmp_EventSink.m_dwCookie = tmpCookie;
                // Because this handler sits alone in its own sink, removing it never disturbs
                // subscriptions to other events that share the connection point.
                tmp_EventSink.m_ScrollHorizontalDelegate = handler;
                this.m_aEventSinkHelpers.Add(tmp_EventSink);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Works like the other remove_ methods, keyed on the ScrollHorizontal field; a handler
        /// added twice needs two calls to be fully removed.
        /// </summary>
        public void remove_ScrollHorizontal(_IDocumentWindowFormEvents_ScrollHorizontalEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                int tmpCount = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                for (int tmpIndex = 0; (tmpIndex < tmpCount); tmpIndex = (tmpIndex + 1)) {
                    global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = ((global::BrileRix._IDocumentWindowFormEvents_SinkHelper)(this.m_aEventSinkHelpers[tmpIndex]));
                    if (((tmp_EventSink.m_ScrollHorizontalDelegate != null) 
                                && tmp_EventSink.m_ScrollHorizontalDelegate.Equals(handler))) {
                        this.m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        this.m_ConnectionPoint.Unadvise(tmp_EventSink.m_dwCookie);
                        // Since tmpCount counts every kind of sink, this branch runs only when
                        // this ScrollHorizontal sink was the last entry in the shared list.
                        if ((tmpCount == 1)) {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        ///ScrollVerticalEventHandler.
        ///</summary>
        public void add_ScrollVertical(_IDocumentWindowFormEvents_ScrollVerticalEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = new global::BrileRix._IDocumentWindowFormEvents_SinkHelper();
                int tmpCookie = default(int);
                // The cookie returned here is stored on this sink alone, so Unadvise later
                // detaches exactly this subscription.
                this.m_ConnectionPoint.Advise(tmp_EventSink, out tmpCookie);
                tmp_EventSink.m_dwCookie = tmpCookie;
                tmp_EventSink.m_ScrollVerticalDelegate = handler;
                this.m_aEventSinkHelpers.Add(tmp_EventSink);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes the first ScrollVertical sink with an equal delegate; a ScrollHorizontal sink
        /// with the same delegate is not matched, because a different field is tested.
        /// </summary>
        public void remove_ScrollVertical(_IDocumentWindowFormEvents_ScrollVerticalEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                int tmpCount = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                for (int tmpIndex = 0; (tmpIndex < tmpCount); tmpIndex = (tmpIndex + 1)) {
                    global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = ((global::BrileRix._IDocumentWindowFormEvents_SinkHelper)(this.m_aEventSinkHelpers[tmpIndex]));
                    if (((tmp_EventSink.m_ScrollVerticalDelegate != null) 
                                && tmp_EventSink.m_ScrollVerticalDelegate.Equals(handler))) {
                        this.m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        this.m_ConnectionPoint.Unadvise(tmp_EventSink.m_dwCookie);
                        if ((tmpCount == 1)) {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            // With both fields null, a later remove_ methods' count is zero and
                            // they return at once, until an add reconnects.
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        ///ShowEventHandler.
        ///</summary>
        public void add_Show(_IDocumentWindowFormEvents_ShowEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = new global::BrileRix._IDocumentWindowFormEvents_SinkHelper();
                int tmpCookie = default(int);
                this.m_ConnectionPoint.Advise(tmp_EventSink, out tmpCookie);
                tmp_EventSink.m_dwCookie = tmpCookie;
                // Sets only the Show field; a Showing sink leaves this field null, so remove_Show
                // never matches it.
                tmp_EventSink.m_ShowDelegate = handler;
                this.m_aEventSinkHelpers.Add(tmp_EventSink);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Takes off one Show subscription; for the list [Show A, Show A], one call leaves [Show A]
        /// with tmpCount 2, so the connection point is kept.
        /// </summary>
        public void remove_Show(_IDocumentWindowFormEvents_ShowEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                int tmpCount = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                for (int tmpIndex = 0; (tmpIndex < tmpCount); tmpIndex = (tmpIndex + 1)) {
                    global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = ((global::BrileRix._IDocumentWindowFormEvents_SinkHelper)(this.m_aEventSinkHelpers[tmpIndex]));
                    if (((tmp_EventSink.m_ShowDelegate != null) 
                                && tmp_EventSink.m_ShowDelegate.Equals(handler))) {
                        this.m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        this.m_ConnectionPoint.Unadvise(tmp_EventSink.m_dwCookie);
                        // The second call on that list sees tmpCount 1, removes the last entry and
                        // releases the connection point.
                        if ((tmpCount == 1)) {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        ///ShowingEventHandler.
        ///</summary>
        public void add_Showing(_IDocumentWindowFormEvents_ShowingEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = new global::BrileRix._IDocumentWindowFormEvents_SinkHelper();
                int tmpCookie = default(int);
                this.m_ConnectionPoint.Advise(tmp_EventSink, out tmpCookie);
                tmp_EventSink.m_dwCookie = tmpCookie;
                // The delegate is set after Advise, so it is not yet in this sink's Showing field
                // when Advise returns.
                tmp_EventSink.m_ShowingDelegate = handler;
                this.m_aEventSinkHelpers.Add(tmp_EventSink);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes the first matching Showing sink; an empty or null list makes the call a no-op.
        /// </summary>
        public void remove_Showing(_IDocumentWindowFormEvents_ShowingEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                int tmpCount = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                for (int tmpIndex = 0; (tmpIndex < tmpCount); tmpIndex = (tmpIndex + 1)) {
                    global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = ((global::BrileRix._IDocumentWindowFormEvents_SinkHelper)(this.m_aEventSinkHelpers[tmpIndex]));
                    if (((tmp_EventSink.m_ShowingDelegate != null) 
                                && tmp_EventSink.m_ShowingDelegate.Equals(handler))) {
                        this.m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        this.m_ConnectionPoint.Unadvise(tmp_EventSink.m_dwCookie);
                        // Releasing the point here also ends the shared list, so any later add of
                        // any event re-runs Init and gets a new list.
                        if ((tmpCount == 1)) {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        ///DeactivateEventHandler.
        ///</summary>
        public void add_Deactivate(_IDocumentWindowFormEvents_DeactivateEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = new global::BrileRix._IDocumentWindowFormEvents_SinkHelper();
                int tmpCookie = default(int);
                // Each Advise yields a distinct cookie, which this sink keeps for its own
                // Unadvise.
                this.m_ConnectionPoint.Advise(tmp_EventSink, out tmpCookie);
                tmp_EventSink.m_dwCookie = tmpCookie;
                tmp_EventSink.m_DeactivateDelegate = handler;
                this.m_aEventSinkHelpers.Add(tmp_EventSink);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Matches on the Deactivate field only, removing the first equal delegate and stopping
        /// there.
        /// </summary>
        public void remove_Deactivate(_IDocumentWindowFormEvents_DeactivateEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                int tmpCount = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                for (int tmpIndex = 0; (tmpIndex < tmpCount); tmpIndex = (tmpIndex + 1)) {
                    global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = ((global::BrileRix._IDocumentWindowFormEvents_SinkHelper)(this.m_aEventSinkHelpers[tmpIndex]));
                    if (((tmp_EventSink.m_DeactivateDelegate != null) 
                                && tmp_EventSink.m_DeactivateDelegate.Equals(handler))) {
                        this.m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        this.m_ConnectionPoint.Unadvise(tmp_EventSink.m_dwCookie);
                        // The connection point is kept while any sink of any event remains, and
                        // released only when this removal empties the list.
                        if ((tmpCount == 1)) {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        ///ActivateEventHandler.
        ///</summary>
        public void add_Activate(_IDocumentWindowFormEvents_ActivateEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = new global::BrileRix._IDocumentWindowFormEvents_SinkHelper();
                int tmpCookie = default(int);
                this.m_ConnectionPoint.Advise(tmp_EventSink, out tmpCookie);
                tmp_EventSink.m_dwCookie = tmpCookie;
                // Only the Activate delegate is stored; all other delegate fields on this helper
                // stay null.
                tmp_EventSink.m_ActivateDelegate = handler;
                this.m_aEventSinkHelpers.Add(tmp_EventSink);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes one Activate subscription; a handler added for Deactivate is never matched here,
        /// even if it is the same delegate.
        /// </summary>
        public void remove_Activate(_IDocumentWindowFormEvents_ActivateEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                int tmpCount = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                for (int tmpIndex = 0; (tmpIndex < tmpCount); tmpIndex = (tmpIndex + 1)) {
                    global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = ((global::BrileRix._IDocumentWindowFormEvents_SinkHelper)(this.m_aEventSinkHelpers[tmpIndex]));
                    if (((tmp_EventSink.m_ActivateDelegate != null) 
                                && tmp_EventSink.m_ActivateDelegate.Equals(handler))) {
                        this.m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        this.m_ConnectionPoint.Unadvise(tmp_EventSink.m_dwCookie);
                        // Example: list [Activate A, Hide B], remove_Activate(A) gives tmpCount 2,
                        // so Hide B keeps the connection point alive.
                        if ((tmpCount == 1)) {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        ///HideEventHandler.
        ///</summary>
        public void add_Hide(_IDocumentWindowFormEvents_HideEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = new global::BrileRix._IDocumentWindowFormEvents_SinkHelper();
                int tmpCookie = default(int);
                this.m_ConnectionPoint.Advise(tmp_EventSink, out tmpCookie);
                tmp_EventSink.m_dwCookie = tmpCookie;
                // Hide and Hiding use separate fields, so this sink answers only remove_Hide.
                tmp_EventSink.m_HideDelegate = handler;
                this.m_aEventSinkHelpers.Add(tmp_EventSink);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes the first Hide sink whose delegate equals the handler and leaves any later
        /// duplicates listed.
        /// </summary>
        public void remove_Hide(_IDocumentWindowFormEvents_HideEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                int tmpCount = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                for (int tmpIndex = 0; (tmpIndex < tmpCount); tmpIndex = (tmpIndex + 1)) {
                    global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = ((global::BrileRix._IDocumentWindowFormEvents_SinkHelper)(this.m_aEventSinkHelpers[tmpIndex]));
                    if (((tmp_EventSink.m_HideDelegate != null) 
                                && tmp_EventSink.m_HideDelegate.Equals(handler))) {
                        this.m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        this.m_ConnectionPoint.Unadvise(tmp_EventSink.m_dwCookie);
                        // Freeing the point here, while the list is empty, matches what Dispose
                        // does, so either path leaves the provider able to reconnect.
                        if ((tmpCount == 1)) {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        ///HidingEventHandler.
        ///</summary>
        public void add_Hiding(_IDocumentWindowFormEvents_HidingEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = new global::BrileRix._IDocumentWindowFormEvents_SinkHelper();
                int tmpCookie = default(int);
                this.m_ConnectionPoint.Advise(tmp_EventSink, out tmpCookie);
                tmp_EventSink.m_dwCookie = tmpCookie;
                // Setting the field after Advise and listing the sink last keep the list free of
                // half-advised entries.
                tmp_EventSink.m_HidingDelegate = handler;
                this.m_aEventSinkHelpers.Add(tmp_EventSink);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes the first matching Hiding sink; with no match, the list and connection point
        /// stay as they were.
        /// </summary>
        public void remove_Hiding(_IDocumentWindowFormEvents_HidingEventHandler handler) {
            System.Threading.Monitor.Enter(this);
            try {
                int tmpCount = ((this.m_aEventSinkHelpers == null) ? 0 : this.m_aEventSinkHelpers.Count);
                for (int tmpIndex = 0; (tmpIndex < tmpCount); tmpIndex = (tmpIndex + 1)) {
                    global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = ((global::BrileRix._IDocumentWindowFormEvents_SinkHelper)(this.m_aEventSinkHelpers[tmpIndex]));
                    if (((tmp_EventSink.m_HidingDelegate != null) 
                                && tmp_EventSink.m_HidingDelegate.Equals(handler))) {
                        this.m_aEventSinkHelpers.RemoveAt(tmpIndex);
                        this.m_ConnectionPoint.Unadvise(tmp_EventSink.m_dwCookie);
                        // Only the removal that empties the shared list releases the point;
                        // earlier removals leave it for the remaining sinks.
                        if ((tmpCount == 1)) {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                            this.m_ConnectionPoint = null;
                            this.m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Stores only the container; no connection point is looked up until the first add. The
        /// cast throws InvalidCastException if the object does not implement the container
        /// interface.
        /// </summary>
        public _IDocumentWindowFormEvents_EventProvider(object container) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(container));
        }
        
        /// <summary>
        /// Detaches every advised sink and releases the connection point, then suppresses
        /// finalization.
        /// </summary>
        public void Dispose() {
            // Takes the same lock as add and remove, so a subscription change cannot run halfway
            // through the teardown below.
            System.Threading.Monitor.Enter(this);
            try {
                // A provider that never had a handler added, or whose list was already emptied,
                // holds no connection point, so Dispose does nothing here.
                if ((this.m_ConnectionPoint != null)) {
                    // Whenever m_ConnectionPoint is set, Init has also made the list, so it is
                    // read without a null check.
                    int tmpCount = this.m_aEventSinkHelpers.Count;
                    for (int tmpIndex = 0; (tmpIndex < tmpCount); tmpIndex = (tmpIndex + 1)) {
                        global::BrileRix._IDocumentWindowFormEvents_SinkHelper tmp_EventSink = ((global::BrileRix._IDocumentWindowFormEvents_SinkHelper)(this.m_aEventSinkHelpers[tmpIndex]));
                        // Unadvises each listed sink, whatever its event kind, by its stored
                        // cookie; the list itself is not changed until it is dropped below.
                        this.m_ConnectionPoint.Unadvise(tmp_EventSink.m_dwCookie);
                    }
                    // Released after all sinks are unadvised; both fields are then nulled, so a
                    // later add would run Init again from the kept container.
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
            // Called after the lock is released, and on every Dispose call, including when nothing
            // was connected.
            System.GC.SuppressFinalize(this);
        }
    }
}
