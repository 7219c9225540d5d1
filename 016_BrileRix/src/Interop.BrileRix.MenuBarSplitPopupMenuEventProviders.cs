/*
 * Connects two COM event sources to .NET delegates, keeping one connection point and one list of
 * sink helpers for each provider object. Each add_ method looks up the connection point through
 * Init when needed, wraps the handler in a new sink helper, advises the helper to get a cookie,
 * and records it. Each remove_ method finds the first helper holding an equal delegate for its
 * event, unadvises that cookie and drops the helper. When the last helper of any event kind goes,
 * the connection point is released and the list discarded, and every add and remove call on one
 * provider serializes on a lock on the provider itself.
 */
namespace BrileRix
{
	using System.Runtime.InteropServices;
	using System;

	/// <summary>
	/// Supporting class for the event _ICommandBarMenuBarEvents_Event
	/// </summary>
	internal sealed partial class _ICommandBarMenuBarEvents_EventProvider : _ICommandBarMenuBarEvents_Event, IDisposable
	{
		#region Class Members

		#region Local storage
		/// <summary>
		/// Set once by the constructor and never replaced; Init asks it for the connection point
		/// each time the provider goes from no subscribers to one.
		/// </summary>
		private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// Holds one sink helper per successful add_ call across all event kinds, in subscription
		/// order. It is null before the first add_ and again after the last helper is removed, and
		/// its Count decides when the connection point is released.
		/// </summary>
		private System.Collections.ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null means no live subscription. Every add_ method tests it to decide whether Init must
		/// run, and removing the last helper releases the COM object and sets it back to null.
		/// </summary>
		private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;
		#endregion

		#region Initialization


		/// <summary>
		/// Internal function. Called to initialize events support.
		/// </summary>
		private void Init()
		{
			// Stays null if the lookup throws, in which case neither field below is assigned and
			// the next add_ simply calls Init again.
			System.Runtime.InteropServices.UCOMIConnectionPoint tmp = null;
			// Identifies the outgoing event interface the container is asked for; helpers advised
			// on the resulting point must implement that interface.
			System.Guid tmpGuid = new System.Guid(new byte[] { 0xb8, 0x19, 0x35, 0xb3, 0xcc, 0xd, 0x5b, 0x49, 0x82, 0x4e, 0x49, 0xd, 0x44, 0x28, 0x7e, 0x81 });
			m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out tmp);
			m_ConnectionPoint = tmp;
			// A new empty list is created each time the connection point is re-acquired, so
			// helpers from an earlier subscription period never carry over.
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}
		#endregion
		#endregion

		#region Event _ICommandBarMenuBarEvents_Event Members

		#region Float

        /// <summary>
        /// Subscribes one Float handler by giving it its own COM advise. Calling it twice with the
        /// same delegate registers two helpers with two cookies, and remove_Float must then be
        /// called twice to undo both.
        /// </summary>
        public void add_Float(_ICommandBarMenuBarEvents_FloatEventHandler EventSink_val)
        {
            // The lock on the provider instance serializes this method with every other add_ and
            // remove_ method here, since they all share the one connection point and helper list.
            // The finally block releases it even if Init or Advise throws.
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    // Runs on the first subscription and again after the last helper has been
                    // removed.
                    Init();
                }

                _ICommandBarMenuBarEvents_SinkHelper EventSinkHelper_var = new _ICommandBarMenuBarEvents_SinkHelper();
                System.Int32 cookie_var;
                // Advise comes before the list is updated, so if it throws the helper is never
                // stored and the list only ever holds helpers that received a cookie.
                m_ConnectionPoint.Advise(EventSinkHelper_var, out cookie_var);
                // This cookie is what the remove_ methods pass to Unadvise to end this one
                // subscription.
                EventSinkHelper_var.m_dwCookie = cookie_var;
                // Only this event's delegate field is set on the helper; remove_Float identifies
                // its helper through this field.
                EventSinkHelper_var.m_FloatDelegate = EventSink_val;
                m_aEventSinkHelpers.Add(EventSinkHelper_var);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Cancels at most one earlier Float subscription: the first helper, in list order, whose
        /// Float delegate equals the argument. A delegate that was never added, or a call while no
        /// list exists, does nothing. Example with helpers [Float A, Dock B, Float A]:
        /// remove_Float(A) unadvises and removes index 0, leaving [Dock B, Float A] with the
        /// connection point still held.
        /// </summary>
        public void remove_Float(_ICommandBarMenuBarEvents_FloatEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // A null list, meaning no subscriptions or all removed, is treated as empty so the
                // loop is skipped.
                System.Int32 len_var = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                System.Int32 i_var = 0;
                if (0 < len_var)
                {
                    do
                    {
                        _ICommandBarMenuBarEvents_SinkHelper EventSinkHelper_var = (_ICommandBarMenuBarEvents_SinkHelper)m_aEventSinkHelpers[i_var];
                        // The add_ methods of other events never assign this field, and calling
                        // Equals through a null field would throw, hence the null test first.
                        // Equals compares delegates by target and method, so an equal but distinct
                        // delegate instance still matches.
                        if (EventSinkHelper_var.m_FloatDelegate != null && EventSinkHelper_var.m_FloatDelegate.Equals(EventSink_val))
                        {
                            // The helper leaves the list before Unadvise, so if Unadvise throws it
                            // is already gone and a repeated remove_Float will not find it.
                            m_aEventSinkHelpers.RemoveAt(i_var);
                            m_ConnectionPoint.Unadvise(EventSinkHelper_var.m_dwCookie);

                            // len_var is the Count before RemoveAt and covers helpers of every
                            // event, so 1 means the list just became empty. With a Dock helper
                            // still present, len_var is 2 and the connection point stays.
                            if (len_var <= 1)
                            {
                                // Releases the runtime wrapper's reference to the connection
                                // point; together with nulling both fields this returns the
                                // provider to its state before the first add_, so the next add_
                                // calls Init.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            // Stops after the first match, so duplicate subscriptions of the same
                            // delegate need one remove_ call each.
                            break;
                        }
                        i_var++;

                    }
                    while (i_var < len_var);
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
		#endregion

		#region Dock

        /// <summary>
        /// Same pattern as add_Float, for the Dock event: one new helper and one cookie per call,
        /// with only the Dock delegate field filled in.
        /// </summary>
        public void add_Dock(_ICommandBarMenuBarEvents_DockEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                // Shared with the other add_ methods: the first subscription to any event triggers
                // the lookup, and later ones of any kind reuse the point.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _ICommandBarMenuBarEvents_SinkHelper EventSinkHelper_var = new _ICommandBarMenuBarEvents_SinkHelper();
                System.Int32 cookie_var;
                // If this throws, the lock is released in finally and the helper is discarded
                // without entering the list.
                m_ConnectionPoint.Advise(EventSinkHelper_var, out cookie_var);
                EventSinkHelper_var.m_dwCookie = cookie_var;
                EventSinkHelper_var.m_DockDelegate = EventSink_val;
                m_aEventSinkHelpers.Add(EventSinkHelper_var);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Matches on the Dock delegate field only, so a Float helper holding the same delegate
        /// object does not match, because add_Float never assigns its Dock field.
        /// </summary>
        public void remove_Dock(_ICommandBarMenuBarEvents_DockEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                System.Int32 len_var = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                System.Int32 i_var = 0;
                if (0 < len_var)
                {
                    do
                    {
                        _ICommandBarMenuBarEvents_SinkHelper EventSinkHelper_var = (_ICommandBarMenuBarEvents_SinkHelper)m_aEventSinkHelpers[i_var];
                        if (EventSinkHelper_var.m_DockDelegate != null && EventSinkHelper_var.m_DockDelegate.Equals(EventSink_val))
                        {
                            m_aEventSinkHelpers.RemoveAt(i_var);
                            m_ConnectionPoint.Unadvise(EventSinkHelper_var.m_dwCookie);

                            // Example: with one Dock helper only, len_var is 1, so after its
                            // removal the connection point is released and the next add_ of any
                            // event starts from Init.
                            if (len_var <= 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        i_var++;

                    }
                    while (i_var < len_var);
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
		#endregion

		#region ContextClick

        /// <summary>
        /// Subscribes a ContextClick handler; as in the other add_ methods, the cookie and delegate
        /// are stored on the helper only after Advise succeeds.
        /// </summary>
        public void add_ContextClick(_ICommandBarMenuBarEvents_ContextClickEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _ICommandBarMenuBarEvents_SinkHelper EventSinkHelper_var = new _ICommandBarMenuBarEvents_SinkHelper();
                System.Int32 cookie_var;
                // The same connection point serves all seven events of this provider, so each
                // handler of each event is a separate Advise on it.
                m_ConnectionPoint.Advise(EventSinkHelper_var, out cookie_var);
                EventSinkHelper_var.m_dwCookie = cookie_var;
                EventSinkHelper_var.m_ContextClickDelegate = EventSink_val;
                m_aEventSinkHelpers.Add(EventSinkHelper_var);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first helper whose ContextClick delegate equals the argument and unadvises
        /// only its cookie; helpers of other events stay advised.
        /// </summary>
        public void remove_ContextClick(_ICommandBarMenuBarEvents_ContextClickEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                System.Int32 len_var = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                System.Int32 i_var = 0;
                if (0 < len_var)
                {
                    do
                    {
                        _ICommandBarMenuBarEvents_SinkHelper EventSinkHelper_var = (_ICommandBarMenuBarEvents_SinkHelper)m_aEventSinkHelpers[i_var];
                        if (EventSinkHelper_var.m_ContextClickDelegate != null && EventSinkHelper_var.m_ContextClickDelegate.Equals(EventSink_val))
                        {
                            m_aEventSinkHelpers.RemoveAt(i_var);
                            m_ConnectionPoint.Unadvise(EventSinkHelper_var.m_dwCookie);

                            // Checks the total helper count, not a count of ContextClick helpers,
                            // so the point is released only when no subscription of any kind
                            // remains.
                            if (len_var <= 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        i_var++;

                    }
                    while (i_var < len_var);
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
		#endregion

		#region Show

        /// <summary>
        /// Subscribes a Show handler through its own new helper and cookie; repeated calls with one
        /// delegate stack up separate subscriptions.
        /// </summary>
        public void add_Show(_ICommandBarMenuBarEvents_ShowEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _ICommandBarMenuBarEvents_SinkHelper EventSinkHelper_var = new _ICommandBarMenuBarEvents_SinkHelper();
                System.Int32 cookie_var;
                m_ConnectionPoint.Advise(EventSinkHelper_var, out cookie_var);
                EventSinkHelper_var.m_dwCookie = cookie_var;
                EventSinkHelper_var.m_ShowDelegate = EventSink_val;
                // Added under the lock, so a concurrent remove_ cannot see the list between Init
                // creating it and this helper being recorded.
                m_aEventSinkHelpers.Add(EventSinkHelper_var);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one Show subscription by delegate equality; calling it with a handler never
        /// added, or after all handlers are gone, returns without touching the connection point.
        /// </summary>
        public void remove_Show(_ICommandBarMenuBarEvents_ShowEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                System.Int32 len_var = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                System.Int32 i_var = 0;
                if (0 < len_var)
                {
                    do
                    {
                        _ICommandBarMenuBarEvents_SinkHelper EventSinkHelper_var = (_ICommandBarMenuBarEvents_SinkHelper)m_aEventSinkHelpers[i_var];
                        // The null test keeps Equals from being called through the field of a
                        // helper created by another event's add_ method.
                        if (EventSinkHelper_var.m_ShowDelegate != null && EventSinkHelper_var.m_ShowDelegate.Equals(EventSink_val))
                        {
                            m_aEventSinkHelpers.RemoveAt(i_var);
                            m_ConnectionPoint.Unadvise(EventSinkHelper_var.m_dwCookie);

                            if (len_var <= 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        i_var++;

                    }
                    while (i_var < len_var);
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
		#endregion

		#region Showing

        /// <summary>
        /// Subscribes a Showing handler; it shares the connection point, lock and helper list with
        /// every other event of this provider.
        /// </summary>
        public void add_Showing(_ICommandBarMenuBarEvents_ShowingEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _ICommandBarMenuBarEvents_SinkHelper EventSinkHelper_var = new _ICommandBarMenuBarEvents_SinkHelper();
                System.Int32 cookie_var;
                m_ConnectionPoint.Advise(EventSinkHelper_var, out cookie_var);
                EventSinkHelper_var.m_dwCookie = cookie_var;
                EventSinkHelper_var.m_ShowingDelegate = EventSink_val;
                m_aEventSinkHelpers.Add(EventSinkHelper_var);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one Showing subscription; the loop index only advances on a miss, because a
        /// match ends the loop at once.
        /// </summary>
        public void remove_Showing(_ICommandBarMenuBarEvents_ShowingEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                System.Int32 len_var = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                System.Int32 i_var = 0;
                if (0 < len_var)
                {
                    do
                    {
                        _ICommandBarMenuBarEvents_SinkHelper EventSinkHelper_var = (_ICommandBarMenuBarEvents_SinkHelper)m_aEventSinkHelpers[i_var];
                        if (EventSinkHelper_var.m_ShowingDelegate != null && EventSinkHelper_var.m_ShowingDelegate.Equals(EventSink_val))
                        {
                            m_aEventSinkHelpers.RemoveAt(i_var);
                            m_ConnectionPoint.Unadvise(EventSinkHelper_var.m_dwCookie);

                            // Example: with helpers [Showing S, Hide H], remove_Showing(S) sees
                            // len_var 2, removes and unadvises S, and keeps the point for H.
                            if (len_var <= 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        i_var++;

                    }
                    while (i_var < len_var);
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
		#endregion

		#region Hide

        /// <summary>
        /// Subscribes a Hide handler with its own helper and cookie, following the
        /// advise-then-record order of the other add_ methods.
        /// </summary>
        public void add_Hide(_ICommandBarMenuBarEvents_HideEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _ICommandBarMenuBarEvents_SinkHelper EventSinkHelper_var = new _ICommandBarMenuBarEvents_SinkHelper();
                System.Int32 cookie_var;
                m_ConnectionPoint.Advise(EventSinkHelper_var, out cookie_var);
                EventSinkHelper_var.m_dwCookie = cookie_var;
                // Assigned after the cookie; the stored helper then carries exactly the one
                // delegate field that remove_Hide searches by.
                EventSinkHelper_var.m_HideDelegate = EventSink_val;
                m_aEventSinkHelpers.Add(EventSinkHelper_var);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first Hide helper equal to the argument; a second identical subscription
        /// stays in place.
        /// </summary>
        public void remove_Hide(_ICommandBarMenuBarEvents_HideEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                System.Int32 len_var = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                System.Int32 i_var = 0;
                if (0 < len_var)
                {
                    do
                    {
                        _ICommandBarMenuBarEvents_SinkHelper EventSinkHelper_var = (_ICommandBarMenuBarEvents_SinkHelper)m_aEventSinkHelpers[i_var];
                        if (EventSinkHelper_var.m_HideDelegate != null && EventSinkHelper_var.m_HideDelegate.Equals(EventSink_val))
                        {
                            m_aEventSinkHelpers.RemoveAt(i_var);
                            m_ConnectionPoint.Unadvise(EventSinkHelper_var.m_dwCookie);

                            if (len_var <= 1)
                            {
                                // Reached only when this was the single remaining helper; both
                                // fields are reset so the add_ and remove_ methods see the
                                // provider as unsubscribed.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        i_var++;

                    }
                    while (i_var < len_var);
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
		#endregion

		#region Hiding

        /// <summary>
        /// Subscribes a Hiding handler, the last of this provider's events, with the same
        /// advise-then-record order.
        /// </summary>
        public void add_Hiding(_ICommandBarMenuBarEvents_HidingEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _ICommandBarMenuBarEvents_SinkHelper EventSinkHelper_var = new _ICommandBarMenuBarEvents_SinkHelper();
                System.Int32 cookie_var;
                m_ConnectionPoint.Advise(EventSinkHelper_var, out cookie_var);
                EventSinkHelper_var.m_dwCookie = cookie_var;
                EventSinkHelper_var.m_HidingDelegate = EventSink_val;
                m_aEventSinkHelpers.Add(EventSinkHelper_var);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one Hiding subscription and, if it was the only helper left, also releases the
        /// connection point.
        /// </summary>
        public void remove_Hiding(_ICommandBarMenuBarEvents_HidingEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                System.Int32 len_var = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                System.Int32 i_var = 0;
                if (0 < len_var)
                {
                    do
                    {
                        _ICommandBarMenuBarEvents_SinkHelper EventSinkHelper_var = (_ICommandBarMenuBarEvents_SinkHelper)m_aEventSinkHelpers[i_var];
                        if (EventSinkHelper_var.m_HidingDelegate != null && EventSinkHelper_var.m_HidingDelegate.Equals(EventSink_val))
                        {
                            m_aEventSinkHelpers.RemoveAt(i_var);
                            m_ConnectionPoint.Unadvise(EventSinkHelper_var.m_dwCookie);

                            if (len_var <= 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                // Setting the list to null rather than clearing it lets every
                                // remove_ method detect the idle state through its null check and
                                // lets Init supply a fresh list.
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        i_var++;

                    }
                    while (i_var < len_var);
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
		#endregion

		#endregion

		#region Constructor, Destructor
		/// <summary>
		/// Stores the object whose connection point is looked up later. An object that does not
		/// implement the connection point container interface makes the cast throw; a null
		/// container passes the cast and only fails when Init first runs.
		/// </summary>
		public _ICommandBarMenuBarEvents_EventProvider(System.Object container)
		{
			m_ConnectionPointContainer = (System.Runtime.InteropServices.UCOMIConnectionPointContainer)container;
		}
        /// <summary>
        /// Runs Finalize directly and then tells the garbage collector not to call the finalizer
        /// again for this object, so that logic runs once.
        /// </summary>
        public void Dispose()
        {
            Finalize();
            System.GC.SuppressFinalize(this);
        }

		#endregion
	}

    /// <summary>
    /// Supporting class for the event _ICommandSplitPopupMenuEvents_Event
    /// </summary>
    internal sealed partial class _ICommandSplitPopupMenuEvents_EventProvider : _ICommandSplitPopupMenuEvents_Event, IDisposable
    {
        #region Class Members

        #region Local storage

        /// <summary>
        /// Same role as in the menu bar provider: set only in the constructor and queried by Init
        /// whenever a first subscription follows an idle state.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// One entry per successful add_ call across the five popup events; null whenever no
        /// subscription is active.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means idle; the add_ methods test it to decide on Init and the remove_ methods null
        /// it after the last helper goes.
        /// </summary>
        private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

        #endregion

        #region Initialization


        /// <summary>
        /// Internal function. Called to initialize events support.
        /// </summary>
        private void Init()
        {
            // Left null if the lookup throws, so no field is touched and a later add_ retries.
            System.Runtime.InteropServices.UCOMIConnectionPoint tmp = null;
            // Identifies the outgoing popup event interface requested from the container; it
            // differs from the one the menu bar provider asks for, so each provider advises on its
            // own point.
            System.Guid tmpGuid = new System.Guid(0x11E96E89, 0x23D2, 0x4152, 0x96, 0x37, 0xFA, 0x2B, 0xF5, 0x81, 0x18, 0xCD);
            m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out tmp);
            m_ConnectionPoint = tmp;
            // Each re-acquisition of the point starts with an empty list.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        #endregion
        #endregion

        #region Event _ICommandSplitPopupMenuEvents_Event Members

        #region HidePopup

        /// <summary>
        /// Subscribes a HidePopup handler; as in every add_ method here, the lock is held from the
        /// Init check through recording the helper.
        /// </summary>
        public void add_HidePopup(_ICommandSplitPopupMenuEvents_HidePopupEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _ICommandSplitPopupMenuEvents_SinkHelper EventSinkHelper_var = new _ICommandSplitPopupMenuEvents_SinkHelper();
                System.Int32 cookie_var;
                // A helper is recorded only after this succeeds, so every stored helper has a
                // cookie for Unadvise.
                m_ConnectionPoint.Advise(EventSinkHelper_var, out cookie_var);
                EventSinkHelper_var.m_dwCookie = cookie_var;
                EventSinkHelper_var.m_HidePopupDelegate = EventSink_val;
                m_aEventSinkHelpers.Add(EventSinkHelper_var);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first helper whose HidePopup delegate equals the argument; unknown delegates
        /// and calls while idle leave everything unchanged.
        /// </summary>
        public void remove_HidePopup(_ICommandSplitPopupMenuEvents_HidePopupEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                System.Int32 len_var = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                System.Int32 i_var = 0;
                if (0 < len_var)
                {
                    do
                    {
                        _ICommandSplitPopupMenuEvents_SinkHelper EventSinkHelper_var = (_ICommandSplitPopupMenuEvents_SinkHelper)m_aEventSinkHelpers[i_var];
                        if (EventSinkHelper_var.m_HidePopupDelegate != null && EventSinkHelper_var.m_HidePopupDelegate.Equals(EventSink_val))
                        {
                            m_aEventSinkHelpers.RemoveAt(i_var);
                            m_ConnectionPoint.Unadvise(EventSinkHelper_var.m_dwCookie);

                            // len_var counts all popup helpers before removal; 1 means this was
                            // the last one, so the connection point is released.
                            if (len_var <= 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        i_var++;

                    }
                    while (i_var < len_var);
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #region ShowPopup

        /// <summary>
        /// Subscribes a ShowPopup handler with a fresh helper and cookie on the shared popup
        /// connection point.
        /// </summary>
        public void add_ShowPopup(_ICommandSplitPopupMenuEvents_ShowPopupEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _ICommandSplitPopupMenuEvents_SinkHelper EventSinkHelper_var = new _ICommandSplitPopupMenuEvents_SinkHelper();
                System.Int32 cookie_var;
                m_ConnectionPoint.Advise(EventSinkHelper_var, out cookie_var);
                EventSinkHelper_var.m_dwCookie = cookie_var;
                EventSinkHelper_var.m_ShowPopupDelegate = EventSink_val;
                m_aEventSinkHelpers.Add(EventSinkHelper_var);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one ShowPopup subscription. Example: with helpers [ShowPopup P, Click C,
        /// ShowPopup P], remove_ShowPopup(P) removes index 0 only, leaving [Click C, ShowPopup P]
        /// and the point held.
        /// </summary>
        public void remove_ShowPopup(_ICommandSplitPopupMenuEvents_ShowPopupEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                System.Int32 len_var = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                System.Int32 i_var = 0;
                if (0 < len_var)
                {
                    do
                    {
                        _ICommandSplitPopupMenuEvents_SinkHelper EventSinkHelper_var = (_ICommandSplitPopupMenuEvents_SinkHelper)m_aEventSinkHelpers[i_var];
                        if (EventSinkHelper_var.m_ShowPopupDelegate != null && EventSinkHelper_var.m_ShowPopupDelegate.Equals(EventSink_val))
                        {
                            m_aEventSinkHelpers.RemoveAt(i_var);
                            m_ConnectionPoint.Unadvise(EventSinkHelper_var.m_dwCookie);

                            if (len_var <= 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        i_var++;

                    }
                    while (i_var < len_var);
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #region ContextClick

        /// <summary>
        /// Subscribes a ContextClick handler for the popup events; it is separate from the menu bar
        /// provider's ContextClick, which uses a different connection point and helper type.
        /// </summary>
        public void add_ContextClick(_ICommandSplitPopupMenuEvents_ContextClickEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _ICommandSplitPopupMenuEvents_SinkHelper EventSinkHelper_var = new _ICommandSplitPopupMenuEvents_SinkHelper();
                System.Int32 cookie_var;
                m_ConnectionPoint.Advise(EventSinkHelper_var, out cookie_var);
                EventSinkHelper_var.m_dwCookie = cookie_var;
                EventSinkHelper_var.m_ContextClickDelegate = EventSink_val;
                m_aEventSinkHelpers.Add(EventSinkHelper_var);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes the first popup ContextClick subscription equal to the argument and unadvises
        /// its cookie.
        /// </summary>
        public void remove_ContextClick(_ICommandSplitPopupMenuEvents_ContextClickEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                System.Int32 len_var = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                System.Int32 i_var = 0;
                if (0 < len_var)
                {
                    do
                    {
                        _ICommandSplitPopupMenuEvents_SinkHelper EventSinkHelper_var = (_ICommandSplitPopupMenuEvents_SinkHelper)m_aEventSinkHelpers[i_var];
                        if (EventSinkHelper_var.m_ContextClickDelegate != null && EventSinkHelper_var.m_ContextClickDelegate.Equals(EventSink_val))
                        {
                            m_aEventSinkHelpers.RemoveAt(i_var);
                            m_ConnectionPoint.Unadvise(EventSinkHelper_var.m_dwCookie);

                            // Released only when no popup subscription of any kind remains.
                            if (len_var <= 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        i_var++;

                    }
                    while (i_var < len_var);
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #region Highlight

        /// <summary>
        /// Subscribes a Highlight handler; duplicates are allowed and each gets its own cookie.
        /// </summary>
        public void add_Highlight(_ICommandSplitPopupMenuEvents_HighlightEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _ICommandSplitPopupMenuEvents_SinkHelper EventSinkHelper_var = new _ICommandSplitPopupMenuEvents_SinkHelper();
                System.Int32 cookie_var;
                m_ConnectionPoint.Advise(EventSinkHelper_var, out cookie_var);
                EventSinkHelper_var.m_dwCookie = cookie_var;
                EventSinkHelper_var.m_HighlightDelegate = EventSink_val;
                m_aEventSinkHelpers.Add(EventSinkHelper_var);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one Highlight subscription; the lock keeps an add_ on another thread from
        /// interleaving with the release of the point below.
        /// </summary>
        public void remove_Highlight(_ICommandSplitPopupMenuEvents_HighlightEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                System.Int32 len_var = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                System.Int32 i_var = 0;
                if (0 < len_var)
                {
                    do
                    {
                        _ICommandSplitPopupMenuEvents_SinkHelper EventSinkHelper_var = (_ICommandSplitPopupMenuEvents_SinkHelper)m_aEventSinkHelpers[i_var];
                        if (EventSinkHelper_var.m_HighlightDelegate != null && EventSinkHelper_var.m_HighlightDelegate.Equals(EventSink_val))
                        {
                            m_aEventSinkHelpers.RemoveAt(i_var);
                            m_ConnectionPoint.Unadvise(EventSinkHelper_var.m_dwCookie);

                            if (len_var <= 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        i_var++;

                    }
                    while (i_var < len_var);
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #region Click

        /// <summary>
        /// Subscribes a Click handler, the last of the five popup events, using the same
        /// advise-then-record order.
        /// </summary>
        public void add_Click(_ICommandSplitPopupMenuEvents_ClickEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _ICommandSplitPopupMenuEvents_SinkHelper EventSinkHelper_var = new _ICommandSplitPopupMenuEvents_SinkHelper();
                System.Int32 cookie_var;
                m_ConnectionPoint.Advise(EventSinkHelper_var, out cookie_var);
                EventSinkHelper_var.m_dwCookie = cookie_var;
                EventSinkHelper_var.m_ClickDelegate = EventSink_val;
                m_aEventSinkHelpers.Add(EventSinkHelper_var);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes one Click subscription; when it was the final helper, the provider returns to
        /// the idle state and the next add_ of any popup event calls Init.
        /// </summary>
        public void remove_Click(_ICommandSplitPopupMenuEvents_ClickEventHandler EventSink_val)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                System.Int32 len_var = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
                System.Int32 i_var = 0;
                if (0 < len_var)
                {
                    do
                    {
                        _ICommandSplitPopupMenuEvents_SinkHelper EventSinkHelper_var = (_ICommandSplitPopupMenuEvents_SinkHelper)m_aEventSinkHelpers[i_var];
                        if (EventSinkHelper_var.m_ClickDelegate != null && EventSinkHelper_var.m_ClickDelegate.Equals(EventSink_val))
                        {
                            m_aEventSinkHelpers.RemoveAt(i_var);
                            m_ConnectionPoint.Unadvise(EventSinkHelper_var.m_dwCookie);

                            if (len_var <= 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                        i_var++;

                    }
                    while (i_var < len_var);
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        #endregion

        #endregion

        #region Constructor, Destructor
        /// <summary>
        /// Only stores the container and defers the connection point lookup to the first add_ call;
        /// an object that does not implement the connection point container interface makes this
        /// cast throw.
        /// </summary>
        public _ICommandSplitPopupMenuEvents_EventProvider(System.Object container)
        {
            m_ConnectionPointContainer = (System.Runtime.InteropServices.UCOMIConnectionPointContainer)container;
        }
        /// <summary>
        /// Runs Finalize directly and then suppresses the garbage collector's finalizer call for
        /// this object, so that logic runs once.
        /// </summary>
        public void Dispose()
        {
            Finalize();
            System.GC.SuppressFinalize(this);
        }

		#endregion
    }
}
