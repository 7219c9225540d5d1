/*
 * Bridges COM connection-point events from three source interfaces to .NET delegates. Each
 * provider class wraps an object cast to UCOMIConnectionPointContainer. On the first handler
 * subscription, it looks up one connection point by interface GUID and creates the list of sink
 * helpers. Every add_ call creates a fresh sink helper holding one delegate, registers it with
 * Advise and stores the returned cookie. The matching remove_ call finds the first helper holding
 * an equal delegate and unregisters it with Unadvise. When that helper was the last one, it
 * releases the connection point so the next add starts over. All add and remove calls lock on the
 * provider instance.
 */
namespace BrileRix
{
    using System.Runtime.InteropServices;
    using System;
    
    
    internal sealed partial class _IPopupWindowFormEvents_EventProvider : BrileRix._IPopupWindowFormEvents_Event, IDisposable
    {
    	
    	/// <summary>
    	/// Set once by the constructor and never cleared; Init queries it each time the connection
    	/// point has to be looked up again.
    	/// </summary>
    	private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
    	/// <summary>
    	/// One sink helper per successful add, across all event kinds of this provider. It is null
    	/// both before the first add and after the last helper is removed, so every reader must
    	/// handle null.
    	/// </summary>
    	private System.Collections.ArrayList m_aEventSinkHelpers;
    	
    	/// <summary>
    	/// Null means "not connected": add_ methods test this field to decide whether Init must run
    	/// first. The remove_ path resets it to null after releasing the COM object.
    	/// </summary>
    	private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Lazily connects to the event source. It must run under the caller's lock, because it
        /// overwrites both the connection point and the helper list.
        /// </summary>
        private void Init()
        {
    		System.Runtime.InteropServices.UCOMIConnectionPoint tmp = null;
    		// The GUID of the outgoing event interface whose connection point is requested from
    		// the container.
    		System.Guid tmp2 = new System.Guid(new byte[] { 0xCF,
                                                            0xDB,
                                                            0x6D,
                                                            0xFF,
                                                            0x5C,
                                                            0xD5,
                                                            0x7C,
                                                            0x43,
                                                            0xAA,
                                                            0x83,
                                                            0xE5,
                                                            0xFB,
                                                            0xF7,
                                                            0x2E,
                                                            0x3F,
                                                            0x95 });
    		// If the container does not support this interface, FindConnectionPoint throws. The
    		// exception leaves both fields unchanged (still null), so a later add will simply try
    		// Init again.
    		m_ConnectionPointContainer.FindConnectionPoint(ref tmp2, out tmp);
    		m_ConnectionPoint = tmp;
    		// A new empty list replaces any earlier one. This is consistent because Init is only
    		// reached when the connection point is null, which is also when the list has been set
    		// to null.
    		m_aEventSinkHelpers = new System.Collections.ArrayList();
	    }

        // Add function for Resize
    	public void add_Resize(BrileRix._IPopupWindowFormEvents_ResizeEventHandler handler)
    	{
    		// Locking on this serializes every add_ and remove_ of this provider, so Init, Advise
    		// and the list update happen as one step.
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			// First subscription, or first one after the last handler was removed: connect
    			// before advising.
    			if (m_ConnectionPoint == null)
    			{
    				Init();
    			}
    			// Each subscription gets its own helper with only the Resize delegate set, so the
    			// other delegate fields stay null. The remove_ methods of other events rely on
    			// this to skip it.
    			BrileRix._IPopupWindowFormEvents_SinkHelper helper = new BrileRix._IPopupWindowFormEvents_SinkHelper();
    			int dwCookie = 0;
    			// Advise hooks the helper up as a sink on the COM side and hands back a cookie
    			// that is the only key Unadvise accepts later. If Advise throws, the helper is
    			// never stored and the finally block still releases the lock.
    			m_ConnectionPoint.Advise(helper, out dwCookie);
    			// The cookie is kept on the helper itself so remove_Resize can unregister exactly
    			// this sink.
    			helper.m_dwCookie = dwCookie;
    			helper.m_ResizeDelegate = handler;
    			// Adding the same handler twice yields two helpers and two COM sinks, so the
    			// handler is called twice per event until it is removed twice.
    			m_aEventSinkHelpers.Add(helper);
    		}
    		finally
    		{
    			// Runs even when Init or Advise throws, so a failed subscription never leaves the
    			// provider locked.
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Remove function for Resize
    	public void remove_Resize(BrileRix._IPopupWindowFormEvents_ResizeEventHandler handler)
    	{
    		// Same lock as the add_ methods, so the list cannot change while it is being searched
    		// and edited.
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			int i, cnt;
    			// A null list means nothing is subscribed (never connected, or already fully
    			// released). cnt becomes 0 and the loop does nothing, so removing an unknown
    			// handler is a silent no-op.
    			cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
    			for (i = 0; i < cnt; i++) 
    			{
    				BrileRix._IPopupWindowFormEvents_SinkHelper s = (BrileRix._IPopupWindowFormEvents_SinkHelper)m_aEventSinkHelpers[i];
    				// Helpers created for other events have a null Resize delegate and are
    				// skipped. Delegate equality compares target and method, so a new delegate
    				// built from the same method and instance still matches.
    				if (null != s.m_ResizeDelegate && true == s.m_ResizeDelegate.Equals(handler))
    				{
    					// Removal from the list comes first. The captured helper s is still used
    					// below for its cookie.
    					m_aEventSinkHelpers.RemoveAt(i);
    					// Ends the COM sink registration made by the matching Advise, using the
    					// cookie stored at add time.
    					m_ConnectionPoint.Unadvise(s.m_dwCookie);
    					// cnt is the count before removal, so cnt <= 1 means the list is now
    					// empty. Example: with two helpers, cnt is 2 and the connection point
    					// stays; removing the remaining one later sees cnt 1 and releases it.
    					if (cnt <= 1)
    					{
    						// Releases the runtime's reference to the connection point object once
    						// no sink is using it.
    						System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
    						m_ConnectionPoint = null;
    						// Nulling both fields returns the provider to its unconnected state,
    						// so the next add_ call runs Init again.
    						m_aEventSinkHelpers = null;
    					}
    					// Only the first matching helper is removed per call. This also stops the
    					// loop from reading past the shortened list.
    					break;
    				}
    			}
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Add function for ContextClick
    	public void add_ContextClick(BrileRix._IPopupWindowFormEvents_ContextClickEventHandler handler)
    	{
    		// ContextClick follows the same lock, lazy Init, Advise and cookie pattern as Resize,
    		// storing the handler in the helper's ContextClick slot.
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			if (m_ConnectionPoint == null)
    			{
    				Init();
    			}
    			BrileRix._IPopupWindowFormEvents_SinkHelper helper = new BrileRix._IPopupWindowFormEvents_SinkHelper();
    			int dwCookie = 0;
    			m_ConnectionPoint.Advise(helper, out dwCookie);
    			helper.m_dwCookie = dwCookie;
    			helper.m_ContextClickDelegate = handler;
    			m_aEventSinkHelpers.Add(helper);
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Remove function for ContextClick
    	public void remove_ContextClick(BrileRix._IPopupWindowFormEvents_ContextClickEventHandler handler)
    	{
    		// Removes the first helper whose ContextClick delegate equals handler. Helpers
    		// registered for other events are passed over because this slot is null in them.
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			int i, cnt;
    			cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
    			for (i = 0; i < cnt; i++) 
    			{
    				BrileRix._IPopupWindowFormEvents_SinkHelper s = (BrileRix._IPopupWindowFormEvents_SinkHelper)m_aEventSinkHelpers[i];
    				if (null != s.m_ContextClickDelegate && true == s.m_ContextClickDelegate.Equals(handler))
    				{
    					m_aEventSinkHelpers.RemoveAt(i);
    					m_ConnectionPoint.Unadvise(s.m_dwCookie);
    					// As with Resize, reaching an empty list disconnects completely.
    					if (cnt <= 1)
    					{
    						System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
    						m_ConnectionPoint = null;
    						m_aEventSinkHelpers = null;
    					}
    					break;
    				}
    			}
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Add function for ScrollHorizontal
    	public void add_ScrollHorizontal(BrileRix._IPopupWindowFormEvents_ScrollHorizontalEventHandler handler)
    	{
    		// Same subscription pattern, with the handler stored in the ScrollHorizontal slot of a
    		// new helper.
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			if (m_ConnectionPoint == null)
    			{
    				Init();
    			}
    			BrileRix._IPopupWindowFormEvents_SinkHelper helper = new BrileRix._IPopupWindowFormEvents_SinkHelper();
    			int dwCookie = 0;
    			m_ConnectionPoint.Advise(helper, out dwCookie);
    			helper.m_dwCookie = dwCookie;
    			helper.m_ScrollHorizontalDelegate = handler;
    			m_aEventSinkHelpers.Add(helper);
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Remove function for ScrollHorizontal
    	public void remove_ScrollHorizontal(BrileRix._IPopupWindowFormEvents_ScrollHorizontalEventHandler handler)
    	{
    		// Matches only on the ScrollHorizontal slot. An unmatched handler leaves the list and
    		// the connection untouched.
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			int i, cnt;
    			cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
    			for (i = 0; i < cnt; i++) 
    			{
    				BrileRix._IPopupWindowFormEvents_SinkHelper s = (BrileRix._IPopupWindowFormEvents_SinkHelper)m_aEventSinkHelpers[i];
    				if (null != s.m_ScrollHorizontalDelegate && true == s.m_ScrollHorizontalDelegate.Equals(handler))
    				{
    					m_aEventSinkHelpers.RemoveAt(i);
    					m_ConnectionPoint.Unadvise(s.m_dwCookie);
    					if (cnt <= 1)
    					{
    						System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
    						m_ConnectionPoint = null;
    						m_aEventSinkHelpers = null;
    					}
    					break;
    				}
    			}
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Add function for ScrollVertical
    	public void add_ScrollVertical(BrileRix._IPopupWindowFormEvents_ScrollVerticalEventHandler handler)
    	{
    		// Same subscription pattern, with the handler stored in the ScrollVertical slot of a
    		// new helper.
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			if (m_ConnectionPoint == null)
    			{
    				Init();
    			}
    			BrileRix._IPopupWindowFormEvents_SinkHelper helper = new BrileRix._IPopupWindowFormEvents_SinkHelper();
    			int dwCookie = 0;
    			m_ConnectionPoint.Advise(helper, out dwCookie);
    			helper.m_dwCookie = dwCookie;
    			helper.m_ScrollVerticalDelegate = handler;
    			m_aEventSinkHelpers.Add(helper);
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Remove function for ScrollVertical
    	public void remove_ScrollVertical(BrileRix._IPopupWindowFormEvents_ScrollVerticalEventHandler handler)
    	{
    		// Matches only on the ScrollVertical slot and removes at most one helper per call.
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			int i, cnt;
    			cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
    			for (i = 0; i < cnt; i++) 
    			{
    				BrileRix._IPopupWindowFormEvents_SinkHelper s = (BrileRix._IPopupWindowFormEvents_SinkHelper)m_aEventSinkHelpers[i];
    				if (null != s.m_ScrollVerticalDelegate && true == s.m_ScrollVerticalDelegate.Equals(handler))
    				{
    					m_aEventSinkHelpers.RemoveAt(i);
    					m_ConnectionPoint.Unadvise(s.m_dwCookie);
    					if (cnt <= 1)
    					{
    						System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
    						m_ConnectionPoint = null;
    						m_aEventSinkHelpers = null;
    					}
    					break;
    				}
    			}
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Add function for Show
    	public void add_Show(BrileRix._IPopupWindowFormEvents_ShowEventHandler handler)
    	{
    		// Same subscription pattern, with the handler stored in the Show slot of a new helper.
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			if (m_ConnectionPoint == null)
    			{
    				Init();
    			}
    			BrileRix._IPopupWindowFormEvents_SinkHelper helper = new BrileRix._IPopupWindowFormEvents_SinkHelper();
    			int dwCookie = 0;
    			m_ConnectionPoint.Advise(helper, out dwCookie);
    			helper.m_dwCookie = dwCookie;
    			helper.m_ShowDelegate = handler;
    			m_aEventSinkHelpers.Add(helper);
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Remove function for Show
    	public void remove_Show(BrileRix._IPopupWindowFormEvents_ShowEventHandler handler)
    	{
    		// Matches only on the Show slot. Show and Showing have separate slots, so removing one
    		// never touches the other.
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			int i, cnt;
    			cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
    			for (i = 0; i < cnt; i++) 
    			{
    				BrileRix._IPopupWindowFormEvents_SinkHelper s = (BrileRix._IPopupWindowFormEvents_SinkHelper)m_aEventSinkHelpers[i];
    				if (null != s.m_ShowDelegate && true == s.m_ShowDelegate.Equals(handler))
    				{
    					m_aEventSinkHelpers.RemoveAt(i);
    					m_ConnectionPoint.Unadvise(s.m_dwCookie);
    					if (cnt <= 1)
    					{
    						System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
    						m_ConnectionPoint = null;
    						m_aEventSinkHelpers = null;
    					}
    					break;
    				}
    			}
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Add function for Showing
    	public void add_Showing(BrileRix._IPopupWindowFormEvents_ShowingEventHandler handler)
    	{
    		// Same subscription pattern, with the handler stored in the Showing slot of a new
    		// helper.
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			if (m_ConnectionPoint == null)
    			{
    				Init();
    			}
    			BrileRix._IPopupWindowFormEvents_SinkHelper helper = new BrileRix._IPopupWindowFormEvents_SinkHelper();
    			int dwCookie = 0;
    			m_ConnectionPoint.Advise(helper, out dwCookie);
    			helper.m_dwCookie = dwCookie;
    			helper.m_ShowingDelegate = handler;
    			m_aEventSinkHelpers.Add(helper);
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Remove function for Showing
    	public void remove_Showing(BrileRix._IPopupWindowFormEvents_ShowingEventHandler handler)
    	{
    		// Matches only on the Showing slot and disconnects when the last helper of any event
    		// kind goes away.
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			int i, cnt;
    			cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
    			for (i = 0; i < cnt; i++) 
    			{
    				BrileRix._IPopupWindowFormEvents_SinkHelper s = (BrileRix._IPopupWindowFormEvents_SinkHelper)m_aEventSinkHelpers[i];
    				if (null != s.m_ShowingDelegate && true == s.m_ShowingDelegate.Equals(handler))
    				{
    					m_aEventSinkHelpers.RemoveAt(i);
    					m_ConnectionPoint.Unadvise(s.m_dwCookie);
    					if (cnt <= 1)
    					{
    						System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
    						m_ConnectionPoint = null;
    						m_aEventSinkHelpers = null;
    					}
    					break;
    				}
    			}
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Add function for Hide
    	public void add_Hide(BrileRix._IPopupWindowFormEvents_HideEventHandler handler)
    	{
    		// Same subscription pattern, with the handler stored in the Hide slot of a new helper.
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			if (m_ConnectionPoint == null)
    			{
    				Init();
    			}
    			BrileRix._IPopupWindowFormEvents_SinkHelper helper = new BrileRix._IPopupWindowFormEvents_SinkHelper();
    			int dwCookie = 0;
    			m_ConnectionPoint.Advise(helper, out dwCookie);
    			helper.m_dwCookie = dwCookie;
    			helper.m_HideDelegate = handler;
    			m_aEventSinkHelpers.Add(helper);
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Remove function for Hide
    	public void remove_Hide(BrileRix._IPopupWindowFormEvents_HideEventHandler handler)
    	{
    		// Matches only on the Hide slot and removes at most one helper per call.
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			int i, cnt;
    			cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
    			for (i = 0; i < cnt; i++) 
    			{
    				BrileRix._IPopupWindowFormEvents_SinkHelper s = (BrileRix._IPopupWindowFormEvents_SinkHelper)m_aEventSinkHelpers[i];
    				if (null != s.m_HideDelegate && true == s.m_HideDelegate.Equals(handler))
    				{
    					m_aEventSinkHelpers.RemoveAt(i);
    					m_ConnectionPoint.Unadvise(s.m_dwCookie);
    					if (cnt <= 1)
    					{
    						System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
    						m_ConnectionPoint = null;
    						m_aEventSinkHelpers = null;
    					}
    					break;
    				}
    			}
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Add function for Hiding
    	public void add_Hiding(BrileRix._IPopupWindowFormEvents_HidingEventHandler handler)
    	{
    		// Same subscription pattern, with the handler stored in the Hiding slot of a new
    		// helper.
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			if (m_ConnectionPoint == null)
    			{
    				Init();
    			}
    			BrileRix._IPopupWindowFormEvents_SinkHelper helper = new BrileRix._IPopupWindowFormEvents_SinkHelper();
    			int dwCookie = 0;
    			m_ConnectionPoint.Advise(helper, out dwCookie);
    			helper.m_dwCookie = dwCookie;
    			helper.m_HidingDelegate = handler;
    			m_aEventSinkHelpers.Add(helper);
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Remove function for Hiding
    	public void remove_Hiding(BrileRix._IPopupWindowFormEvents_HidingEventHandler handler)
    	{
    		// Matches only on the Hiding slot, the last of the eight event kinds this provider
    		// handles.
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			int i, cnt;
    			cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
    			for (i = 0; i < cnt; i++) 
    			{
    				BrileRix._IPopupWindowFormEvents_SinkHelper s = (BrileRix._IPopupWindowFormEvents_SinkHelper)m_aEventSinkHelpers[i];
    				if (null != s.m_HidingDelegate && true == s.m_HidingDelegate.Equals(handler))
    				{
    					m_aEventSinkHelpers.RemoveAt(i);
    					m_ConnectionPoint.Unadvise(s.m_dwCookie);
    					if (cnt <= 1)
    					{
    						System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
    						m_ConnectionPoint = null;
    						m_aEventSinkHelpers = null;
    					}
    					break;
    				}
    			}
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Constructor
    	public _IPopupWindowFormEvents_EventProvider(object objectWithConnectionPoints)
    	{
    		// The cast queries the object for the container interface and throws
    		// InvalidCastException if it is not supported. No connection is made here; that waits
    		// for the first add_ call.
    		m_ConnectionPointContainer = (System.Runtime.InteropServices.UCOMIConnectionPointContainer)objectWithConnectionPoints;
    	}

        // Dispose
        public void Dispose()
    	{
    		// Runs the finalization logic directly, so cleanup happens at a known point instead of
    		// whenever the GC gets to it.
    		Finalize();
    		// Suppressing finalization afterwards keeps the GC from running the same cleanup a
    		// second time.
    		System.GC.SuppressFinalize(this);
    	}
    }
    
    internal sealed partial class _ICommandWindowListEvents_EventProvider : BrileRix._ICommandWindowListEvents_Event, IDisposable
    {
    	
    	/// <summary>
    	/// Same role as in the popup-window provider: the container set by the constructor and used
    	/// by every Init call.
    	/// </summary>
    	private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
    	/// <summary>
    	/// Shared by the ContextClick, Highlight and Click subscriptions. It is null whenever no
    	/// handler is registered.
    	/// </summary>
    	private System.Collections.ArrayList m_aEventSinkHelpers;
    	
    	/// <summary>
    	/// Null until the first add_ call and again after the last handler is removed.
    	/// </summary>
    	private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Same lazy connection step as above, but for this provider's own event interface.
        /// </summary>
        private void Init()
        {
    		System.Runtime.InteropServices.UCOMIConnectionPoint tmp = null;
    		System.Guid tmp2 = new System.Guid(new byte[] { 0x28,
                                                            0x28,
                                                            0x36,
                                                            0x2C,
                                                            0x7B,
                                                            0xAB,
                                                            0x6B,
                                                            0x4E,
                                                            0x9E,
                                                            0x92,
                                                            0x08,
                                                            0x3B,
                                                            0x1A,
                                                            0x54,
                                                            0xD8,
                                                            0xC0 });
    		// Throws if the container lacks this connection point. The fields then stay null, so a
    		// later add retries.
    		m_ConnectionPointContainer.FindConnectionPoint(ref tmp2, out tmp);
    		m_ConnectionPoint = tmp;
    		m_aEventSinkHelpers = new System.Collections.ArrayList();
	    }

        // Add function for ContextClick
    	public void add_ContextClick(BrileRix._ICommandWindowListEvents_ContextClickEventHandler handler)
    	{
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			// The first subscription after construction or after full release connects here.
    			if (m_ConnectionPoint == null)
    			{
    				Init();
    			}
    			// A helper of this provider's own sink type, with only its ContextClick slot
    			// filled in.
    			BrileRix._ICommandWindowListEvents_SinkHelper helper = new BrileRix._ICommandWindowListEvents_SinkHelper();
    			int dwCookie = 0;
    			// The cookie returned here is the handle later passed to Unadvise.
    			m_ConnectionPoint.Advise(helper, out dwCookie);
    			helper.m_dwCookie = dwCookie;
    			helper.m_ContextClickDelegate = handler;
    			m_aEventSinkHelpers.Add(helper);
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Remove function for ContextClick
    	public void remove_ContextClick(BrileRix._ICommandWindowListEvents_ContextClickEventHandler handler)
    	{
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			int i, cnt;
    			// Null list means no subscriptions, so the loop is skipped.
    			cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
    			for (i = 0; i < cnt; i++) 
    			{
    				BrileRix._ICommandWindowListEvents_SinkHelper s = (BrileRix._ICommandWindowListEvents_SinkHelper)m_aEventSinkHelpers[i];
    				if (null != s.m_ContextClickDelegate && true == s.m_ContextClickDelegate.Equals(handler))
    				{
    					m_aEventSinkHelpers.RemoveAt(i);
    					m_ConnectionPoint.Unadvise(s.m_dwCookie);
    					// Count taken before RemoveAt: 1 means the helper just removed was the
    					// last one.
    					if (cnt <= 1)
    					{
    						System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
    						m_ConnectionPoint = null;
    						m_aEventSinkHelpers = null;
    					}
    					break;
    				}
    			}
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Add function for Highlight
    	public void add_Highlight(BrileRix._ICommandWindowListEvents_HighlightEventHandler handler)
    	{
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			// Same lazy connection as the other add_ methods of this provider.
    			if (m_ConnectionPoint == null)
    			{
    				Init();
    			}
    			BrileRix._ICommandWindowListEvents_SinkHelper helper = new BrileRix._ICommandWindowListEvents_SinkHelper();
    			int dwCookie = 0;
    			m_ConnectionPoint.Advise(helper, out dwCookie);
    			helper.m_dwCookie = dwCookie;
    			// Only the Highlight slot is set, so remove_Click and remove_ContextClick will
    			// skip this helper.
    			helper.m_HighlightDelegate = handler;
    			m_aEventSinkHelpers.Add(helper);
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Remove function for Highlight
    	public void remove_Highlight(BrileRix._ICommandWindowListEvents_HighlightEventHandler handler)
    	{
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			int i, cnt;
    			cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
    			for (i = 0; i < cnt; i++) 
    			{
    				BrileRix._ICommandWindowListEvents_SinkHelper s = (BrileRix._ICommandWindowListEvents_SinkHelper)m_aEventSinkHelpers[i];
    				// Only helpers created by add_Highlight can match here.
    				if (null != s.m_HighlightDelegate && true == s.m_HighlightDelegate.Equals(handler))
    				{
    					m_aEventSinkHelpers.RemoveAt(i);
    					m_ConnectionPoint.Unadvise(s.m_dwCookie);
    					if (cnt <= 1)
    					{
    						System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
    						m_ConnectionPoint = null;
    						m_aEventSinkHelpers = null;
    					}
    					break;
    				}
    			}
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Add function for Click
    	public void add_Click(BrileRix._ICommandWindowListEvents_ClickEventHandler handler)
    	{
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			if (m_ConnectionPoint == null)
    			{
    				Init();
    			}
    			BrileRix._ICommandWindowListEvents_SinkHelper helper = new BrileRix._ICommandWindowListEvents_SinkHelper();
    			int dwCookie = 0;
    			m_ConnectionPoint.Advise(helper, out dwCookie);
    			helper.m_dwCookie = dwCookie;
    			// Only the Click slot is set on this helper.
    			helper.m_ClickDelegate = handler;
    			m_aEventSinkHelpers.Add(helper);
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Remove function for Click
    	public void remove_Click(BrileRix._ICommandWindowListEvents_ClickEventHandler handler)
    	{
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			int i, cnt;
    			cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
    			for (i = 0; i < cnt; i++) 
    			{
    				BrileRix._ICommandWindowListEvents_SinkHelper s = (BrileRix._ICommandWindowListEvents_SinkHelper)m_aEventSinkHelpers[i];
    				// The first equal Click delegate is removed. Duplicates need one remove call
    				// each.
    				if (null != s.m_ClickDelegate && true == s.m_ClickDelegate.Equals(handler))
    				{
    					m_aEventSinkHelpers.RemoveAt(i);
    					m_ConnectionPoint.Unadvise(s.m_dwCookie);
    					if (cnt <= 1)
    					{
    						System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
    						m_ConnectionPoint = null;
    						m_aEventSinkHelpers = null;
    					}
    					break;
    				}
    			}
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Constructor
    	public _ICommandWindowListEvents_EventProvider(object objectWithConnectionPoints)
    	{
    		// Casting to the container interface fails with InvalidCastException if the COM object
    		// does not expose it.
    		m_ConnectionPointContainer = (System.Runtime.InteropServices.UCOMIConnectionPointContainer)objectWithConnectionPoints;
    	}

        // Dispose
        public void Dispose()
    	{
    		// Explicit cleanup through the finalization path, followed by suppression so it does
    		// not run twice.
    		Finalize();
    		System.GC.SuppressFinalize(this);
    	}
    }
    
    internal sealed partial class _ICommandBarPopupBarEvents_EventProvider : BrileRix._ICommandBarPopupBarEvents_Event, IDisposable
    {
    	
    	/// <summary>
    	/// Container for the popup-bar event source; only ContextClick subscriptions use it in this
    	/// provider.
    	/// </summary>
    	private System.Runtime.InteropServices.UCOMIConnectionPointContainer m_ConnectionPointContainer;
    	/// <summary>
    	/// Holds ContextClick helpers only. It is null when none are registered.
    	/// </summary>
    	private System.Collections.ArrayList m_aEventSinkHelpers;
    	
    	/// <summary>
    	/// Null means not connected. Init fills it on the next add_ContextClick call.
    	/// </summary>
    	private System.Runtime.InteropServices.UCOMIConnectionPoint m_ConnectionPoint;

        private void Init()
        {
    		System.Runtime.InteropServices.UCOMIConnectionPoint tmp = null;
    		System.Guid tmp2 = new System.Guid(new byte[] { 0x46,
                                                            0x78,
                                                            0x74,
                                                            0xC4,
                                                            0x44,
                                                            0x6A,
                                                            0x82,
                                                            0x4E,
                                                            0xBD,
                                                            0x49,
                                                            0xAD,
                                                            0x45,
                                                            0x1C,
                                                            0x35,
                                                            0x20,
                                                            0xC3 });
    		// The looked-up connection point is assigned only after this call returns
    		// successfully.
    		m_ConnectionPointContainer.FindConnectionPoint(ref tmp2, out tmp);
    		m_ConnectionPoint = tmp;
    		m_aEventSinkHelpers = new System.Collections.ArrayList();
	    }

        // Add function for ContextClick
    	public void add_ContextClick(BrileRix._ICommandBarPopupBarEvents_ContextClickEventHandler handler)
    	{
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			if (m_ConnectionPoint == null)
    			{
    				Init();
    			}
    			BrileRix._ICommandBarPopupBarEvents_SinkHelper helper = new BrileRix._ICommandBarPopupBarEvents_SinkHelper();
    			int dwCookie = 0;
    			// Registers the new helper as a COM sink and obtains the cookie needed to undo it.
    			m_ConnectionPoint.Advise(helper, out dwCookie);
    			helper.m_dwCookie = dwCookie;
    			helper.m_ContextClickDelegate = handler;
    			m_aEventSinkHelpers.Add(helper);
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Remove function for ContextClick
    	public void remove_ContextClick(BrileRix._ICommandBarPopupBarEvents_ContextClickEventHandler handler)
    	{
    		System.Threading.Monitor.Enter(this);
    		try
    		{
    			int i, cnt;
    			cnt = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
    			for (i = 0; i < cnt; i++) 
    			{
    				BrileRix._ICommandBarPopupBarEvents_SinkHelper s = (BrileRix._ICommandBarPopupBarEvents_SinkHelper)m_aEventSinkHelpers[i];
    				// Since this provider has a single event kind, every stored helper has this
    				// slot set, but the null check is kept as in the other providers.
    				if (null != s.m_ContextClickDelegate && true == s.m_ContextClickDelegate.Equals(handler))
    				{
    					m_aEventSinkHelpers.RemoveAt(i);
    					m_ConnectionPoint.Unadvise(s.m_dwCookie);
    					// With one helper left before removal, the provider releases the
    					// connection point and returns to the unconnected state.
    					if (cnt <= 1)
    					{
    						System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
    						m_ConnectionPoint = null;
    						m_aEventSinkHelpers = null;
    					}
    					break;
    				}
    			}
    		}
    		finally
    		{
    			System.Threading.Monitor.Exit(this);
    		}
    	}

        // Constructor
    	public _ICommandBarPopupBarEvents_EventProvider(object objectWithConnectionPoints)
    	{
    		// Stores the container without connecting. Connection waits for the first
    		// subscription.
    		m_ConnectionPointContainer = (System.Runtime.InteropServices.UCOMIConnectionPointContainer)objectWithConnectionPoints;
    	}

        // Dispose
        public void Dispose()
    	{
    		// Runs the finalization cleanup now and then tells the GC not to repeat it.
    		Finalize();
    		System.GC.SuppressFinalize(this);
    	}
    }
}
