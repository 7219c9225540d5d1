/*
 * Lets managed code subscribe to COM events by attaching handlers to four COM event sources, each
 * held through its connection-point container. Each of the four provider classes follows the same
 * pattern. The first add looks up one connection point by interface id and creates the list of
 * sink helpers. Every add then advises a new helper that carries a single delegate and a cookie.
 * Each remove finds the first helper holding an equal delegate, unadvises it by its cookie, and
 * drops the connection point and list once the last helper is gone, so the next add looks them up
 * again. A monitor on the provider instance serializes all adds and removes.
 */
namespace BrileRix {
    
    
    /// <summary>_ICommandComboBoxEvents_EventProvider</summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.CLSCompliantAttribute(false)]
    internal sealed partial class _ICommandComboBoxEvents_EventProvider : _ICommandComboBoxEvents_Event, System.IDisposable {
        /// <summary>
        /// The COM object passed to the constructor, viewed as a connection-point container; it is
        /// used only in Init, to look up the connection point.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// One sink helper per successful add, in the order of the adds. It is null before the
        /// first add and again after the last helper is removed. It is always created and cleared
        /// together with m_ConnectionPoint.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// The lazily found connection point. Null means "not initialised", and every add tests
        /// this field to decide whether to run Init. After the last handler is removed it is
        /// released and set back to null.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Called only while the monitor is held and only when m_ConnectionPoint is null. It
        /// replaces the helper list with a new empty one, which is consistent only because both
        /// fields are nulled together on the last removal.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.UCOMIConnectionPoint pCP = null;
            // The sixteen bytes are the interface id of the event interface requested from the
            // container. The Guid byte-array constructor requires exactly 16 entries.
            System.Guid g = new System.Guid(new byte[] { 53, 54, 181, 173, 116, 21, 87, 78, 153, 241, 22, 233, 111, 211, 220, 233 });
            // The signature has no PreserveSig, so a failing lookup throws before either field is
            // assigned, and the next add will try Init again.
            m_ConnectionPointContainer.FindConnectionPoint(ref g, out pCP);
            m_ConnectionPoint = pCP;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Each call advises a separate helper, even for a delegate that is already subscribed.
        /// Adding the same handler twice creates two helpers and two cookies, and the handler then
        /// needs two removes.
        /// </summary>
        public void add_LostFocus(_ICommandComboBoxEvents_LostFocusEventHandler h) {
            // Entering the monitor on the provider itself serializes this method with every other
            // add and remove on the instance. The finally block below releases it even when Init
            // or Advise throws.
            System.Threading.Monitor.Enter(this);
            try {
                // Both the first subscription and the first one after the last removal take this
                // path, because the last removal nulls m_ConnectionPoint.
                if ((m_ConnectionPoint == null)) {
                    this.Init();
                }
                // A new helper starts with every delegate field null. Only the LostFocus field is
                // set below, which lets the remove methods for the other events skip this helper.
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                // Advise hands the helper to the COM source and returns the cookie that identifies
                // this subscription. If it throws, the helper is never added to the list, so the
                // list holds only helpers that were advised.
                this.m_ConnectionPoint.Advise(helper, out cookie);
                // The cookie is kept on the helper because Unadvise in the remove method needs
                // that exact value to detach this one subscription.
                helper.m_dwCookie = cookie;
                helper.m_LostFocusDelegate = h;
                // The list position has no meaning beyond search order. Removal scans from index 0
                // and takes the first equal delegate.
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes at most one subscription per call: the first helper whose LostFocus delegate
        /// equals h. Removing a handler that was never added, or calling this before any add,
        /// leaves everything unchanged and does not run Init.
        /// </summary>
        public void remove_LostFocus(_ICommandComboBoxEvents_LostFocusEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                // A null list means nothing is subscribed, so count is 0 and the loop below is
                // skipped entirely.
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                // The do-while needs at least one element, hence this guard. The count is captured
                // once; this is sound because the loop exits immediately after any RemoveAt.
                if ((0 < count)) {
                    do {
                        _ICommandComboBoxEvents_SinkHelper helper = ((_ICommandComboBoxEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        // Delegate.Equals compares target and method, so a new delegate built from
                        // the same method on the same object matches. Helpers created for other
                        // events have a null field here and are skipped.
                        if (((helper.m_LostFocusDelegate != null) 
                                    && (helper.m_LostFocusDelegate.Equals(h) == true))) {
                            // The helper leaves the list before Unadvise is called. If Unadvise
                            // throws, the list no longer holds this helper, but its cookie was
                            // never detached.
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // The count was taken before the removal, so this asks whether other
                            // helpers remain. Example: with helpers for LostFocus and Click, count
                            // is 2, so removing LostFocus stops here and keeps the connection
                            // point for Click.
                            if ((1 < count)) {
                                break;
                            }
                            // Reached only when the removed helper was the sole subscription of
                            // any event kind. The connection point's runtime wrapper is released
                            // before the reference is dropped.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            // Nulling both fields returns the provider to its pre-subscription
                            // state, so a later add calls Init to fetch a fresh connection point
                            // and list.
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        // The index advances only on a non-match. Since a match always breaks, the
                        // shifted elements after RemoveAt are never read.
                        index = (index + 1);
                    }
                    while ((index < count));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same steps as add_LostFocus; only the GotFocus delegate field of the new helper is set.
        /// </summary>
        public void add_GotFocus(_ICommandComboBoxEvents_GotFocusEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_GotFocusDelegate = h;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Mirrors remove_LostFocus but matches on the GotFocus delegate. A helper added for
        /// LostFocus is never removed here, even if it wraps the same method.
        /// </summary>
        public void remove_GotFocus(_ICommandComboBoxEvents_GotFocusEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < count)) {
                    do {
                        _ICommandComboBoxEvents_SinkHelper helper = ((_ICommandComboBoxEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((helper.m_GotFocusDelegate != null) 
                                    && (helper.m_GotFocusDelegate.Equals(h) == true))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // The count from before removal is checked. With count 1 the provider
                            // falls through to release the connection point.
                            if ((1 < count)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = (index + 1);
                    }
                    while ((index < count));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same steps as add_LostFocus; the new helper carries only the DropDown delegate and its
        /// own cookie.
        /// </summary>
        public void add_DropDown(_ICommandComboBoxEvents_DropDownEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_DropDownDelegate = h;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Matches on the DropDown delegate field. Calling it with a handler that was never added
        /// scans every helper and returns without any COM call.
        /// </summary>
        public void remove_DropDown(_ICommandComboBoxEvents_DropDownEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < count)) {
                    do {
                        _ICommandComboBoxEvents_SinkHelper helper = ((_ICommandComboBoxEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((helper.m_DropDownDelegate != null) 
                                    && (helper.m_DropDownDelegate.Equals(h) == true))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((1 < count)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = (index + 1);
                    }
                    while ((index < count));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same steps as add_LostFocus; only the ContextClick delegate field of the new helper is
        /// filled.
        /// </summary>
        public void add_ContextClick(_ICommandComboBoxEvents_ContextClickEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ContextClickDelegate = h;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Matches on the ContextClick delegate. Only the first equal helper is detached, so a
        /// handler added twice leaves one subscription after one call.
        /// </summary>
        public void remove_ContextClick(_ICommandComboBoxEvents_ContextClickEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < count)) {
                    do {
                        _ICommandComboBoxEvents_SinkHelper helper = ((_ICommandComboBoxEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((helper.m_ContextClickDelegate != null) 
                                    && (helper.m_ContextClickDelegate.Equals(h) == true))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((1 < count)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = (index + 1);
                    }
                    while ((index < count));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same steps as add_LostFocus; only the KeyUp delegate field of the new helper is set.
        /// </summary>
        public void add_KeyUp(_ICommandComboBoxEvents_KeyUpEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_KeyUpDelegate = h;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Matches on the KeyUp delegate. The connection point survives unless this helper was the
        /// only one left across all event kinds.
        /// </summary>
        public void remove_KeyUp(_ICommandComboBoxEvents_KeyUpEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < count)) {
                    do {
                        _ICommandComboBoxEvents_SinkHelper helper = ((_ICommandComboBoxEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((helper.m_KeyUpDelegate != null) 
                                    && (helper.m_KeyUpDelegate.Equals(h) == true))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((1 < count)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = (index + 1);
                    }
                    while ((index < count));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same steps as add_LostFocus; only the KeyPress delegate field is set on the helper.
        /// </summary>
        public void add_KeyPress(_ICommandComboBoxEvents_KeyPressEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_KeyPressDelegate = h;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Matches on the KeyPress delegate, using the same first-match, last-one-releases rule as
        /// the other removes.
        /// </summary>
        public void remove_KeyPress(_ICommandComboBoxEvents_KeyPressEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < count)) {
                    do {
                        _ICommandComboBoxEvents_SinkHelper helper = ((_ICommandComboBoxEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((helper.m_KeyPressDelegate != null) 
                                    && (helper.m_KeyPressDelegate.Equals(h) == true))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((1 < count)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = (index + 1);
                    }
                    while ((index < count));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same steps as add_LostFocus; only the KeyDown delegate field is set on the helper.
        /// </summary>
        public void add_KeyDown(_ICommandComboBoxEvents_KeyDownEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_KeyDownDelegate = h;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Matches on the KeyDown delegate. A null h never matches, because a stored delegate's
        /// Equals returns false for null.
        /// </summary>
        public void remove_KeyDown(_ICommandComboBoxEvents_KeyDownEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < count)) {
                    do {
                        _ICommandComboBoxEvents_SinkHelper helper = ((_ICommandComboBoxEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((helper.m_KeyDownDelegate != null) 
                                    && (helper.m_KeyDownDelegate.Equals(h) == true))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((1 < count)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = (index + 1);
                    }
                    while ((index < count));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same steps as add_LostFocus; only the Change delegate field is set on the helper.
        /// </summary>
        public void add_Change(_ICommandComboBoxEvents_ChangeEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ChangeDelegate = h;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Matches on the Change delegate field of this combo box source's helper type.
        /// </summary>
        public void remove_Change(_ICommandComboBoxEvents_ChangeEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < count)) {
                    do {
                        _ICommandComboBoxEvents_SinkHelper helper = ((_ICommandComboBoxEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((helper.m_ChangeDelegate != null) 
                                    && (helper.m_ChangeDelegate.Equals(h) == true))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((1 < count)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = (index + 1);
                    }
                    while ((index < count));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same steps as add_LostFocus; only the Highlight delegate field is set on the helper.
        /// </summary>
        public void add_Highlight(_ICommandComboBoxEvents_HighlightEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_HighlightDelegate = h;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Matches on the Highlight delegate, with the same release of the connection point when
        /// the removed helper was the last one.
        /// </summary>
        public void remove_Highlight(_ICommandComboBoxEvents_HighlightEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < count)) {
                    do {
                        _ICommandComboBoxEvents_SinkHelper helper = ((_ICommandComboBoxEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((helper.m_HighlightDelegate != null) 
                                    && (helper.m_HighlightDelegate.Equals(h) == true))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((1 < count)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = (index + 1);
                    }
                    while ((index < count));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same steps as add_LostFocus; only the Click delegate field is set on the helper.
        /// </summary>
        public void add_Click(_ICommandComboBoxEvents_ClickEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICommandComboBoxEvents_SinkHelper helper = new _ICommandComboBoxEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ClickDelegate = h;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Matches on the Click delegate. Example: after add_Click(a), add_Click(a), add_KeyUp(b),
        /// the first remove_Click(a) sees count 3 and detaches only the first helper.
        /// </summary>
        public void remove_Click(_ICommandComboBoxEvents_ClickEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < count)) {
                    do {
                        _ICommandComboBoxEvents_SinkHelper helper = ((_ICommandComboBoxEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((helper.m_ClickDelegate != null) 
                                    && (helper.m_ClickDelegate.Equals(h) == true))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if ((1 < count)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = (index + 1);
                    }
                    while ((index < count));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Only stores the container; no COM call happens until the first add. The cast throws
        /// InvalidCastException when the object does not expose the container interface.
        /// </summary>
        public _ICommandComboBoxEvents_EventProvider(object RCWObject) {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(RCWObject));
        }
        
        /// <summary>
        /// Runs Finalize on this instance through reflection, then tells the garbage collector not
        /// to call it again. The cleanup therefore happens here, on the caller's thread, rather
        /// than later from the finalizer.
        /// </summary>
        public void Dispose() {
            // Invoking the Object.Finalize method object dispatches virtually, so any Finalize
            // override declared for this type is the one that runs.
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            // Without this call, the finalizer would run a second time when the object is
            // collected.
            System.GC.SuppressFinalize(this);
        }
    }
    
    /// <summary>_ICustomizeHotKeysEditEvents_EventProvider</summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.CLSCompliantAttribute(false)]
    internal sealed partial class _ICustomizeHotKeysEditEvents_EventProvider : _ICustomizeHotKeysEditEvents_Event, System.IDisposable {
        /// <summary>
        /// Container for the hot-key edit source, stored by the constructor and read only in Init.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// One helper per Change subscription. It is null until the first add and nulled again with
        /// the connection point after the last removal.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Null until the first add_Change and after the last remove_Change; that null is what
        /// triggers Init.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Same lazy lookup as the combo box provider, but it requests the connection point for
        /// this source's own interface id.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.UCOMIConnectionPoint pCP = null;
            // A different 16-byte interface id, so this provider attaches to a different
            // connection point than the other classes.
            System.Guid g = new System.Guid(new byte[] { 109, 117, 19, 185, 160, 165, 32, 75, 133, 5, 62, 26, 203, 138, 105, 195 });
            m_ConnectionPointContainer.FindConnectionPoint(ref g, out pCP);
            m_ConnectionPoint = pCP;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// The only event of this provider. Each call advises its own helper and keeps the cookie
        /// for the matching remove.
        /// </summary>
        public void add_Change(_ICustomizeHotKeysEditEvents_ChangeEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICustomizeHotKeysEditEvents_SinkHelper helper = new _ICustomizeHotKeysEditEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ChangeDelegate = h;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Every helper here carries a Change delegate, so in practice the null check only guards
        /// the equality test.
        /// </summary>
        public void remove_Change(_ICustomizeHotKeysEditEvents_ChangeEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < count)) {
                    do {
                        _ICustomizeHotKeysEditEvents_SinkHelper helper = ((_ICustomizeHotKeysEditEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((helper.m_ChangeDelegate != null) 
                                    && (helper.m_ChangeDelegate.Equals(h) == true))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // With one helper left (count 1), removing it falls through and
                            // releases the connection point; with more, it stops here.
                            if ((1 < count)) {
                                break;
                            }
                            // Releases the connection point wrapper. The next add_Change then
                            // repeats FindConnectionPoint.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = (index + 1);
                    }
                    while ((index < count));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Lazy like the other providers: the connection point is not looked up until the first
        /// add_Change.
        /// </summary>
        public _ICustomizeHotKeysEditEvents_EventProvider(object RCWObject) {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(RCWObject));
        }
        
        /// <summary>
        /// Same reflection-based Finalize call followed by suppression as in the combo box
        /// provider.
        /// </summary>
        public void Dispose() {
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
    
    /// <summary>_IClientEvents_EventProvider</summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.CLSCompliantAttribute(false)]
    internal sealed partial class _IClientEvents_EventProvider : _IClientEvents_Event, System.IDisposable {
        /// <summary>
        /// Container for the client source. Nothing is queried from it until add_Resize first runs.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Helpers for Resize subscriptions. Its null state always matches m_ConnectionPoint's.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// A null value means no subscription is active and the next add must call Init.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Looks up this source's connection point and starts an empty helper list. A failure
        /// throws before either field changes.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.UCOMIConnectionPoint pCP = null;
            System.Guid g = new System.Guid(new byte[] { 15, 2, 110, 240, 32, 191, 43, 78, 155, 68, 185, 189, 167, 238, 23, 99 });
            m_ConnectionPointContainer.FindConnectionPoint(ref g, out pCP);
            m_ConnectionPoint = pCP;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Advises a new helper holding only the Resize delegate; adding the same handler twice
        /// yields two separate subscriptions.
        /// </summary>
        public void add_Resize(_IClientEvents_ResizeEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((m_ConnectionPoint == null)) {
                    this.Init();
                }
                _IClientEvents_SinkHelper helper = new _IClientEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ResizeDelegate = h;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Detaches the first helper whose Resize delegate equals h and does nothing when the list
        /// is null or has no match.
        /// </summary>
        public void remove_Resize(_IClientEvents_ResizeEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < count)) {
                    do {
                        _IClientEvents_SinkHelper helper = ((_IClientEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((helper.m_ResizeDelegate != null) 
                                    && (helper.m_ResizeDelegate.Equals(h) == true))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // Checks the count captured before the removal: when it is above 1,
                            // other subscriptions remain and the connection point is kept.
                            if ((1 < count)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = (index + 1);
                    }
                    while ((index < count));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Stores the container only; the cast fails at construction if the object lacks the
        /// container interface.
        /// </summary>
        public _IClientEvents_EventProvider(object RCWObject) {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(RCWObject));
        }
        
        /// <summary>
        /// Same Finalize-then-suppress pattern as the other providers.
        /// </summary>
        public void Dispose() {
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
    
    /// <summary>_ICustomizeCategoriesListEvents_EventProvider</summary>
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.CLSCompliantAttribute(false)]
    internal sealed partial class _ICustomizeCategoriesListEvents_EventProvider : _ICustomizeCategoriesListEvents_Event, System.IDisposable {
        /// <summary>
        /// Container for the categories list source, used only by Init.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Helpers for Click subscriptions. It is nulled together with m_ConnectionPoint when the
        /// last one is removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Null before the first add_Click and after the last remove_Click, which is why add_Click
        /// retests it on every call.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Same lazy lookup, using this source's own interface id. It resets the helper list, which
        /// is only correct because the list was null too.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.UCOMIConnectionPoint pCP = null;
            System.Guid g = new System.Guid(new byte[] { 80, 76, 214, 209, 174, 15, 53, 69, 183, 186, 45, 79, 29, 109, 176, 57 });
            m_ConnectionPointContainer.FindConnectionPoint(ref g, out pCP);
            m_ConnectionPoint = pCP;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Each call advises a new helper carrying only the Click delegate and stores its cookie
        /// for removal.
        /// </summary>
        public void add_Click(_ICustomizeCategoriesListEvents_ClickEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ICustomizeCategoriesListEvents_SinkHelper helper = new _ICustomizeCategoriesListEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ClickDelegate = h;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Detaches at most one helper per call, the first whose Click delegate equals h,
        /// unadvising it by its stored cookie.
        /// </summary>
        public void remove_Click(_ICustomizeCategoriesListEvents_ClickEventHandler h) {
            System.Threading.Monitor.Enter(this);
            try {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                int index = 0;
                if ((0 < count)) {
                    do {
                        _ICustomizeCategoriesListEvents_SinkHelper helper = ((_ICustomizeCategoriesListEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        if (((helper.m_ClickDelegate != null) 
                                    && (helper.m_ClickDelegate.Equals(h) == true))) {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // The count from before removal decides this: a count of 1 falls
                            // through, so the last subscription also releases the connection
                            // point.
                            if ((1 < count)) {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = (index + 1);
                    }
                    while ((index < count));
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Only stores the container, so constructing a provider never contacts the event source.
        /// </summary>
        public _ICustomizeCategoriesListEvents_EventProvider(object RCWObject) {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(RCWObject));
        }
        
        /// <summary>
        /// Runs Finalize through reflection and then suppresses the finalizer, matching the other
        /// three providers.
        /// </summary>
        public void Dispose() {
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
}
