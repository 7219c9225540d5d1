/*
 * Bridges COM connection-point events to .NET delegate subscriptions for two event sources, one
 * per class, each with add and remove accessors for Click, ContextClick, Highlight, ShowPopup and
 * HidePopup. The constructor only stores the source object as a connection point container. The
 * first add calls Init, which looks up the connection point by interface identifier and creates
 * the helper list. Every add advises a new sink helper holding one delegate and keeps its cookie,
 * and every remove unadvises the first helper holding an equal delegate for that event. When the
 * removed helper was the only one, the connection point is released and both fields go back to
 * null, so a later add runs Init again.
 */
namespace BrileRix
{
    internal sealed partial class _ICommandSplitCustomPopupEvents_EventProvider : _ICommandSplitCustomPopupEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Source object stored by the constructor. Only Init reads it, and it is kept after the
        /// connection point is released so that Init can run again.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Holds one sink helper per add call across all five events, each with a single delegate
        /// and its cookie. It is null before the first add and again after the only remaining
        /// helper is removed, and every remove treats null as empty.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Null means either not yet initialized or torn down. Each add checks it to decide whether
        /// to call Init, and it is always set or cleared together with the helper list.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Runs under the lock taken by an add accessor. The connection point field is assigned
        /// only after FindConnectionPoint returns, so if the lookup throws, both fields stay null
        /// and the next add retries Init.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.UCOMIConnectionPoint tp_ConnectionPoint = null;
            // Identifier of the outgoing event interface. It has to match an interface the
            // container exposes for FindConnectionPoint to hand back a connection point.
            System.Guid tmp_guid = new System.Guid(
                unchecked((int)0xed692b16),
                unchecked((short)0xd686),
                0x48d4,
                new byte[8] { 0xba, 0x3f, 0x42, 0x56, 0xc4, 0x82, 0x4a, 0x44});
            m_ConnectionPointContainer.FindConnectionPoint(ref tmp_guid, out tp_ConnectionPoint);
            m_ConnectionPoint = tp_ConnectionPoint;
            // A new empty list is made on every Init, so helpers from before a teardown are never
            // carried over.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Gives the handler its own sink helper and advise instead of combining delegates. Adding
        /// the same handler twice yields two helpers and two cookies, and each one needs its own
        /// remove.
        /// </summary>
        public void add_HidePopup(_ICommandSplitCustomPopupEvents_HidePopupEventHandler handler)
        {
            // Locking on the instance serializes every add and remove on this provider, so the
            // list, the connection point and the null checks stay consistent with each other.
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    // Lazy setup: nothing is looked up until the first subscription, and after a
                    // full teardown this finds the connection point again.
                    Init();
                }
                _ICommandSplitCustomPopupEvents_SinkHelper tp_SinkHelper = new _ICommandSplitCustomPopupEvents_SinkHelper();
                int tmp_cookie = 0;
                // Advise registers the helper as a sink on the source and returns a cookie for
                // this registration. If it throws, nothing is added to the list.
                m_ConnectionPoint.Advise(tp_SinkHelper, out tmp_cookie);
                // The cookie is kept on the helper because remove must pass it back to Unadvise.
                tp_SinkHelper.m_dwCookie = tmp_cookie;
                // Only this event's delegate field is set. The helper's other delegate fields stay
                // null, which is how the remove accessors for other events skip it.
                tp_SinkHelper.m_HidePopupDelegate = handler;
                m_aEventSinkHelpers.Add(tp_SinkHelper);
            }
            finally
            {
                // Releases the lock even when Init or Advise throws.
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Unsubscribes the first helper whose HidePopup delegate equals the handler.
        /// Delegate.Equals compares target and method, so an equivalent delegate instance also
        /// matches.
        /// </summary>
        public void remove_HidePopup(_ICommandSplitCustomPopupEvents_HidePopupEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // The count is read once and covers helpers for every event, not only HidePopup. A
                // null list, whether never created or torn down, gives zero and the call does
                // nothing.
                int tmp_count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                if (0 < tmp_count)
                {
                    int i = 0;
                    do
                    {
                        _ICommandSplitCustomPopupEvents_SinkHelper tp_SinkHelper = ((_ICommandSplitCustomPopupEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                        // The null check skips helpers created for other events, whose HidePopup
                        // field was never set.
                        if (((tp_SinkHelper.m_HidePopupDelegate != null) && tp_SinkHelper.m_HidePopupDelegate.Equals(handler)))
                        {
                            // Each match ends with a break right after RemoveAt, so the index
                            // shift caused by RemoveAt never affects the loop.
                            m_aEventSinkHelpers.RemoveAt(i);
                            // Detaches only this helper from the source, using its stored cookie.
                            // If Unadvise throws, the helper is already out of the list.
                            m_ConnectionPoint.Unadvise(tp_SinkHelper.m_dwCookie);
                            // tmp_count is the size before removal, so a value above 1 means other
                            // helpers remain and the connection point must stay. Example: with
                            // Click, Click and Highlight helpers (count 3), removing a Click
                            // breaks here and two helpers remain.
                            if (1 < tmp_count)
                            {
                                break;
                            }
                            // Reached only when the removed helper was the single entry (count 1).
                            // ReleaseComObject drops the runtime wrapper's reference, and nulling
                            // both fields makes the next add go through Init.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        // No match at this index. A handler that was never added walks every entry
                        // and leaves the state unchanged.
                        i = (i + 1);
                    }
                    while ((i < tmp_count));
                }
            }
            finally
            {
                // Releases the lock on every path, including a throwing Unadvise.
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Follows the same steps as add_HidePopup, but the new helper carries only a Highlight
        /// delegate.
        /// </summary>
        public void add_Highlight(_ICommandSplitCustomPopupEvents_HighlightEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ICommandSplitCustomPopupEvents_SinkHelper tp_SinkHelper = new _ICommandSplitCustomPopupEvents_SinkHelper();
                int tmp_cookie = 0;
                m_ConnectionPoint.Advise(tp_SinkHelper, out tmp_cookie);
                tp_SinkHelper.m_dwCookie = tmp_cookie;
                tp_SinkHelper.m_HighlightDelegate = handler;
                m_aEventSinkHelpers.Add(tp_SinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches on the Highlight field only. Helpers for other events still count toward
        /// tmp_count, so removing the last Highlight handler keeps the connection point while any
        /// other event has a subscriber.
        /// </summary>
        public void remove_Highlight(_ICommandSplitCustomPopupEvents_HighlightEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int tmp_count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                if (0 < tmp_count)
                {
                    int i = 0;
                    do
                    {
                        _ICommandSplitCustomPopupEvents_SinkHelper tp_SinkHelper = ((_ICommandSplitCustomPopupEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                        if (((tp_SinkHelper.m_HighlightDelegate != null) && tp_SinkHelper.m_HighlightDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tp_SinkHelper.m_dwCookie);
                            if (1 < tmp_count)
                            {
                                break;
                            }
                            // Teardown here also ends any pending subscriptions for other events
                            // only in the sense that none exist; count 1 means this helper was the
                            // whole list.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < tmp_count));
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same pattern, with a ShowPopup delegate on the helper. Each call opens a separate advise
        /// on the shared connection point.
        /// </summary>
        public void add_ShowPopup(_ICommandSplitCustomPopupEvents_ShowPopupEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ICommandSplitCustomPopupEvents_SinkHelper tp_SinkHelper = new _ICommandSplitCustomPopupEvents_SinkHelper();
                int tmp_cookie = 0;
                m_ConnectionPoint.Advise(tp_SinkHelper, out tmp_cookie);
                tp_SinkHelper.m_dwCookie = tmp_cookie;
                tp_SinkHelper.m_ShowPopupDelegate = handler;
                m_aEventSinkHelpers.Add(tp_SinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes at most one ShowPopup registration per call. Duplicates need repeated calls, and
        /// each call removes the earliest remaining one in list order.
        /// </summary>
        public void remove_ShowPopup(_ICommandSplitCustomPopupEvents_ShowPopupEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int tmp_count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                if (0 < tmp_count)
                {
                    int i = 0;
                    do
                    {
                        _ICommandSplitCustomPopupEvents_SinkHelper tp_SinkHelper = ((_ICommandSplitCustomPopupEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                        if (((tp_SinkHelper.m_ShowPopupDelegate != null) && tp_SinkHelper.m_ShowPopupDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tp_SinkHelper.m_dwCookie);
                            if (1 < tmp_count)
                            {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < tmp_count));
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same pattern, with a ContextClick delegate on the helper.
        /// </summary>
        public void add_ContextClick(_ICommandSplitCustomPopupEvents_ContextClickEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ICommandSplitCustomPopupEvents_SinkHelper tp_SinkHelper = new _ICommandSplitCustomPopupEvents_SinkHelper();
                int tmp_cookie = 0;
                m_ConnectionPoint.Advise(tp_SinkHelper, out tmp_cookie);
                tp_SinkHelper.m_dwCookie = tmp_cookie;
                tp_SinkHelper.m_ContextClickDelegate = handler;
                m_aEventSinkHelpers.Add(tp_SinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches on the ContextClick field and unadvises only the first equal entry.
        /// </summary>
        public void remove_ContextClick(_ICommandSplitCustomPopupEvents_ContextClickEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int tmp_count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                if (0 < tmp_count)
                {
                    int i = 0;
                    do
                    {
                        _ICommandSplitCustomPopupEvents_SinkHelper tp_SinkHelper = ((_ICommandSplitCustomPopupEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                        if (((tp_SinkHelper.m_ContextClickDelegate != null) && tp_SinkHelper.m_ContextClickDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tp_SinkHelper.m_dwCookie);
                            if (1 < tmp_count)
                            {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < tmp_count));
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same pattern, with a Click delegate on the helper.
        /// </summary>
        public void add_Click(_ICommandSplitCustomPopupEvents_ClickEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ICommandSplitCustomPopupEvents_SinkHelper tp_SinkHelper = new _ICommandSplitCustomPopupEvents_SinkHelper();
                int tmp_cookie = 0;
                m_ConnectionPoint.Advise(tp_SinkHelper, out tmp_cookie);
                tp_SinkHelper.m_dwCookie = tmp_cookie;
                tp_SinkHelper.m_ClickDelegate = handler;
                m_aEventSinkHelpers.Add(tp_SinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches on the Click field. Teardown happens only when this was the last helper of any
        /// event.
        /// </summary>
        public void remove_Click(_ICommandSplitCustomPopupEvents_ClickEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int tmp_count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                if (0 < tmp_count)
                {
                    int i = 0;
                    do
                    {
                        _ICommandSplitCustomPopupEvents_SinkHelper tp_SinkHelper = ((_ICommandSplitCustomPopupEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                        if (((tp_SinkHelper.m_ClickDelegate != null) && tp_SinkHelper.m_ClickDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tp_SinkHelper.m_dwCookie);
                            if (1 < tmp_count)
                            {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < tmp_count));
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Only casts and stores the source; no connection point is looked up until the first add.
        /// The cast queries the COM object for the container interface and throws
        /// InvalidCastException if that interface is not supported.
        /// </summary>
        public _ICommandSplitCustomPopupEvents_EventProvider(object tmp_connectionPointContainer)
        {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(tmp_connectionPointContainer));
        }

        /// <summary>
        /// Calls Finalize directly, then tells the garbage collector not to run the finalizer again
        /// for this instance.
        /// </summary>
        public void Dispose()
        {
            Finalize();
            System.GC.SuppressFinalize(this);
        }
    }
    
    internal sealed partial class _ICommandPopupMenuEvents_EventProvider : _ICommandPopupMenuEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Source object for the popup menu events, read only by Init, which may run more than once
        /// over the provider's life.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Shared by all five popup menu events. It is null before the first add and after the sole
        /// remaining helper is removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Serves as the initialization flag for the add accessors of this class.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Same lookup as the split popup provider's Init, but for this provider's event interface.
        /// A failed lookup leaves the fields null so that a later add retries.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.UCOMIConnectionPoint tp_ConnectionPoint = null;
            // Event interface identifier for this source, which differs from the split popup one.
            // FindConnectionPoint uses it to choose the outgoing interface.
            System.Guid tmp_guid = new System.Guid(
                0x53d5b34a,
                0x4033,
                0x4c20,
                new byte[8] { 0x8d, 0xc4, 0x93, 0xb5, 0x2c, 0x8b, 0x8c, 0x57});
            m_ConnectionPointContainer.FindConnectionPoint(ref tmp_guid, out tp_ConnectionPoint);
            m_ConnectionPoint = tp_ConnectionPoint;
            // A fresh list is started each time the connection point is obtained.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Creates and advises a helper carrying only a HidePopup delegate. The stored cookie ties
        /// the list entry to its advise.
        /// </summary>
        public void add_HidePopup(_ICommandPopupMenuEvents_HidePopupEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ICommandPopupMenuEvents_SinkHelper tp_SinkHelper = new _ICommandPopupMenuEvents_SinkHelper();
                int tmp_cookie = 0;
                // The cookie returned here is the only handle remove has for undoing this
                // registration.
                m_ConnectionPoint.Advise(tp_SinkHelper, out tmp_cookie);
                tp_SinkHelper.m_dwCookie = tmp_cookie;
                tp_SinkHelper.m_HidePopupDelegate = handler;
                m_aEventSinkHelpers.Add(tp_SinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Looks for the first helper whose HidePopup delegate is non-null and equal to the
        /// handler. Other helpers, including those for other events, are left alone.
        /// </summary>
        public void remove_HidePopup(_ICommandPopupMenuEvents_HidePopupEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // Zero when the list is null, so removing before any add, or after teardown,
                // returns without touching the connection point.
                int tmp_count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                if (0 < tmp_count)
                {
                    int i = 0;
                    do
                    {
                        _ICommandPopupMenuEvents_SinkHelper tp_SinkHelper = ((_ICommandPopupMenuEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                        if (((tp_SinkHelper.m_HidePopupDelegate != null) && tp_SinkHelper.m_HidePopupDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tp_SinkHelper.m_dwCookie);
                            // A prior count above 1 means other subscriptions remain, so the
                            // connection point is kept.
                            if (1 < tmp_count)
                            {
                                break;
                            }
                            // Only reached with a prior count of 1. The connection point is
                            // released and the fields reset so that a later add calls Init again.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < tmp_count));
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same pattern, with a ShowPopup delegate on the new helper.
        /// </summary>
        public void add_ShowPopup(_ICommandPopupMenuEvents_ShowPopupEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ICommandPopupMenuEvents_SinkHelper tp_SinkHelper = new _ICommandPopupMenuEvents_SinkHelper();
                int tmp_cookie = 0;
                m_ConnectionPoint.Advise(tp_SinkHelper, out tmp_cookie);
                tp_SinkHelper.m_dwCookie = tmp_cookie;
                tp_SinkHelper.m_ShowPopupDelegate = handler;
                m_aEventSinkHelpers.Add(tp_SinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches on the ShowPopup field and unadvises the first equal entry only.
        /// </summary>
        public void remove_ShowPopup(_ICommandPopupMenuEvents_ShowPopupEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int tmp_count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                if (0 < tmp_count)
                {
                    int i = 0;
                    do
                    {
                        _ICommandPopupMenuEvents_SinkHelper tp_SinkHelper = ((_ICommandPopupMenuEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                        if (((tp_SinkHelper.m_ShowPopupDelegate != null) && tp_SinkHelper.m_ShowPopupDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tp_SinkHelper.m_dwCookie);
                            if (1 < tmp_count)
                            {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < tmp_count));
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same pattern, with a ContextClick delegate on the new helper.
        /// </summary>
        public void add_ContextClick(_ICommandPopupMenuEvents_ContextClickEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ICommandPopupMenuEvents_SinkHelper tp_SinkHelper = new _ICommandPopupMenuEvents_SinkHelper();
                int tmp_cookie = 0;
                m_ConnectionPoint.Advise(tp_SinkHelper, out tmp_cookie);
                tp_SinkHelper.m_dwCookie = tmp_cookie;
                tp_SinkHelper.m_ContextClickDelegate = handler;
                m_aEventSinkHelpers.Add(tp_SinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches on the ContextClick field; teardown happens only when the matched helper was the
        /// whole list.
        /// </summary>
        public void remove_ContextClick(_ICommandPopupMenuEvents_ContextClickEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int tmp_count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                if (0 < tmp_count)
                {
                    int i = 0;
                    do
                    {
                        _ICommandPopupMenuEvents_SinkHelper tp_SinkHelper = ((_ICommandPopupMenuEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                        if (((tp_SinkHelper.m_ContextClickDelegate != null) && tp_SinkHelper.m_ContextClickDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tp_SinkHelper.m_dwCookie);
                            if (1 < tmp_count)
                            {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < tmp_count));
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same pattern, with a Highlight delegate on the new helper.
        /// </summary>
        public void add_Highlight(_ICommandPopupMenuEvents_HighlightEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ICommandPopupMenuEvents_SinkHelper tp_SinkHelper = new _ICommandPopupMenuEvents_SinkHelper();
                int tmp_cookie = 0;
                m_ConnectionPoint.Advise(tp_SinkHelper, out tmp_cookie);
                tp_SinkHelper.m_dwCookie = tmp_cookie;
                tp_SinkHelper.m_HighlightDelegate = handler;
                m_aEventSinkHelpers.Add(tp_SinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches on the Highlight field; a handler that is not found leaves the list and the
        /// connection point unchanged.
        /// </summary>
        public void remove_Highlight(_ICommandPopupMenuEvents_HighlightEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int tmp_count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                if (0 < tmp_count)
                {
                    int i = 0;
                    do
                    {
                        _ICommandPopupMenuEvents_SinkHelper tp_SinkHelper = ((_ICommandPopupMenuEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                        if (((tp_SinkHelper.m_HighlightDelegate != null) && tp_SinkHelper.m_HighlightDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tp_SinkHelper.m_dwCookie);
                            if (1 < tmp_count)
                            {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < tmp_count));
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same pattern, with a Click delegate on the new helper.
        /// </summary>
        public void add_Click(_ICommandPopupMenuEvents_ClickEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ICommandPopupMenuEvents_SinkHelper tp_SinkHelper = new _ICommandPopupMenuEvents_SinkHelper();
                int tmp_cookie = 0;
                m_ConnectionPoint.Advise(tp_SinkHelper, out tmp_cookie);
                tp_SinkHelper.m_dwCookie = tmp_cookie;
                tp_SinkHelper.m_ClickDelegate = handler;
                m_aEventSinkHelpers.Add(tp_SinkHelper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches on the Click field, removing from the list before unadvising with the stored
        /// cookie.
        /// </summary>
        public void remove_Click(_ICommandPopupMenuEvents_ClickEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                int tmp_count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                if (0 < tmp_count)
                {
                    int i = 0;
                    do
                    {
                        _ICommandPopupMenuEvents_SinkHelper tp_SinkHelper = ((_ICommandPopupMenuEvents_SinkHelper)(m_aEventSinkHelpers[i]));
                        if (((tp_SinkHelper.m_ClickDelegate != null) && tp_SinkHelper.m_ClickDelegate.Equals(handler)))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(tp_SinkHelper.m_dwCookie);
                            if (1 < tmp_count)
                            {
                                break;
                            }
                            // Releases the connection point once no helper of any event remains.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        i = (i + 1);
                    }
                    while ((i < tmp_count));
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Stores the casted container without contacting the connection point; the cast throws if
        /// the object lacks the container interface.
        /// </summary>
        public _ICommandPopupMenuEvents_EventProvider(object tmp_connectionPointContainer)
        {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(tmp_connectionPointContainer));
        }

        /// <summary>
        /// Runs Finalize, then suppresses the later finalizer call for this instance.
        /// </summary>
        public void Dispose()
        {
            Finalize();
            System.GC.SuppressFinalize(this);
        }
    }
}
