/*
 * Forwards COM toolbar events (Float, Dock, ContextClick, Show, Showing, Hide, Hiding) to .NET
 * delegates through a COM connection point. The container object passed to the constructor is
 * kept, and the connection point is looked up lazily by Init on the first subscription. Each add_
 * method creates a separate sink helper, registers it with Advise, stores the returned cookie and
 * the delegate on it, and appends it to a shared list. Each remove_ method finds the first
 * matching helper, unregisters it with its cookie, and releases the connection point once the last
 * helper is gone. Every add and remove runs under a Monitor lock on this instance.
 */
namespace BrileRix
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Security.Permissions;
    using System.Threading;

    internal sealed partial class _ICommandBarToolBarEvents_EventProvider : _ICommandBarToolBarEvents_Event, IDisposable
    {
        /// <summary>
        /// Set only by the constructor. Init queries it again after a full teardown, because it is
        /// never cleared.
        /// </summary>
        private UCOMIConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one sink helper per successful add, of any event kind. It is null before the first
        /// add and after the last remove, and non-null whenever m_ConnectionPoint is.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means no subscriptions are active. The add methods test it to decide whether Init
        /// must run, and the remove methods set it back to null when they release the COM object.
        /// </summary>
        private UCOMIConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Called only from the add methods while the lock is held, and only when m_ConnectionPoint
        /// is null. It asks the container for the connection point of the event interface
        /// identified by the GUID, then starts a new empty helper list.
        /// </summary>
        private void Init()
        {
            UCOMIConnectionPoint tmp;
            // The GUID is built from raw bytes rather than a string, and FindConnectionPoint takes
            // it by ref.
            Guid g = new Guid(new byte[] { 196, 33, 250, 9, 205, 153, 110, 74, 185, 241, 8, 180, 37, 15, 243, 19 });
            m_ConnectionPointContainer.FindConnectionPoint(ref g, out tmp);

            // The out value is copied into the field only after FindConnectionPoint returns, so a
            // call that throws leaves m_ConnectionPoint null and the next add retries Init.
            m_ConnectionPoint = tmp;
            // Creating the list here keeps the list and the connection point in step: both come
            // into existence together and are cleared together in the remove methods.
            m_aEventSinkHelpers = new ArrayList();
        }
        /// <summary>
        /// Every call creates a new subscription, even for a handler that is already registered, so
        /// adding the same handler twice yields two helpers with two cookies and two calls per
        /// event.
        /// </summary>
        public void add_Float(_ICommandBarToolBarEvents_FloatEventHandler handler)
        {
            // The lock guards the check-then-Init sequence and the list, so two threads adding at
            // once cannot both run Init or corrupt the ArrayList. finally guarantees the lock is
            // released if Init or Advise throws.
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Each helper carries one cookie and, for this event, only its Float delegate. Its
                // other delegate fields stay null, which is how the remove methods for other
                // events skip it.
                _ICommandBarToolBarEvents_SinkHelper helper = new _ICommandBarToolBarEvents_SinkHelper();
                int cookie = 0;
                // Advise runs before the helper is stored, so if it throws, nothing is added to
                // the list and there is no cookie to unadvise later.
                m_ConnectionPoint.Advise(helper, out cookie);
                // The cookie is what Unadvise needs in the remove method to disconnect exactly
                // this helper.
                helper.m_dwCookie = cookie;
                helper.m_FloatDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Removes at most one subscription: the first helper in list order whose Float delegate
        /// equals the handler. An unknown handler, or an empty or null list, does nothing.
        /// </summary>
        public void remove_Float(_ICommandBarToolBarEvents_FloatEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                int index = 0;
                // A null list means nothing was ever added or everything was already removed, and
                // it is treated as count 0 so the body is skipped.
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                if (0 < count)
                {
                    // Skips helpers that serve other events (null Float delegate) or a different
                    // Float handler. Delegate.Equals compares target and method, so a new delegate
                    // built from the same instance method still matches.
                    while (((_ICommandBarToolBarEvents_SinkHelper) m_aEventSinkHelpers[index]
                        ).m_FloatDelegate == null ||
                        (((Delegate)((_ICommandBarToolBarEvents_SinkHelper)
                        m_aEventSinkHelpers[index]).m_FloatDelegate).Equals((object)
                        handler) ? (byte) 1 : (byte) 0) == 0)
                    {
                        ++index;
                        // Reaching the end without a match returns from inside the try, and the
                        // finally still releases the lock.
                        if (index >= count)
                            return;
                    }
                    // For example, with the list [Float A, Dock B, Float A], remove_Float(A) stops
                    // at index 0 and removes it, leaving [Dock B, Float A] with the connection
                    // point still held because count was 3.
                    _ICommandBarToolBarEvents_SinkHelper helper =
                        (_ICommandBarToolBarEvents_SinkHelper)m_aEventSinkHelpers[index];
                    m_aEventSinkHelpers.RemoveAt(index);
                    // The stored cookie identifies this helper's Advise registration, so other
                    // subscriptions on the same connection point keep receiving events.
                    m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    // count was read before RemoveAt, so count <= 1 means the helper just removed
                    // was the last one of any event kind.
                    if (count <= 1)
                    {
                        // Releasing the runtime callable wrapper lets the COM side drop the
                        // connection point. Clearing both fields afterwards makes the next add
                        // call Init and build a fresh list.
                        Marshal.ReleaseComObject(m_ConnectionPoint);
                        m_ConnectionPoint = null;
                        m_aEventSinkHelpers = null;
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Same flow as add_Float, storing the handler in the helper's Dock delegate field.
        /// </summary>
        public void add_Dock(_ICommandBarToolBarEvents_DockEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _ICommandBarToolBarEvents_SinkHelper helper = new _ICommandBarToolBarEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_DockDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Same matching and teardown as remove_Float, but compares each helper's Dock delegate.
        /// Helpers added for other events have it null and are skipped.
        /// </summary>
        public void remove_Dock(_ICommandBarToolBarEvents_DockEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                int index = 0;
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                if (0 < count)
                {
                    while (((_ICommandBarToolBarEvents_SinkHelper) m_aEventSinkHelpers[index]
                        ).m_DockDelegate == null ||
                        (((Delegate)((_ICommandBarToolBarEvents_SinkHelper)
                        m_aEventSinkHelpers[index]).m_DockDelegate).Equals((object)
                        handler) ? (byte) 1 : (byte) 0) == 0)
                    {
                        ++index;
                        if (index >= count)
                            return;
                    }
                    _ICommandBarToolBarEvents_SinkHelper helper =
                        (_ICommandBarToolBarEvents_SinkHelper)m_aEventSinkHelpers[index];
                    m_aEventSinkHelpers.RemoveAt(index);
                    m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    // Teardown depends on the total helper count, not the number of Dock helpers,
                    // so removing the last Dock handler keeps the connection point alive while any
                    // other event still has a subscriber.
                    if (count <= 1)
                    {
                        Marshal.ReleaseComObject(m_ConnectionPoint);
                        m_ConnectionPoint = null;
                        m_aEventSinkHelpers = null;
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Same flow as add_Float, storing the handler in the ContextClick delegate field of a new
        /// helper with its own cookie.
        /// </summary>
        public void add_ContextClick(_ICommandBarToolBarEvents_ContextClickEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _ICommandBarToolBarEvents_SinkHelper helper = new _ICommandBarToolBarEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ContextClickDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Removes the first helper whose ContextClick delegate equals the handler. It returns
        /// without changes if there is none.
        /// </summary>
        public void remove_ContextClick(_ICommandBarToolBarEvents_ContextClickEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                int index = 0;
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                if (0 < count)
                {
                    while (((_ICommandBarToolBarEvents_SinkHelper) m_aEventSinkHelpers[index]
                        ).m_ContextClickDelegate == null ||
                        (((Delegate)((_ICommandBarToolBarEvents_SinkHelper)
                        m_aEventSinkHelpers[index]).m_ContextClickDelegate).Equals((
                        object)handler) ? (byte) 1 : (byte) 0) == 0)
                    {
                        ++index;
                        if (index >= count)
                            return;
                    }
                    _ICommandBarToolBarEvents_SinkHelper helper =
                        (_ICommandBarToolBarEvents_SinkHelper)m_aEventSinkHelpers[index];
                    m_aEventSinkHelpers.RemoveAt(index);
                    m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    if (count <= 1)
                    {
                        Marshal.ReleaseComObject(m_ConnectionPoint);
                        m_ConnectionPoint = null;
                        m_aEventSinkHelpers = null;
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Same flow as add_Float, storing the handler in the Show delegate field.
        /// </summary>
        public void add_Show(_ICommandBarToolBarEvents_ShowEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _ICommandBarToolBarEvents_SinkHelper helper = new _ICommandBarToolBarEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ShowDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Matches on the Show delegate, and unadvises and removes only that one helper.
        /// </summary>
        public void remove_Show(_ICommandBarToolBarEvents_ShowEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                int index = 0;
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                if (0 < count)
                {
                    while (((_ICommandBarToolBarEvents_SinkHelper) m_aEventSinkHelpers[index]
                        ).m_ShowDelegate == null ||
                        (((Delegate)((_ICommandBarToolBarEvents_SinkHelper)
                        m_aEventSinkHelpers[index]).m_ShowDelegate).Equals((object)
                        handler) ? (byte) 1 : (byte) 0) == 0)
                    {
                        ++index;
                        if (index >= count)
                            return;
                    }
                    _ICommandBarToolBarEvents_SinkHelper helper =
                        (_ICommandBarToolBarEvents_SinkHelper)m_aEventSinkHelpers[index];
                    m_aEventSinkHelpers.RemoveAt(index);
                    m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    if (count <= 1)
                    {
                        Marshal.ReleaseComObject(m_ConnectionPoint);
                        m_ConnectionPoint = null;
                        m_aEventSinkHelpers = null;
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Same flow as add_Float, storing the handler in the Showing delegate field.
        /// </summary>
        public void add_Showing(_ICommandBarToolBarEvents_ShowingEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _ICommandBarToolBarEvents_SinkHelper helper = new _ICommandBarToolBarEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_ShowingDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Matches on the Showing delegate. A handler registered twice needs two calls to remove
        /// both subscriptions.
        /// </summary>
        public void remove_Showing(_ICommandBarToolBarEvents_ShowingEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                int index = 0;
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                if (0 < count)
                {
                    while (((_ICommandBarToolBarEvents_SinkHelper) m_aEventSinkHelpers[index]
                        ).m_ShowingDelegate == null ||
                        (((Delegate)((_ICommandBarToolBarEvents_SinkHelper)
                        m_aEventSinkHelpers[index]).m_ShowingDelegate).Equals((
                        object)handler) ? (byte) 1 : (byte) 0) == 0)
                    {
                        ++index;
                        if (index >= count)
                            return;
                    }
                    _ICommandBarToolBarEvents_SinkHelper helper =
                        (_ICommandBarToolBarEvents_SinkHelper)m_aEventSinkHelpers[index];
                    m_aEventSinkHelpers.RemoveAt(index);
                    m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    if (count <= 1)
                    {
                        Marshal.ReleaseComObject(m_ConnectionPoint);
                        m_ConnectionPoint = null;
                        m_aEventSinkHelpers = null;
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Same flow as add_Float, storing the handler in the Hide delegate field.
        /// </summary>
        public void add_Hide(_ICommandBarToolBarEvents_HideEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _ICommandBarToolBarEvents_SinkHelper helper = new _ICommandBarToolBarEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_HideDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Matches on the Hide delegate, with the same last-helper teardown of the shared
        /// connection point.
        /// </summary>
        public void remove_Hide(_ICommandBarToolBarEvents_HideEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                int index = 0;
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                if (0 < count)
                {
                    while (((_ICommandBarToolBarEvents_SinkHelper) m_aEventSinkHelpers[index]
                        ).m_HideDelegate == null ||
                        (((Delegate)((_ICommandBarToolBarEvents_SinkHelper)
                        m_aEventSinkHelpers[index]).m_HideDelegate).Equals((object)
                        handler) ? (byte) 1 : (byte) 0) == 0)
                    {
                        ++index;
                        if (index >= count)
                            return;
                    }
                    _ICommandBarToolBarEvents_SinkHelper helper =
                        (_ICommandBarToolBarEvents_SinkHelper)m_aEventSinkHelpers[index];
                    m_aEventSinkHelpers.RemoveAt(index);
                    m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    if (count <= 1)
                    {
                        Marshal.ReleaseComObject(m_ConnectionPoint);
                        m_ConnectionPoint = null;
                        m_aEventSinkHelpers = null;
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Same flow as add_Float, storing the handler in the Hiding delegate field.
        /// </summary>
        public void add_Hiding(_ICommandBarToolBarEvents_HidingEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _ICommandBarToolBarEvents_SinkHelper helper = new _ICommandBarToolBarEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_HidingDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Matches on the Hiding delegate. As in every remove method, the search and teardown
        /// happen under the same lock as the add methods.
        /// </summary>
        public void remove_Hiding(_ICommandBarToolBarEvents_HidingEventHandler handler)
        {
            Monitor.Enter(this);
            try
            {
                int index = 0;
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                if (0 < count)
                {
                    while (((_ICommandBarToolBarEvents_SinkHelper) m_aEventSinkHelpers[index]
                        ).m_HidingDelegate == null ||
                        (((Delegate)((_ICommandBarToolBarEvents_SinkHelper)
                        m_aEventSinkHelpers[index]).m_HidingDelegate).Equals((
                        object)handler) ? (byte) 1 : (byte) 0) == 0)
                    {
                        ++index;
                        if (index >= count)
                            return;
                    }
                    _ICommandBarToolBarEvents_SinkHelper helper =
                        (_ICommandBarToolBarEvents_SinkHelper)m_aEventSinkHelpers[index];
                    m_aEventSinkHelpers.RemoveAt(index);
                    m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    if (count <= 1)
                    {
                        Marshal.ReleaseComObject(m_ConnectionPoint);
                        m_ConnectionPoint = null;
                        m_aEventSinkHelpers = null;
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Subscribes to nothing: the connection point is not looked up until the first add.
        /// </summary>
        public _ICommandBarToolBarEvents_EventProvider(object container)
        {
            // The cast fails with InvalidCastException right here if the object does not implement
            // the connection point container interface, before any event is wired.
            m_ConnectionPointContainer = (UCOMIConnectionPointContainer)container;
        }
        /// <summary>
        /// Runs the cleanup in Finalize directly.
        /// </summary>
        public void Dispose()
        {
            Finalize();
            // Stops the garbage collector from running the finalizer again after Dispose has
            // already run it.
            GC.SuppressFinalize(this);
        }
    }
}
