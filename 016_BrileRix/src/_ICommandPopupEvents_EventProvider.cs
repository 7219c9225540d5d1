/*
 * Bridges .NET event subscriptions to a COM connection point so handlers for five popup events
 * (HidePopup, ShowPopup, ContextClick, Highlight, Click) receive calls from a COM source. The
 * constructor only stores the container; the first add runs Init, which looks up the connection
 * point and creates the sink list. Each add creates a new sink helper, registers it with Advise,
 * and keeps the returned cookie. Each remove finds the matching helper, calls Unadvise with that
 * cookie, and releases the connection point when the last helper goes. All ten add and remove
 * methods lock on this instance, so they never interleave.
 */
namespace BrileRix
{
	using System;
	using System.Reflection;
	using System.Runtime.InteropServices;
	using System.Collections;

	internal sealed partial class _ICommandPopupEvents_EventProvider : _ICommandPopupEvents_Event, IDisposable
	{
		/// <summary>
		/// Set once by the constructor and read only by Init to look up the connection point.
		/// </summary>
		UCOMIConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// Holds one sink helper per successful add, in the order the handlers were added. It is
		/// null before the first add and again after the last handler is removed.
		/// </summary>
		ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// A null value means there is no live subscription, which is how every add method decides
		/// to run Init again.
		/// </summary>
		UCOMIConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Asks the container for the connection point of the interface whose id is built from the
		/// byte array, then starts a fresh, empty sink list.
		/// </summary>
		void Init()
		{
			UCOMIConnectionPoint tmp = null;
			Guid tmp2 = new Guid(new byte[]{(byte)140,(byte)104,(byte)16,(byte)200,(byte)91,(byte)82,(byte)21,(byte)69,(byte)161,(byte)120,(byte)253,(byte)91,(byte)138,(byte)127,(byte)87,(byte)204});
			m_ConnectionPointContainer.FindConnectionPoint(ref tmp2, out tmp);
			m_ConnectionPoint = tmp;
			m_aEventSinkHelpers = new ArrayList();
		}
		/// <summary>
		/// Each call advises a new sink, even for a handler that is already registered. Adding one
		/// handler twice therefore makes two sinks with two cookies, and it takes two removes to
		/// detach both.
		/// </summary>
		public void add_HidePopup(_ICommandPopupEvents_HidePopupEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				_ICommandPopupEvents_SinkHelper tmp = new _ICommandPopupEvents_SinkHelper();
	
				int cookie = 0;
	
				m_ConnectionPoint.Advise(tmp, out cookie);
				// The cookie is kept on the helper because Unadvise in the remove methods needs it
				// to detach exactly this sink.
				tmp.m_dwCookie = cookie;
				tmp.m_HidePopupDelegate = handler;
				m_aEventSinkHelpers.Add(tmp);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Only the first helper whose HidePopup delegate equals the handler is detached, and the
		/// loop stops there.
		/// </summary>
		public void remove_HidePopup(_ICommandPopupEvents_HidePopupEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				int index = 0;
				// A missing list counts as zero entries, so removing before any add, or after the
				// connection point was released, does nothing.
				int count = (m_aEventSinkHelpers != null) ? m_aEventSinkHelpers.Count : 0;
				while (index < count)
				{
					_ICommandPopupEvents_SinkHelper tmp = (_ICommandPopupEvents_SinkHelper)m_aEventSinkHelpers[index];
					// Helpers created for the other events leave this delegate null, so they never
					// match here.
					if ((tmp.m_HidePopupDelegate != null) && (tmp.m_HidePopupDelegate.Equals(handler)))
					{
						m_aEventSinkHelpers.RemoveAt(index);
						m_ConnectionPoint.Unadvise(tmp.m_dwCookie);
						// count was taken before RemoveAt, so a value of 1 means the list is now
						// empty. For example, with a Click and a HidePopup sink, count is 2 and
						// the connection point stays open.
						if (count == 1)
						{
							//release the connection point.
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
					++index;
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same subscribe path as add_HidePopup, but the handler goes into the helper's ShowPopup
		/// slot.
		/// </summary>
		public void add_ShowPopup(_ICommandPopupEvents_ShowPopupEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				_ICommandPopupEvents_SinkHelper tmp = new _ICommandPopupEvents_SinkHelper();
	
				int cookie = 0;
	
				m_ConnectionPoint.Advise(tmp, out cookie);
				tmp.m_dwCookie = cookie;
				tmp.m_ShowPopupDelegate = handler;
				m_aEventSinkHelpers.Add(tmp);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same lookup and release rules as remove_HidePopup, matching only the ShowPopup slot.
		/// </summary>
		public void remove_ShowPopup(_ICommandPopupEvents_ShowPopupEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				int index = 0;
				int count = (m_aEventSinkHelpers != null) ? m_aEventSinkHelpers.Count : 0;
				while (index < count)
				{
					_ICommandPopupEvents_SinkHelper tmp = (_ICommandPopupEvents_SinkHelper)m_aEventSinkHelpers[index];
					if ((tmp.m_ShowPopupDelegate != null) && (tmp.m_ShowPopupDelegate.Equals(handler)))
					{
						m_aEventSinkHelpers.RemoveAt(index);
						m_ConnectionPoint.Unadvise(tmp.m_dwCookie);
						if (count == 1)
						{
							//release the connection point.
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
					++index;
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same subscribe path as add_HidePopup, storing the handler in the ContextClick slot.
		/// </summary>
		public void add_ContextClick(_ICommandPopupEvents_ContextClickEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				_ICommandPopupEvents_SinkHelper tmp = new _ICommandPopupEvents_SinkHelper();
	
				int cookie = 0;
	
				m_ConnectionPoint.Advise(tmp, out cookie);
				tmp.m_dwCookie = cookie;
				tmp.m_ContextClickDelegate = handler;
				m_aEventSinkHelpers.Add(tmp);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same lookup and release rules as remove_HidePopup, matching only the ContextClick slot.
		/// </summary>
		public void remove_ContextClick(_ICommandPopupEvents_ContextClickEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				int index = 0;
				int count = (m_aEventSinkHelpers != null) ? m_aEventSinkHelpers.Count : 0;
				while (index < count)
				{
					_ICommandPopupEvents_SinkHelper tmp = (_ICommandPopupEvents_SinkHelper)m_aEventSinkHelpers[index];
					if ((tmp.m_ContextClickDelegate != null) && (tmp.m_ContextClickDelegate.Equals(handler)))
					{
						m_aEventSinkHelpers.RemoveAt(index);
						m_ConnectionPoint.Unadvise(tmp.m_dwCookie);
						if (count == 1)
						{
							//release the connection point.
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
					++index;
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same subscribe path as add_HidePopup, storing the handler in the Highlight slot.
		/// </summary>
		public void add_Highlight(_ICommandPopupEvents_HighlightEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				_ICommandPopupEvents_SinkHelper tmp = new _ICommandPopupEvents_SinkHelper();
	
				int cookie = 0;
	
				m_ConnectionPoint.Advise(tmp, out cookie);
				tmp.m_dwCookie = cookie;
				tmp.m_HighlightDelegate = handler;
				m_aEventSinkHelpers.Add(tmp);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same lookup and release rules as remove_HidePopup, matching only the Highlight slot.
		/// </summary>
		public void remove_Highlight(_ICommandPopupEvents_HighlightEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				int index = 0;
				int count = (m_aEventSinkHelpers != null) ? m_aEventSinkHelpers.Count : 0;
				while (index < count)
				{
					_ICommandPopupEvents_SinkHelper tmp = (_ICommandPopupEvents_SinkHelper)m_aEventSinkHelpers[index];
					if ((tmp.m_HighlightDelegate != null) && (tmp.m_HighlightDelegate.Equals(handler)))
					{
						m_aEventSinkHelpers.RemoveAt(index);
						m_ConnectionPoint.Unadvise(tmp.m_dwCookie);
						if (count == 1)
						{
							//release the connection point.
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
					++index;
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same subscribe path as add_HidePopup, storing the handler in the Click slot.
		/// </summary>
		public void add_Click(_ICommandPopupEvents_ClickEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				_ICommandPopupEvents_SinkHelper tmp = new _ICommandPopupEvents_SinkHelper();
	
				int cookie = 0;
	
				m_ConnectionPoint.Advise(tmp, out cookie);
				tmp.m_dwCookie = cookie;
				tmp.m_ClickDelegate = handler;
				m_aEventSinkHelpers.Add(tmp);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same lookup and release rules as remove_HidePopup, matching only the Click slot.
		/// </summary>
		public void remove_Click(_ICommandPopupEvents_ClickEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				int index = 0;
				int count = (m_aEventSinkHelpers != null) ? m_aEventSinkHelpers.Count : 0;
				while (index < count)
				{
					_ICommandPopupEvents_SinkHelper tmp = (_ICommandPopupEvents_SinkHelper)m_aEventSinkHelpers[index];
					if ((tmp.m_ClickDelegate != null) && (tmp.m_ClickDelegate.Equals(handler)))
					{
						m_aEventSinkHelpers.RemoveAt(index);
						m_ConnectionPoint.Unadvise(tmp.m_dwCookie);
						if (count == 1)
						{
							//release the connection point.
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
					++index;
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}
		/// <summary>
		/// The argument must implement UCOMIConnectionPointContainer, or the cast throws
		/// InvalidCastException. No COM call happens until the first add.
		/// </summary>
		public _ICommandPopupEvents_EventProvider(Object container)
		{
			m_ConnectionPointContainer = (UCOMIConnectionPointContainer)container;
		}

		/// <summary>
		/// Reflection invocation of Finalize uses virtual dispatch, so any finalizer override on
		/// this object runs now. SuppressFinalize then keeps the garbage collector from running it
		/// a second time.
		/// </summary>
		public void Dispose()
		{
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
			GC.SuppressFinalize(this);
		}
	}
}
