/*
 * Bridges COM connection-point events to .NET delegates for three event interfaces, each handled
 * by its own provider class built on one shared pattern. A provider wraps a COM object cast to
 * UCOMIConnectionPointContainer and does nothing more until the first add_ call, which runs Init
 * to look up the connection point and create the list of sink helpers. Each add_ call advises a
 * new sink helper that holds one delegate and its cookie. Each remove_ call unadvises the first
 * helper whose delegate is equal to the handler, and releases the connection point when that
 * helper was the last one in the list. All add and remove calls on one provider lock on the
 * provider itself, so they run one at a time against the shared fields.
 */
namespace BrileRix
{
	using System;
	using System.Runtime.InteropServices;
	internal sealed partial class _ICommandEditEvents_EventProvider : _ICommandEditEvents_Event, IDisposable {
		/// <summary>
		/// COM object supplied to the constructor; it is only used by Init to find the connection
		/// point, so a provider that never gets an add_ call never touches it again.
		/// </summary>
		private UCOMIConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// One entry per successful add_ call across every event of this provider, not per event
		/// kind. It is null until Init runs and is set back to null when the last helper is
		/// removed, so readers must null-check it.
		/// </summary>
		private System.Collections.ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null means "not connected": add_ methods test it to decide whether Init must run, and
		/// the last removal sets it back to null after releasing it.
		/// </summary>
		private UCOMIConnectionPoint m_ConnectionPoint;
		/// <summary>
		/// Connects lazily: it is called only from add_ methods while the lock is held, and only
		/// when m_ConnectionPoint is null, so the lookup happens once per connected period.
		/// </summary>
		private void Init() {
			UCOMIConnectionPoint tmpConnectionPoint = null;
			// Interface ID of the event interface to look up in the container; FindConnectionPoint
			// takes it by ref as the COM signature requires.
			Guid guid = new Guid(new byte[] { 0x45, 0x8e, 0xea, 0xc1, 0x81, 0xac, 0x88, 0x49, 0xa1, 0x1e, 0xc2, 0x67, 0x00, 0x53, 0xb6, 0x82 });
			// If this call throws, the fields below are never assigned, m_ConnectionPoint stays
			// null, and the next add_ call retries Init.
			m_ConnectionPointContainer.FindConnectionPoint(ref guid, out tmpConnectionPoint);
			m_ConnectionPoint = tmpConnectionPoint;
			// A fresh list on every Init; the previous list was already set to null by the last
			// removal, so no helpers carry over between connected periods.
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}
		/// <summary>
		/// Subscribes a handler by creating a dedicated sink helper, advising it on the connection
		/// point and recording it. Adding the same handler twice makes two helpers with two
		/// cookies, so the handler is called twice per event and needs two removes.
		/// </summary>
		public void add_LostFocus(_ICommandEditEvents_LostFocusEventHandler handler) {
			// The provider instance is the lock for every add and remove, so Init, the list and
			// the connection point are never changed by two calls at once; the finally block
			// releases it even when Advise throws.
			System.Threading.Monitor.Enter(this);
			try { 
				// First subscription, or first one after the list was emptied: the connection
				// point must be (re)acquired before Advise can be called.
				if (m_ConnectionPoint == null)
					Init();
				_ICommandEditEvents_SinkHelper _ICommandEditEvents_SinkHelper1 = new _ICommandEditEvents_SinkHelper();
				int tmp = 0;
				// Advise runs before the helper is stored, so if it throws, nothing is added to
				// the list and the provider's state is unchanged apart from a possible Init.
				m_ConnectionPoint.Advise(_ICommandEditEvents_SinkHelper1, out tmp);
				// The cookie returned by Advise is the only key Unadvise accepts later, so it is
				// stored on the helper that the remove_ methods will find.
				_ICommandEditEvents_SinkHelper1.m_dwCookie = tmp;
				_ICommandEditEvents_SinkHelper1.m_LostFocusDelegate = handler;
				// From this point the helper counts toward the list size that the remove_ methods
				// use to decide when to release the connection point.
				m_aEventSinkHelpers.Add(_ICommandEditEvents_SinkHelper1);
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Unsubscribes by scanning the helpers in insertion order and removing only the first
		/// whose LostFocus delegate equals the handler. Delegate equality compares target and
		/// method, so a different but equivalent handler instance still matches. A handler that is
		/// not found, or a call with no subscriptions, leaves everything unchanged.
		/// </summary>
		public void remove_LostFocus(_ICommandEditEvents_LostFocusEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				// Count taken before any removal; it covers helpers for all events. A null list
				// (never initialised, or emptied) gives zero and skips the loop, so no connection
				// point is created here.
				int intI = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				int intJ = 0;
				if (0 < intI) {
					do {
						_ICommandEditEvents_SinkHelper _ICommandEditEvents_SinkHelper2 = (_ICommandEditEvents_SinkHelper)m_aEventSinkHelpers[intJ];
						// The null check skips helpers that hold no delegate in this field, such
						// as those added for other events; a null handler therefore never matches.
						if ( _ICommandEditEvents_SinkHelper2.m_LostFocusDelegate != null && ( _ICommandEditEvents_SinkHelper2.m_LostFocusDelegate.Equals(handler)?1:0) != 0)  {
							// The helper is taken out of the list before Unadvise; the loop then
							// breaks at once, so the shifted indexes are never read.
							m_aEventSinkHelpers.RemoveAt(intJ);
							m_ConnectionPoint.Unadvise(_ICommandEditEvents_SinkHelper2.m_dwCookie);
							// Example: with 3 helpers (say LostFocus, Click, KeyUp), removing
							// LostFocus gives intI 3, so the method stops here and the connection
							// point stays open for the other 2.
							if (intI > 1)
								break;
							// Reached only when intI was 1, so the list is now empty: the runtime
							// callable wrapper of the connection point is released.
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							// Resetting both fields returns the provider to its unconnected state,
							// so a later add_ call runs Init again and gets a fresh connection
							// point and list.
							m_aEventSinkHelpers = null;
							break;
						}
						intJ++;
					} while (intJ < intI);
				}
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}
		/// <summary>
		/// Same flow as add_LostFocus, but the handler is stored in the GotFocus field, which is
		/// the only field remove_GotFocus compares.
		/// </summary>
		public void add_GotFocus(_ICommandEditEvents_GotFocusEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				if (m_ConnectionPoint == null)
					Init();
				_ICommandEditEvents_SinkHelper _ICommandEditEvents_SinkHelper1 = new _ICommandEditEvents_SinkHelper();
				int tmp = 0;
				m_ConnectionPoint.Advise(_ICommandEditEvents_SinkHelper1, out tmp);
				_ICommandEditEvents_SinkHelper1.m_dwCookie = tmp;
				_ICommandEditEvents_SinkHelper1.m_GotFocusDelegate = handler;
				m_aEventSinkHelpers.Add(_ICommandEditEvents_SinkHelper1);
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Removes the first helper whose GotFocus delegate equals the handler; helpers for other
		/// events still count toward intI and keep the connection point open.
		/// </summary>
		public void remove_GotFocus(_ICommandEditEvents_GotFocusEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				int intI = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				int intJ = 0;
				if (0 < intI) {
					do {
						_ICommandEditEvents_SinkHelper _ICommandEditEvents_SinkHelper2 = (_ICommandEditEvents_SinkHelper)m_aEventSinkHelpers[intJ];
						if ( _ICommandEditEvents_SinkHelper2.m_GotFocusDelegate != null && ( _ICommandEditEvents_SinkHelper2.m_GotFocusDelegate.Equals(handler)?1:0) != 0)  {
							m_aEventSinkHelpers.RemoveAt(intJ);
							m_ConnectionPoint.Unadvise(_ICommandEditEvents_SinkHelper2.m_dwCookie);
							if (intI > 1)
								break;
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
						intJ++;
					} while (intJ < intI);
				}
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}
		/// <summary>
		/// Subscribes a ContextClick handler through its own helper and cookie; the helper shares
		/// the one connection point and list with every other event of this provider.
		/// </summary>
		public void add_ContextClick(_ICommandEditEvents_ContextClickEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				if (m_ConnectionPoint == null)
					Init();
				_ICommandEditEvents_SinkHelper _ICommandEditEvents_SinkHelper1 = new _ICommandEditEvents_SinkHelper();
				int tmp = 0;
				m_ConnectionPoint.Advise(_ICommandEditEvents_SinkHelper1, out tmp);
				_ICommandEditEvents_SinkHelper1.m_dwCookie = tmp;
				_ICommandEditEvents_SinkHelper1.m_ContextClickDelegate = handler;
				m_aEventSinkHelpers.Add(_ICommandEditEvents_SinkHelper1);
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Removes one ContextClick subscription. Example: with 2 helpers that both hold the same
		/// ContextClick handler, the first call removes index 0 and breaks since intI is 2; a
		/// second call finds intI 1, removes the last helper and releases the connection point.
		/// </summary>
		public void remove_ContextClick(_ICommandEditEvents_ContextClickEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				int intI = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				int intJ = 0;
				if (0 < intI) {
					do {
						_ICommandEditEvents_SinkHelper _ICommandEditEvents_SinkHelper2 = (_ICommandEditEvents_SinkHelper)m_aEventSinkHelpers[intJ];
						if ( _ICommandEditEvents_SinkHelper2.m_ContextClickDelegate != null && ( _ICommandEditEvents_SinkHelper2.m_ContextClickDelegate.Equals(handler)?1:0) != 0)  {
							m_aEventSinkHelpers.RemoveAt(intJ);
							m_ConnectionPoint.Unadvise(_ICommandEditEvents_SinkHelper2.m_dwCookie);
							if (intI > 1)
								break;
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
						intJ++;
					} while (intJ < intI);
				}
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}
		/// <summary>
		/// Subscribes a KeyUp handler; if Init or Advise throws, the exception reaches the caller
		/// after the lock is released and no helper is recorded.
		/// </summary>
		public void add_KeyUp(_ICommandEditEvents_KeyUpEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				if (m_ConnectionPoint == null)
					Init();
				_ICommandEditEvents_SinkHelper _ICommandEditEvents_SinkHelper1 = new _ICommandEditEvents_SinkHelper();
				int tmp = 0;
				m_ConnectionPoint.Advise(_ICommandEditEvents_SinkHelper1, out tmp);
				_ICommandEditEvents_SinkHelper1.m_dwCookie = tmp;
				_ICommandEditEvents_SinkHelper1.m_KeyUpDelegate = handler;
				m_aEventSinkHelpers.Add(_ICommandEditEvents_SinkHelper1);
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Removes the first matching KeyUp helper; when no helper matches, the loop ends after
		/// intI steps without calling Unadvise.
		/// </summary>
		public void remove_KeyUp(_ICommandEditEvents_KeyUpEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				int intI = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				int intJ = 0;
				if (0 < intI) {
					do {
						_ICommandEditEvents_SinkHelper _ICommandEditEvents_SinkHelper2 = (_ICommandEditEvents_SinkHelper)m_aEventSinkHelpers[intJ];
						if ( _ICommandEditEvents_SinkHelper2.m_KeyUpDelegate != null && ( _ICommandEditEvents_SinkHelper2.m_KeyUpDelegate.Equals(handler)?1:0) != 0)  {
							m_aEventSinkHelpers.RemoveAt(intJ);
							m_ConnectionPoint.Unadvise(_ICommandEditEvents_SinkHelper2.m_dwCookie);
							if (intI > 1)
								break;
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
						intJ++;
					} while (intJ < intI);
				}
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}
		/// <summary>
		/// Subscribes a KeyPress handler with a new helper, advised and recorded while the provider
		/// lock is held.
		/// </summary>
		public void add_KeyPress(_ICommandEditEvents_KeyPressEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				if (m_ConnectionPoint == null)
					Init();
				_ICommandEditEvents_SinkHelper _ICommandEditEvents_SinkHelper1 = new _ICommandEditEvents_SinkHelper();
				int tmp = 0;
				m_ConnectionPoint.Advise(_ICommandEditEvents_SinkHelper1, out tmp);
				_ICommandEditEvents_SinkHelper1.m_dwCookie = tmp;
				_ICommandEditEvents_SinkHelper1.m_KeyPressDelegate = handler;
				m_aEventSinkHelpers.Add(_ICommandEditEvents_SinkHelper1);
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Removes the first helper holding an equal KeyPress delegate, then unadvises it with its
		/// stored cookie.
		/// </summary>
		public void remove_KeyPress(_ICommandEditEvents_KeyPressEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				int intI = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				int intJ = 0;
				if (0 < intI) {
					do {
						_ICommandEditEvents_SinkHelper _ICommandEditEvents_SinkHelper2 = (_ICommandEditEvents_SinkHelper)m_aEventSinkHelpers[intJ];
						if ( _ICommandEditEvents_SinkHelper2.m_KeyPressDelegate != null && ( _ICommandEditEvents_SinkHelper2.m_KeyPressDelegate.Equals(handler)?1:0) != 0)  {
							m_aEventSinkHelpers.RemoveAt(intJ);
							m_ConnectionPoint.Unadvise(_ICommandEditEvents_SinkHelper2.m_dwCookie);
							if (intI > 1)
								break;
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
						intJ++;
					} while (intJ < intI);
				}
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}
		/// <summary>
		/// Subscribes a KeyDown handler; the connection point is created first if no subscriptions
		/// are active.
		/// </summary>
		public void add_KeyDown(_ICommandEditEvents_KeyDownEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				if (m_ConnectionPoint == null)
					Init();
				_ICommandEditEvents_SinkHelper _ICommandEditEvents_SinkHelper1 = new _ICommandEditEvents_SinkHelper();
				int tmp = 0;
				m_ConnectionPoint.Advise(_ICommandEditEvents_SinkHelper1, out tmp);
				_ICommandEditEvents_SinkHelper1.m_dwCookie = tmp;
				_ICommandEditEvents_SinkHelper1.m_KeyDownDelegate = handler;
				m_aEventSinkHelpers.Add(_ICommandEditEvents_SinkHelper1);
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Removes the first matching KeyDown helper and tears down the connection when it was the
		/// only helper left.
		/// </summary>
		public void remove_KeyDown(_ICommandEditEvents_KeyDownEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				int intI = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				int intJ = 0;
				if (0 < intI) {
					do {
						_ICommandEditEvents_SinkHelper _ICommandEditEvents_SinkHelper2 = (_ICommandEditEvents_SinkHelper)m_aEventSinkHelpers[intJ];
						if ( _ICommandEditEvents_SinkHelper2.m_KeyDownDelegate != null && ( _ICommandEditEvents_SinkHelper2.m_KeyDownDelegate.Equals(handler)?1:0) != 0)  {
							m_aEventSinkHelpers.RemoveAt(intJ);
							m_ConnectionPoint.Unadvise(_ICommandEditEvents_SinkHelper2.m_dwCookie);
							if (intI > 1)
								break;
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
						intJ++;
					} while (intJ < intI);
				}
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}
		/// <summary>
		/// Subscribes a Change handler on the shared connection point of this provider.
		/// </summary>
		public void add_Change(_ICommandEditEvents_ChangeEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				if (m_ConnectionPoint == null)
					Init();
				_ICommandEditEvents_SinkHelper _ICommandEditEvents_SinkHelper1 = new _ICommandEditEvents_SinkHelper();
				int tmp = 0;
				m_ConnectionPoint.Advise(_ICommandEditEvents_SinkHelper1, out tmp);
				_ICommandEditEvents_SinkHelper1.m_dwCookie = tmp;
				_ICommandEditEvents_SinkHelper1.m_ChangeDelegate = handler;
				m_aEventSinkHelpers.Add(_ICommandEditEvents_SinkHelper1);
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Removes the first helper whose Change delegate equals the handler; the intI check counts
		/// helpers of every event, not just Change.
		/// </summary>
		public void remove_Change(_ICommandEditEvents_ChangeEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				int intI = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				int intJ = 0;
				if (0 < intI) {
					do {
						_ICommandEditEvents_SinkHelper _ICommandEditEvents_SinkHelper2 = (_ICommandEditEvents_SinkHelper)m_aEventSinkHelpers[intJ];
						if ( _ICommandEditEvents_SinkHelper2.m_ChangeDelegate != null && ( _ICommandEditEvents_SinkHelper2.m_ChangeDelegate.Equals(handler)?1:0) != 0)  {
							m_aEventSinkHelpers.RemoveAt(intJ);
							m_ConnectionPoint.Unadvise(_ICommandEditEvents_SinkHelper2.m_dwCookie);
							if (intI > 1)
								break;
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
						intJ++;
					} while (intJ < intI);
				}
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}
		/// <summary>
		/// Subscribes a Highlight handler through a new sink helper and its cookie.
		/// </summary>
		public void add_Highlight(_ICommandEditEvents_HighlightEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				if (m_ConnectionPoint == null)
					Init();
				_ICommandEditEvents_SinkHelper _ICommandEditEvents_SinkHelper1 = new _ICommandEditEvents_SinkHelper();
				int tmp = 0;
				m_ConnectionPoint.Advise(_ICommandEditEvents_SinkHelper1, out tmp);
				_ICommandEditEvents_SinkHelper1.m_dwCookie = tmp;
				_ICommandEditEvents_SinkHelper1.m_HighlightDelegate = handler;
				m_aEventSinkHelpers.Add(_ICommandEditEvents_SinkHelper1);
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Removes the first matching Highlight helper and releases the connection point if the
		/// list is then empty.
		/// </summary>
		public void remove_Highlight(_ICommandEditEvents_HighlightEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				int intI = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				int intJ = 0;
				if (0 < intI) {
					do {
						_ICommandEditEvents_SinkHelper _ICommandEditEvents_SinkHelper2 = (_ICommandEditEvents_SinkHelper)m_aEventSinkHelpers[intJ];
						if ( _ICommandEditEvents_SinkHelper2.m_HighlightDelegate != null && ( _ICommandEditEvents_SinkHelper2.m_HighlightDelegate.Equals(handler)?1:0) != 0)  {
							m_aEventSinkHelpers.RemoveAt(intJ);
							m_ConnectionPoint.Unadvise(_ICommandEditEvents_SinkHelper2.m_dwCookie);
							if (intI > 1)
								break;
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
						intJ++;
					} while (intJ < intI);
				}
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}
		/// <summary>
		/// Subscribes a Click handler; like the other add_ methods, it does not check for an
		/// existing identical subscription.
		/// </summary>
		public void add_Click(_ICommandEditEvents_ClickEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				if (m_ConnectionPoint == null)
					Init();
				_ICommandEditEvents_SinkHelper _ICommandEditEvents_SinkHelper1 = new _ICommandEditEvents_SinkHelper();
				int tmp = 0;
				m_ConnectionPoint.Advise(_ICommandEditEvents_SinkHelper1, out tmp);
				_ICommandEditEvents_SinkHelper1.m_dwCookie = tmp;
				_ICommandEditEvents_SinkHelper1.m_ClickDelegate = handler;
				m_aEventSinkHelpers.Add(_ICommandEditEvents_SinkHelper1);
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Removes the first matching Click helper; later duplicates of the same handler stay
		/// subscribed.
		/// </summary>
		public void remove_Click(_ICommandEditEvents_ClickEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				int intI = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				int intJ = 0;
				if (0 < intI) {
					do {
						_ICommandEditEvents_SinkHelper _ICommandEditEvents_SinkHelper2 = (_ICommandEditEvents_SinkHelper)m_aEventSinkHelpers[intJ];
						if ( _ICommandEditEvents_SinkHelper2.m_ClickDelegate != null && ( _ICommandEditEvents_SinkHelper2.m_ClickDelegate.Equals(handler)?1:0) != 0)  {
							m_aEventSinkHelpers.RemoveAt(intJ);
							m_ConnectionPoint.Unadvise(_ICommandEditEvents_SinkHelper2.m_dwCookie);
							if (intI > 1)
								break;
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
						intJ++;
					} while (intJ < intI);
				}
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}
		/// <summary>
		/// The cast throws InvalidCastException if the object does not implement
		/// UCOMIConnectionPointContainer. No connection is made here; it waits for the first add_
		/// call.
		/// </summary>
		public _ICommandEditEvents_EventProvider(Object container) {
			m_ConnectionPointContainer = (UCOMIConnectionPointContainer)container;
		}

		/// <summary>
		/// Calls Finalize directly and then tells the runtime not to run the finalizer for this
		/// object, so that cleanup is not run a second time by the GC.
		/// </summary>
		public void Dispose() {
			Finalize();
			System.GC.SuppressFinalize(this);
		}

	}
	internal sealed partial class _ICustomizeImageEditEvents_EventProvider : _ICustomizeImageEditEvents_Event, IDisposable {
		/// <summary>
		/// Container used by Init to find this provider's single connection point.
		/// </summary>
		private UCOMIConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// Helpers for Change subscriptions; null while no subscription is active.
		/// </summary>
		private System.Collections.ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null whenever no subscription is active, which makes add_Change call Init.
		/// </summary>
		private UCOMIConnectionPoint m_ConnectionPoint;
		/// <summary>
		/// Same lazy lookup as in the other providers, with its own interface ID; it runs under the
		/// lock held by add_Change.
		/// </summary>
		private void Init() {
			UCOMIConnectionPoint tmpConnectionPoint = null;
			Guid guid = new Guid(new byte[] { 0x91, 0xb6, 0x90, 0xc8, 0xc8, 0x58, 0xf8, 0x46, 0x9d, 0x8c, 0xeb, 0x67, 0xae, 0x69, 0xb0, 0x7e });
			m_ConnectionPointContainer.FindConnectionPoint(ref guid, out tmpConnectionPoint);
			m_ConnectionPoint = tmpConnectionPoint;
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}
		/// <summary>
		/// Subscribes a Change handler. This provider has only this event, so every helper in the
		/// list holds a Change delegate.
		/// </summary>
		public void add_Change(_ICustomizeImageEditEvents_ChangeEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				if (m_ConnectionPoint == null)
					Init();
				_ICustomizeImageEditEvents_SinkHelper _ICustomizeImageEditEvents_SinkHelper1 = new _ICustomizeImageEditEvents_SinkHelper();
				int tmp = 0;
				m_ConnectionPoint.Advise(_ICustomizeImageEditEvents_SinkHelper1, out tmp);
				_ICustomizeImageEditEvents_SinkHelper1.m_dwCookie = tmp;
				_ICustomizeImageEditEvents_SinkHelper1.m_ChangeDelegate = handler;
				m_aEventSinkHelpers.Add(_ICustomizeImageEditEvents_SinkHelper1);
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// With only one event here, intI is exactly the number of Change subscriptions. Example:
		/// with one subscription, intI is 1, so removing it releases the connection point and
		/// resets both fields.
		/// </summary>
		public void remove_Change(_ICustomizeImageEditEvents_ChangeEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				int intI = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				int intJ = 0;
				if (0 < intI) {
					do {
						_ICustomizeImageEditEvents_SinkHelper _ICustomizeImageEditEvents_SinkHelper2 = (_ICustomizeImageEditEvents_SinkHelper)m_aEventSinkHelpers[intJ];
						if ( _ICustomizeImageEditEvents_SinkHelper2.m_ChangeDelegate != null && ( _ICustomizeImageEditEvents_SinkHelper2.m_ChangeDelegate.Equals(handler)?1:0) != 0)  {
							m_aEventSinkHelpers.RemoveAt(intJ);
							m_ConnectionPoint.Unadvise(_ICustomizeImageEditEvents_SinkHelper2.m_dwCookie);
							if (intI > 1)
								break;
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
						intJ++;
					} while (intJ < intI);
				}
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}
		/// <summary>
		/// Stores the container after the cast; nothing is connected until the first add_Change
		/// call.
		/// </summary>
		public _ICustomizeImageEditEvents_EventProvider(Object container) {
			m_ConnectionPointContainer = (UCOMIConnectionPointContainer)container;
		}

		/// <summary>
		/// Same disposal as the other providers: an explicit Finalize call followed by
		/// SuppressFinalize.
		/// </summary>
		public void Dispose() {
			Finalize();
			System.GC.SuppressFinalize(this);
		}

	}
	internal sealed partial class _ICommandStaticEvents_EventProvider : _ICommandStaticEvents_Event, IDisposable {
		/// <summary>
		/// Container from which Init gets the connection point for the two events of this provider.
		/// </summary>
		private UCOMIConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// Shared by ContextClick and Click helpers; its size decides when the connection point is
		/// released.
		/// </summary>
		private System.Collections.ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Single connection point for both events; null while no helpers exist.
		/// </summary>
		private UCOMIConnectionPoint m_ConnectionPoint;
		/// <summary>
		/// Looks up this provider's connection point by its own interface ID and starts an empty
		/// helper list.
		/// </summary>
		private void Init() {
			UCOMIConnectionPoint tmpConnectionPoint = null;
			Guid guid = new Guid(new byte[] { 0xcc, 0x4e, 0xd0, 0x52, 0xa7, 0x09, 0xf6, 0x4d, 0xb0, 0x08, 0xe8, 0x74, 0xae, 0x56, 0xad, 0x4e });
			m_ConnectionPointContainer.FindConnectionPoint(ref guid, out tmpConnectionPoint);
			m_ConnectionPoint = tmpConnectionPoint;
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}
		/// <summary>
		/// Subscribes a ContextClick handler; a Click subscription that is already active reuses
		/// the same connection point.
		/// </summary>
		public void add_ContextClick(_ICommandStaticEvents_ContextClickEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				if (m_ConnectionPoint == null)
					Init();
				_ICommandStaticEvents_SinkHelper _ICommandStaticEvents_SinkHelper1 = new _ICommandStaticEvents_SinkHelper();
				int tmp = 0;
				m_ConnectionPoint.Advise(_ICommandStaticEvents_SinkHelper1, out tmp);
				_ICommandStaticEvents_SinkHelper1.m_dwCookie = tmp;
				_ICommandStaticEvents_SinkHelper1.m_ContextClickDelegate = handler;
				m_aEventSinkHelpers.Add(_ICommandStaticEvents_SinkHelper1);
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Example: with one ContextClick and one Click helper, removing ContextClick sees intI 2
		/// and keeps the connection point open for Click.
		/// </summary>
		public void remove_ContextClick(_ICommandStaticEvents_ContextClickEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				int intI = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				int intJ = 0;
				if (0 < intI) {
					do {
						_ICommandStaticEvents_SinkHelper _ICommandStaticEvents_SinkHelper2 = (_ICommandStaticEvents_SinkHelper)m_aEventSinkHelpers[intJ];
						if ( _ICommandStaticEvents_SinkHelper2.m_ContextClickDelegate != null && ( _ICommandStaticEvents_SinkHelper2.m_ContextClickDelegate.Equals(handler)?1:0) != 0)  {
							m_aEventSinkHelpers.RemoveAt(intJ);
							m_ConnectionPoint.Unadvise(_ICommandStaticEvents_SinkHelper2.m_dwCookie);
							if (intI > 1)
								break;
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
						intJ++;
					} while (intJ < intI);
				}
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}
		/// <summary>
		/// Subscribes a Click handler with a new helper and cookie under the provider lock.
		/// </summary>
		public void add_Click(_ICommandStaticEvents_ClickEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				if (m_ConnectionPoint == null)
					Init();
				_ICommandStaticEvents_SinkHelper _ICommandStaticEvents_SinkHelper1 = new _ICommandStaticEvents_SinkHelper();
				int tmp = 0;
				m_ConnectionPoint.Advise(_ICommandStaticEvents_SinkHelper1, out tmp);
				_ICommandStaticEvents_SinkHelper1.m_dwCookie = tmp;
				_ICommandStaticEvents_SinkHelper1.m_ClickDelegate = handler;
				m_aEventSinkHelpers.Add(_ICommandStaticEvents_SinkHelper1);
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Removes the first matching Click helper; if it was the last helper of either event, the
		/// connection point is released and the provider returns to its unconnected state.
		/// </summary>
		public void remove_Click(_ICommandStaticEvents_ClickEventHandler handler) {
			System.Threading.Monitor.Enter(this);
			try { 
				int intI = m_aEventSinkHelpers == null ? 0 : m_aEventSinkHelpers.Count;
				int intJ = 0;
				if (0 < intI) {
					do {
						_ICommandStaticEvents_SinkHelper _ICommandStaticEvents_SinkHelper2 = (_ICommandStaticEvents_SinkHelper)m_aEventSinkHelpers[intJ];
						if ( _ICommandStaticEvents_SinkHelper2.m_ClickDelegate != null && ( _ICommandStaticEvents_SinkHelper2.m_ClickDelegate.Equals(handler)?1:0) != 0)  {
							m_aEventSinkHelpers.RemoveAt(intJ);
							m_ConnectionPoint.Unadvise(_ICommandStaticEvents_SinkHelper2.m_dwCookie);
							if (intI > 1)
								break;
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
						intJ++;
					} while (intJ < intI);
				}
			} 
			finally {
				System.Threading.Monitor.Exit(this);
			}
		}
		/// <summary>
		/// Casts and stores the container; the connection is deferred to the first add_ call.
		/// </summary>
		public _ICommandStaticEvents_EventProvider(Object container) {
			m_ConnectionPointContainer = (UCOMIConnectionPointContainer)container;
		}

		/// <summary>
		/// Runs Finalize and then suppresses the runtime finalizer for this instance.
		/// </summary>
		public void Dispose() {
			Finalize();
			System.GC.SuppressFinalize(this);
		}

	}
}
