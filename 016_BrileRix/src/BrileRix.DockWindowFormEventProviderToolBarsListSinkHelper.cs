namespace BrileRix
{
    // Summary:
    //     Provides connection points for outgoing interface IDockWindowFormEvents for
    //     coclasses implementing that interface.
    internal sealed class _IDockWindowFormEvents_EventProvider : _IDockWindowFormEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Set once by the constructor and never reassigned; Init asks it for the connection point
        /// each time the first handler is added after the list has been emptied.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// One sink helper per advised handler, across all event kinds. It is null before the first
        /// add and again after the last remove, always at the same time as m_ConnectionPoint.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Non-null exactly while at least one sink is advised. The add_ methods use a null value
        /// to decide whether to call Init.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

        // Summary:
        //     Advises an event sink for point-to-point notifications from this connectable
        //     object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink.
        public void add_Expand(_IDockWindowFormEvents_ExpandEventHandler a)
        {
            // The add and remove methods all lock the same object, so the lazy Init, the Advise
            // call and the list update happen as one step against concurrent subscribers.
            lock (this)
            {
                // The connection point is looked up lazily, so no COM connection exists until the
                // first handler of any event is added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                // Each handler gets its own sink and its own Advise call, so every handler holds a
                // separate connection with its own cookie. The sink has only the slot for this
                // event filled.
                _IDockWindowFormEvents_SinkHelper sink = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                // If Advise throws, the sink is never stored in the list, so there is nothing to
                // unadvise later.
                m_ConnectionPoint.Advise(sink, out cookie);
                // The cookie is the only handle Unadvise accepts, so it must be kept on the sink
                // for the matching remove_ call.
                sink.m_dwCookie = cookie;
                sink.m_ExpandDelegate = a;
                m_aEventSinkHelpers.Add(sink);
            }
        }

        //
        // Summary:
        //     Unadvises an event sink on this connectable object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink previously advised to this connectable object.
        public void remove_Expand(_IDockWindowFormEvents_ExpandEventHandler a)
        {
            // The lock is taken before reading the count, so the count and the list stay in step
            // with any concurrent add.
            lock (this)
            {
                // The count is captured before any removal. With 2 sinks, removing one leaves the
                // connection point in place. With 1 sink the test below sees 1, and the connection
                // point is released.
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _IDockWindowFormEvents_SinkHelper sink = (_IDockWindowFormEvents_SinkHelper)m_aEventSinkHelpers[index];
                    // Sinks for other events have a null slot here and are skipped. Delegate
                    // equality compares the target and the method, so an equal delegate built
                    // later still matches.
                    if (sink.m_ExpandDelegate != null && sink.m_ExpandDelegate.Equals(a))
                    {
                        // The loop breaks right after this, so the shift in indices caused by
                        // RemoveAt never affects the iteration. If the same handler was added
                        // twice, each remove call takes out only the first match.
                        m_aEventSinkHelpers.RemoveAt(index);
                        // The sink is out of the list before the COM side is told to stop calling
                        // it.
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        // True only when the sink just removed was the last one in the list.
                        if (count <= 1)
                        {
                            // This drops the runtime's reference to the connection point. Both
                            // fields are then nulled, so the next add_ call runs Init again and
                            // gets a fresh connection point.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        // Stops after the first match. Any later sink with the same delegate stays
                        // advised.
                        break;
                    }
                }
            }
        }

        //
        // Summary:
        //     Advises an event sink for point-to-point notifications from this connectable
        //     object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink.
        public void add_Collapse(_IDockWindowFormEvents_CollapseEventHandler a)
        {
            // Same pattern as add_Expand: one advised sink per handler, with the handler kept in
            // m_CollapseDelegate.
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _IDockWindowFormEvents_SinkHelper sink = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sink, out cookie);
                sink.m_dwCookie = cookie;
                sink.m_CollapseDelegate = a;
                m_aEventSinkHelpers.Add(sink);
            }
        }

        //
        // Summary:
        //     Unadvises an event sink on this connectable object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink previously advised to this connectable object.
        public void remove_Collapse(_IDockWindowFormEvents_CollapseEventHandler a)
        {
            // Same pattern as remove_Expand, matching on m_CollapseDelegate.
            lock (this)
            {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _IDockWindowFormEvents_SinkHelper sink = (_IDockWindowFormEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (sink.m_CollapseDelegate != null && sink.m_CollapseDelegate.Equals(a))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        //
        // Summary:
        //     Advises an event sink for point-to-point notifications from this connectable
        //     object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink.
        public void add_Float(_IDockWindowFormEvents_FloatEventHandler a)
        {
            // Same pattern as add_Expand, with the handler kept in m_FloatDelegate.
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _IDockWindowFormEvents_SinkHelper sink = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sink, out cookie);
                sink.m_dwCookie = cookie;
                sink.m_FloatDelegate = a;
                m_aEventSinkHelpers.Add(sink);
            }
        }

        //
        // Summary:
        //     Unadvises an event sink on this connectable object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink previously advised to this connectable object.
        public void remove_Float(_IDockWindowFormEvents_FloatEventHandler a)
        {
            // Same pattern as remove_Expand, matching on m_FloatDelegate.
            lock (this)
            {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _IDockWindowFormEvents_SinkHelper sink = (_IDockWindowFormEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (sink.m_FloatDelegate != null && sink.m_FloatDelegate.Equals(a))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        //
        // Summary:
        //     Advises an event sink for point-to-point notifications from this connectable
        //     object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink.
        public void add_Dock(_IDockWindowFormEvents_DockEventHandler a)
        {
            // Same pattern as add_Expand, with the handler kept in m_DockDelegate.
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _IDockWindowFormEvents_SinkHelper sink = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sink, out cookie);
                sink.m_dwCookie = cookie;
                sink.m_DockDelegate = a;
                m_aEventSinkHelpers.Add(sink);
            }
        }

        //
        // Summary:
        //     Unadvises an event sink on this connectable object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink previously advised to this connectable object.
        public void remove_Dock(_IDockWindowFormEvents_DockEventHandler a)
        {
            // Same pattern as remove_Expand, matching on m_DockDelegate.
            lock (this)
            {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _IDockWindowFormEvents_SinkHelper sink = (_IDockWindowFormEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (sink.m_DockDelegate != null && sink.m_DockDelegate.Equals(a))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        //
        // Summary:
        //     Advises an event sink for point-to-point notifications from this connectable
        //     object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink.
        public void add_Resize(_IDockWindowFormEvents_ResizeEventHandler a)
        {
            // Same pattern as add_Expand, with the handler kept in m_ResizeDelegate.
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _IDockWindowFormEvents_SinkHelper sink = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sink, out cookie);
                sink.m_dwCookie = cookie;
                sink.m_ResizeDelegate = a;
                m_aEventSinkHelpers.Add(sink);
            }
        }

        //
        // Summary:
        //     Unadvises an event sink on this connectable object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink previously advised to this connectable object.
        public void remove_Resize(_IDockWindowFormEvents_ResizeEventHandler a)
        {
            // Same pattern as remove_Expand, matching on m_ResizeDelegate.
            lock (this)
            {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _IDockWindowFormEvents_SinkHelper sink = (_IDockWindowFormEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (sink.m_ResizeDelegate != null && sink.m_ResizeDelegate.Equals(a))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        //
        // Summary:
        //     Advises an event sink for point-to-point notifications from this connectable
        //     object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink.
        public void add_ExitFocus(_IDockWindowFormEvents_ExitFocusEventHandler a)
        {
            // Same pattern as add_Expand, with the handler kept in m_ExitFocusDelegate.
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _IDockWindowFormEvents_SinkHelper sink = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sink, out cookie);
                sink.m_dwCookie = cookie;
                sink.m_ExitFocusDelegate = a;
                m_aEventSinkHelpers.Add(sink);
            }
        }

        //
        // Summary:
        //     Unadvises an event sink on this connectable object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink previously advised to this connectable object.
        public void remove_ExitFocus(_IDockWindowFormEvents_ExitFocusEventHandler a)
        {
            // Same pattern as remove_Expand, matching on m_ExitFocusDelegate.
            lock (this)
            {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _IDockWindowFormEvents_SinkHelper sink = (_IDockWindowFormEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (sink.m_ExitFocusDelegate != null && sink.m_ExitFocusDelegate.Equals(a))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        //
        // Summary:
        //     Advises an event sink for point-to-point notifications from this connectable
        //     object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink.
        public void add_EnterFocus(
            _IDockWindowFormEvents_EnterFocusEventHandler a)
        {
            // Same pattern as add_Expand, with the handler kept in m_EnterFocusDelegate.
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _IDockWindowFormEvents_SinkHelper sink = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sink, out cookie);
                sink.m_dwCookie = cookie;
                sink.m_EnterFocusDelegate = a;
                m_aEventSinkHelpers.Add(sink);
            }
        }

        //
        // Summary:
        //     Unadvises an event sink on this connectable object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink previously advised to this connectable object.
        public void remove_EnterFocus(
            _IDockWindowFormEvents_EnterFocusEventHandler a)
        {
            // Same pattern as remove_Expand, matching on m_EnterFocusDelegate.
            lock (this)
            {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _IDockWindowFormEvents_SinkHelper sink = (_IDockWindowFormEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (sink.m_EnterFocusDelegate != null && sink.m_EnterFocusDelegate.Equals(a))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        //
        // Summary:
        //     Advises an event sink for point-to-point notifications from this connectable
        //     object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink.
        public void add_ContextClick(
            _IDockWindowFormEvents_ContextClickEventHandler a)
        {
            // Same pattern as add_Expand, with the handler kept in m_ContextClickDelegate.
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _IDockWindowFormEvents_SinkHelper sink = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sink, out cookie);
                sink.m_dwCookie = cookie;
                sink.m_ContextClickDelegate = a;
                m_aEventSinkHelpers.Add(sink);
            }
        }

        //
        // Summary:
        //     Unadvises an event sink on this connectable object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink previously advised to this connectable object.
        public void remove_ContextClick(
            _IDockWindowFormEvents_ContextClickEventHandler a)
        {
            // Same pattern as remove_Expand, matching on m_ContextClickDelegate.
            lock (this)
            {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _IDockWindowFormEvents_SinkHelper sink = (_IDockWindowFormEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (sink.m_ContextClickDelegate != null && sink.m_ContextClickDelegate.Equals(a))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        //
        // Summary:
        //     Advises an event sink for point-to-point notifications from this connectable
        //     object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink.
        public void add_ScrollHorizontal(
            _IDockWindowFormEvents_ScrollHorizontalEventHandler a)
        {
            // Same pattern as add_Expand, with the handler kept in m_ScrollHorizontalDelegate.
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _IDockWindowFormEvents_SinkHelper sink = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sink, out cookie);
                sink.m_dwCookie = cookie;
                sink.m_ScrollHorizontalDelegate = a;
                m_aEventSinkHelpers.Add(sink);
            }
        }

        //
        // Summary:
        //     Unadvises an event sink on this connectable object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink previously advised to this connectable object.
        public void remove_ScrollHorizontal(
            _IDockWindowFormEvents_ScrollHorizontalEventHandler a)
        {
            // Same pattern as remove_Expand, matching on m_ScrollHorizontalDelegate.
            lock (this)
            {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _IDockWindowFormEvents_SinkHelper sink = (_IDockWindowFormEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (sink.m_ScrollHorizontalDelegate != null && sink.m_ScrollHorizontalDelegate.Equals(a))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        //
        // Summary:
        //     Advises an event sink for point-to-point notifications from this connectable
        //     object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink.
        public void add_ScrollVertical(_IDockWindowFormEvents_ScrollVerticalEventHandler a)
        {
            // Same pattern as add_Expand, with the handler kept in m_ScrollVerticalDelegate.
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _IDockWindowFormEvents_SinkHelper sink = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sink, out cookie);
                sink.m_dwCookie = cookie;
                sink.m_ScrollVerticalDelegate = a;
                m_aEventSinkHelpers.Add(sink);
            }
        }

        //
        // Summary:
        //     Unadvises an event sink on this connectable object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink previously advised to this connectable object.
        public void remove_ScrollVertical(
            _IDockWindowFormEvents_ScrollVerticalEventHandler a)
        {
            // Same pattern as remove_Expand, matching on m_ScrollVerticalDelegate.
            lock (this)
            {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _IDockWindowFormEvents_SinkHelper sink = (_IDockWindowFormEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (sink.m_ScrollVerticalDelegate != null && sink.m_ScrollVerticalDelegate.Equals(a))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        //
        // Summary:
        //     Advises an event sink for point-to-point notifications from this connectable
        //     object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink.
        public void add_Show(_IDockWindowFormEvents_ShowEventHandler a)
        {
            // Same pattern as add_Expand, with the handler kept in m_ShowDelegate.
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _IDockWindowFormEvents_SinkHelper sink = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sink, out cookie);
                sink.m_dwCookie = cookie;
                sink.m_ShowDelegate = a;
                m_aEventSinkHelpers.Add(sink);
            }
        }

        //
        // Summary:
        //     Unadvises an event sink on this connectable object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink previously advised to this connectable object.
        public void remove_Show(_IDockWindowFormEvents_ShowEventHandler a)
        {
            // Same pattern as remove_Expand, matching on m_ShowDelegate.
            lock (this)
            {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _IDockWindowFormEvents_SinkHelper sink = (_IDockWindowFormEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (sink.m_ShowDelegate != null && sink.m_ShowDelegate.Equals(a))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        //
        // Summary:
        //     Advises an event sink for point-to-point notifications from this connectable
        //     object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink.
        public void add_Showing(_IDockWindowFormEvents_ShowingEventHandler a)
        {
            // Same pattern as add_Expand, with the handler kept in m_ShowingDelegate.
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _IDockWindowFormEvents_SinkHelper sink = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sink, out cookie);
                sink.m_dwCookie = cookie;
                sink.m_ShowingDelegate = a;
                m_aEventSinkHelpers.Add(sink);
            }
        }

        //
        // Summary:
        //     Unadvises an event sink on this connectable object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink previously advised to this connectable object.
        public void remove_Showing(_IDockWindowFormEvents_ShowingEventHandler a)
        {
            // Same pattern as remove_Expand, matching on m_ShowingDelegate.
            lock (this)
            {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _IDockWindowFormEvents_SinkHelper sink = (_IDockWindowFormEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (sink.m_ShowingDelegate != null && sink.m_ShowingDelegate.Equals(a))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        //
        // Summary:
        //     Advises an event sink for point-to-point notifications from this connectable
        //     object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink.
        public void add_Deactivate(
            _IDockWindowFormEvents_DeactivateEventHandler a)
        {
            // Same pattern as add_Expand, with the handler kept in m_DeactivateDelegate.
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _IDockWindowFormEvents_SinkHelper sink = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sink, out cookie);
                sink.m_dwCookie = cookie;
                sink.m_DeactivateDelegate = a;
                m_aEventSinkHelpers.Add(sink);
            }
        }

        //
        // Summary:
        //     Unadvises an event sink on this connectable object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink previously advised to this connectable object.
        public void remove_Deactivate(
            _IDockWindowFormEvents_DeactivateEventHandler a)
        {
            // Same pattern as remove_Expand, matching on m_DeactivateDelegate.
            lock (this)
            {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _IDockWindowFormEvents_SinkHelper sink = (_IDockWindowFormEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (sink.m_DeactivateDelegate != null && sink.m_DeactivateDelegate.Equals(a))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        //
        // Summary:
        //     Advises an event sink for point-to-point notifications from this connectable
        //     object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink.
        public void add_Activate(_IDockWindowFormEvents_ActivateEventHandler a)
        {
            // Same pattern as add_Expand, with the handler kept in m_ActivateDelegate.
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _IDockWindowFormEvents_SinkHelper sink = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sink, out cookie);
                sink.m_dwCookie = cookie;
                sink.m_ActivateDelegate = a;
                m_aEventSinkHelpers.Add(sink);
            }
        }

        //
        // Summary:
        //     Unadvises an event sink on this connectable object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink previously advised to this connectable object.
        public void remove_Activate(_IDockWindowFormEvents_ActivateEventHandler a)
        {
            // Same pattern as remove_Expand, matching on m_ActivateDelegate.
            lock (this)
            {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _IDockWindowFormEvents_SinkHelper sink = (_IDockWindowFormEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (sink.m_ActivateDelegate != null && sink.m_ActivateDelegate.Equals(a))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        //
        // Summary:
        //     Advises an event sink for point-to-point notifications from this connectable
        //     object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink.
        public void add_Hide(_IDockWindowFormEvents_HideEventHandler a)
        {
            // Same pattern as add_Expand, with the handler kept in m_HideDelegate.
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _IDockWindowFormEvents_SinkHelper sink = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sink, out cookie);
                sink.m_dwCookie = cookie;
                sink.m_HideDelegate = a;
                m_aEventSinkHelpers.Add(sink);
            }
        }

        //
        // Summary:
        //     Unadvises an event sink on this connectable object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink previously advised to this connectable object.
        public void remove_Hide(_IDockWindowFormEvents_HideEventHandler a)
        {
            // Same pattern as remove_Expand, matching on m_HideDelegate.
            lock (this)
            {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _IDockWindowFormEvents_SinkHelper sink = (_IDockWindowFormEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (sink.m_HideDelegate != null && sink.m_HideDelegate.Equals(a))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        //
        // Summary:
        //     Advises an event sink for point-to-point notifications from this connectable
        //     object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink.
        public void add_Hiding(_IDockWindowFormEvents_HidingEventHandler a)
        {
            // Same pattern as add_Expand, with the handler kept in m_HidingDelegate.
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _IDockWindowFormEvents_SinkHelper sink = new _IDockWindowFormEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sink, out cookie);
                sink.m_dwCookie = cookie;
                sink.m_HidingDelegate = a;
                m_aEventSinkHelpers.Add(sink);
            }
        }

        //
        // Summary:
        //     Unadvises an event sink on this connectable object.
        //
        // Parameters:
        //   a:
        //     A reference to the event sink previously advised to this connectable object.
        public void remove_Hiding(_IDockWindowFormEvents_HidingEventHandler a)
        {
            // Same pattern as remove_Expand, matching on m_HidingDelegate.
            lock (this)
            {
                int count = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                for (int index = 0; index < count; index++)
                {
                    _IDockWindowFormEvents_SinkHelper sink = (_IDockWindowFormEvents_SinkHelper)m_aEventSinkHelpers[index];
                    if (sink.m_HidingDelegate != null && sink.m_HidingDelegate.Equals(a))
                    {
                        m_aEventSinkHelpers.RemoveAt(index);
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                        if (count <= 1)
                        {
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Called only from the add_ methods, under the lock, and only while m_ConnectionPoint is
        /// null. It fills both fields together, so they become non-null as a pair.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.UCOMIConnectionPoint connectionPoint = null;
            // This interface id selects which outgoing interface's connection point the container
            // returns. It must match the interface the sink helper implements.
            System.Guid eventsInterfaceId = new System.Guid("88E590BB-4FBC-47FD-9588-D0B0E3E13552");
            // If the container has no connection point for this id, the call throws, and both
            // fields keep their previous null values.
            m_ConnectionPointContainer.FindConnectionPoint(ref eventsInterfaceId, out connectionPoint);
            m_ConnectionPoint = connectionPoint;
            // A new empty list replaces any earlier one, which the last remove_ call will already
            // have set to null.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// The argument must be the COM object that raises these events.
        /// </summary>
        public _IDockWindowFormEvents_EventProvider(object a)
        {
            // The cast throws InvalidCastException if the object does not support the connection
            // point container interface. No connection point is looked up here; that waits for the
            // first add_ call.
            m_ConnectionPointContainer = (System.Runtime.InteropServices.UCOMIConnectionPointContainer)a;
        }

        /// <summary>
        /// Unadvises every sink still connected and releases the connection point, then
        /// suppresses finalization.
        /// </summary>
        public void Dispose()
        {
            lock (this)
            {
                if (m_ConnectionPoint != null)
                {
                    foreach (_IDockWindowFormEvents_SinkHelper sink in m_aEventSinkHelpers)
                        m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
            System.GC.SuppressFinalize(this);
        }
    }

    /// <summary>
    /// With no class interface, COM sees only the events interface this class implements, so the
    /// source calls Click through that interface alone.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(
         System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _ICustomizeToolBarsListEvents_SinkHelper :
        BrileRix._ICustomizeToolBarsListEvents
    {
        /// <summary>
        /// Null until a handler is assigned. Click then does nothing, so an event that arrives
        /// before the assignment is dropped rather than failing.
        /// </summary>
        public _ICustomizeToolBarsListEvents_ClickEventHandler m_ClickDelegate;
        /// <summary>
        /// Holds the cookie returned when this sink is advised. It is needed to unadvise this exact
        /// connection.
        /// </summary>
        public int m_dwCookie;

        public void Click()
        {
            // The delegate is copied to a local variable first, so a concurrent change to the
            // field between the null check and the call cannot lead to invoking null.
            _ICustomizeToolBarsListEvents_ClickEventHandler eventHandler =
                this.m_ClickDelegate;
            if (eventHandler != null)
            {
                eventHandler();
            }
        }

        /// <summary>
        /// Internal, so only this assembly creates sinks. The cookie starts at 0 and the delegate
        /// at null until the subscriber fills them in.
        /// </summary>
        internal _ICustomizeToolBarsListEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_ClickDelegate = null;
        }
    }
}
