/*
 * Bridges COM connection-point events to .NET delegates for three event sources: a command tool
 * button, a popup menu bar and a customize-commands list. Each provider treats the object it is
 * built with as a connection-point container. On the first handler added, it looks up one
 * connection point for a fixed interface ID. Every add call creates a new sink helper holding a
 * single delegate, advises it to get a cookie, and keeps it in a list shared by all of that
 * provider's events. Remove calls find the matching helper and unadvise its cookie; once the last
 * helper goes, they release the connection point so the next add starts over. All add and remove
 * calls lock on the provider instance.
 */
using System;
using System.Runtime.InteropServices;
using System.Collections;
using System.Threading;

namespace BrileRix {

  internal sealed partial class _ICommandToolButtonEvents_EventProvider : _ICommandToolButtonEvents_Event, IDisposable
  {
    /// <summary>
    /// Source object passed to the constructor; only Init uses it, to locate the connection point.
    /// </summary>
    UCOMIConnectionPointContainer m_ConnectionPointContainer;
    /// <summary>
    /// Sink helpers for all events of this provider together, one per add call; null until the
    /// first add and again after the last remove.
    /// </summary>
    ArrayList m_aEventSinkHelpers;
    /// <summary>
    /// Null means not yet connected; each add method tests this field to decide whether Init must
    /// run first.
    /// </summary>
    UCOMIConnectionPoint m_ConnectionPoint;

    /// <summary>
    /// Asks the container for the connection point of the interface identified below and starts an
    /// empty helper list; it is called only under the lock, while m_ConnectionPoint is null.
    /// </summary>
    private void Init() {
      UCOMIConnectionPoint tmpConnectionPoint = null;
      // Interface ID of the event interface this provider listens on; the container must expose a
      // connection point for it.
      Guid tmpIID = new Guid(new byte[] {0xce,0x7f,0x2b,0x8e,0xd8,0x76,0x98,0x40,0xa3,0xf8,0x25,0xc6,0x3a,0x9c,0xad,0x7c});
      m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
      m_ConnectionPoint = tmpConnectionPoint;
      m_aEventSinkHelpers = new ArrayList();
    }

    /// <summary>
    /// Adds one subscription. Adding the same handler twice yields two helpers with separate
    /// cookies, and each one needs its own remove.
    /// </summary>
    public void add_HotKeyPress(_ICommandToolButtonEvents_HotKeyPressEventHandler eventHandler) {
      Monitor.Enter(this);
      try
      {
        if ((m_ConnectionPoint == null))
          Init();
        int cookie = 0;
       _ICommandToolButtonEvents_SinkHelper eventSinkHelper = new _ICommandToolButtonEvents_SinkHelper();
        // Advise runs before the helper is stored, so if it throws, the list never holds a helper
        // without a cookie.
        m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
        eventSinkHelper.m_dwCookie = cookie;
        // Only this one delegate is set; the helper's other event delegates stay null, which lets
        // the remove methods skip helpers that belong to other events.
        eventSinkHelper.m_HotKeyPressDelegate = eventHandler;
        m_aEventSinkHelpers.Add(eventSinkHelper);
      }
      finally {
        Monitor.Exit(this);
      }
    }

    /// <summary>
    /// Removes at most one subscription per call: the first helper whose HotKeyPress delegate
    /// equals the handler. A handler that was never added, or a provider that never connected,
    /// leaves everything unchanged.
    /// </summary>
    public void remove_HotKeyPress(_ICommandToolButtonEvents_HotKeyPressEventHandler eventHandler) {
      Monitor.Enter(this);
      try
      {
        int i;
        // n counts helpers of all events before removal, since they share one list.
        int n = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
        for (i = 0; (i < n); i = (i + 1)) {
          _ICommandToolButtonEvents_SinkHelper eventSinkHelper = ((_ICommandToolButtonEvents_SinkHelper)(m_aEventSinkHelpers[i]));
          if ((((eventSinkHelper.m_HotKeyPressDelegate != null) 
                && eventSinkHelper.m_HotKeyPressDelegate.Equals(eventHandler)) == true)) {
            m_aEventSinkHelpers.RemoveAt(i);
            m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
            // While other helpers remain listed, the connection point is kept. Example: adding
            // Click and Highlight handlers gives n = 2; removing Click unadvises its cookie and
            // stops here, and a later Highlight removal sees n = 1 and falls through.
            if ((n > 1))
              break;
            // Last helper gone: the COM reference is released and both fields are reset, so the
            // next add calls Init again.
            Marshal.ReleaseComObject(m_ConnectionPoint);
            m_ConnectionPoint = null;
            m_aEventSinkHelpers = null;
            break;
          }
        }
      }
      finally {
        Monitor.Exit(this);
      }
    }

    public void add_ContextClick(_ICommandToolButtonEvents_ContextClickEventHandler eventHandler) {
      Monitor.Enter(this);
      try
      {
        if ((m_ConnectionPoint == null))
          Init();
        int cookie = 0;
       _ICommandToolButtonEvents_SinkHelper eventSinkHelper = new _ICommandToolButtonEvents_SinkHelper();
        m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
        eventSinkHelper.m_dwCookie = cookie;
        eventSinkHelper.m_ContextClickDelegate = eventHandler;
        m_aEventSinkHelpers.Add(eventSinkHelper);
      }
      finally {
        Monitor.Exit(this);
      }
    }

    public void remove_ContextClick(_ICommandToolButtonEvents_ContextClickEventHandler eventHandler) {
      Monitor.Enter(this);
      try
      {
        int i;
        int n = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
        for (i = 0; (i < n); i = (i + 1)) {
          _ICommandToolButtonEvents_SinkHelper eventSinkHelper = ((_ICommandToolButtonEvents_SinkHelper)(m_aEventSinkHelpers[i]));
          if ((((eventSinkHelper.m_ContextClickDelegate != null) 
                && eventSinkHelper.m_ContextClickDelegate.Equals(eventHandler)) == true)) {
            m_aEventSinkHelpers.RemoveAt(i);
            m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
            if ((n > 1))
              break;
            Marshal.ReleaseComObject(m_ConnectionPoint);
            m_ConnectionPoint = null;
            m_aEventSinkHelpers = null;
            break;
          }
        }
      }
      finally {
        Monitor.Exit(this);
      }
    }

    public void add_Highlight(_ICommandToolButtonEvents_HighlightEventHandler eventHandler) {
      Monitor.Enter(this);
      try
      {
        if ((m_ConnectionPoint == null))
          Init();
        int cookie = 0;
       _ICommandToolButtonEvents_SinkHelper eventSinkHelper = new _ICommandToolButtonEvents_SinkHelper();
        m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
        eventSinkHelper.m_dwCookie = cookie;
        eventSinkHelper.m_HighlightDelegate = eventHandler;
        m_aEventSinkHelpers.Add(eventSinkHelper);
      }
      finally {
        Monitor.Exit(this);
      }
    }

    public void remove_Highlight(_ICommandToolButtonEvents_HighlightEventHandler eventHandler) {
      Monitor.Enter(this);
      try
      {
        int i;
        int n = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
        for (i = 0; (i < n); i = (i + 1)) {
          _ICommandToolButtonEvents_SinkHelper eventSinkHelper = ((_ICommandToolButtonEvents_SinkHelper)(m_aEventSinkHelpers[i]));
          if ((((eventSinkHelper.m_HighlightDelegate != null) 
                && eventSinkHelper.m_HighlightDelegate.Equals(eventHandler)) == true)) {
            m_aEventSinkHelpers.RemoveAt(i);
            m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
            if ((n > 1))
              break;
            Marshal.ReleaseComObject(m_ConnectionPoint);
            m_ConnectionPoint = null;
            m_aEventSinkHelpers = null;
            break;
          }
        }
      }
      finally {
        Monitor.Exit(this);
      }
    }

    public void add_Click(_ICommandToolButtonEvents_ClickEventHandler eventHandler) {
      Monitor.Enter(this);
      try
      {
        if ((m_ConnectionPoint == null))
          Init();
        int cookie = 0;
       _ICommandToolButtonEvents_SinkHelper eventSinkHelper = new _ICommandToolButtonEvents_SinkHelper();
        m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
        eventSinkHelper.m_dwCookie = cookie;
        eventSinkHelper.m_ClickDelegate = eventHandler;
        m_aEventSinkHelpers.Add(eventSinkHelper);
      }
      finally {
        Monitor.Exit(this);
      }
    }

    public void remove_Click(_ICommandToolButtonEvents_ClickEventHandler eventHandler) {
      Monitor.Enter(this);
      try
      {
        int i;
        int n = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
        for (i = 0; (i < n); i = (i + 1)) {
          _ICommandToolButtonEvents_SinkHelper eventSinkHelper = ((_ICommandToolButtonEvents_SinkHelper)(m_aEventSinkHelpers[i]));
          if ((((eventSinkHelper.m_ClickDelegate != null) 
                && eventSinkHelper.m_ClickDelegate.Equals(eventHandler)) == true)) {
            m_aEventSinkHelpers.RemoveAt(i);
            m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
            if ((n > 1))
              break;
            Marshal.ReleaseComObject(m_ConnectionPoint);
            m_ConnectionPoint = null;
            m_aEventSinkHelpers = null;
            break;
          }
        }
      }
      finally {
        Monitor.Exit(this);
      }
    }
    /// <summary>
    /// The cast queries the object for the container interface and throws if the object does not
    /// provide it; no connection is made until a handler is added.
    /// </summary>
    public _ICommandToolButtonEvents_EventProvider(object tmpObject) {
      m_ConnectionPointContainer = ((UCOMIConnectionPointContainer)(tmpObject));
    }
    /// <summary>
    /// GC.SuppressFinalize after the explicit call stops the garbage collector from running the
    /// finalizer a second time.
    /// </summary>
    public void Dispose() {
      this.Finalize();
      GC.SuppressFinalize(this);
    }
  }

  internal sealed partial class _ICommandBarPopupMenuBarEvents_EventProvider : _ICommandBarPopupMenuBarEvents_Event, IDisposable
  {
    /// <summary>
    /// Same connection-point pattern as the tool button provider, with a single ContextClick event
    /// and its own interface ID.
    /// </summary>
    UCOMIConnectionPointContainer m_ConnectionPointContainer;
    ArrayList m_aEventSinkHelpers;
    UCOMIConnectionPoint m_ConnectionPoint;
    private void Init() {
      UCOMIConnectionPoint tmpConnectionPoint = null;
      Guid tmpIID = new Guid(new byte[] {0x2f,0xef,0xfc,0xc7,0xee,0x40,0x7d,0x41,0x86,0x2b,0xa8,0x56,0xd4,0x85,0x0e,0xe5});
      m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
      m_ConnectionPoint = tmpConnectionPoint;
      m_aEventSinkHelpers = new ArrayList();
    }

    /// <summary>
    /// Connects lazily, then advises a new helper that carries only this ContextClick delegate.
    /// </summary>
    public void add_ContextClick(_ICommandBarPopupMenuBarEvents_ContextClickEventHandler eventHandler) {
      Monitor.Enter(this);
      try
      {
        if ((m_ConnectionPoint == null))
          Init();
        int cookie = 0;
       _ICommandBarPopupMenuBarEvents_SinkHelper eventSinkHelper = new _ICommandBarPopupMenuBarEvents_SinkHelper();
        m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
        eventSinkHelper.m_dwCookie = cookie;
        eventSinkHelper.m_ContextClickDelegate = eventHandler;
        m_aEventSinkHelpers.Add(eventSinkHelper);
      }
      finally {
        Monitor.Exit(this);
      }
    }

    /// <summary>
    /// Unadvises the first helper with an equal ContextClick delegate. Since this provider has one
    /// event, n is the number of ContextClick subscriptions, and the release happens only when n
    /// was 1.
    /// </summary>
    public void remove_ContextClick(_ICommandBarPopupMenuBarEvents_ContextClickEventHandler eventHandler) {
      Monitor.Enter(this);
      try
      {
        int i;
        int n = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
        for (i = 0; (i < n); i = (i + 1)) {
          _ICommandBarPopupMenuBarEvents_SinkHelper eventSinkHelper = ((_ICommandBarPopupMenuBarEvents_SinkHelper)(m_aEventSinkHelpers[i]));
          if ((((eventSinkHelper.m_ContextClickDelegate != null) 
                && eventSinkHelper.m_ContextClickDelegate.Equals(eventHandler)) == true)) {
            m_aEventSinkHelpers.RemoveAt(i);
            m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
            if ((n > 1))
              break;
            Marshal.ReleaseComObject(m_ConnectionPoint);
            m_ConnectionPoint = null;
            m_aEventSinkHelpers = null;
            break;
          }
        }
      }
      finally {
        Monitor.Exit(this);
      }
    }
    /// <summary>
    /// Stores the container only; Init runs on the first add_ContextClick.
    /// </summary>
    public _ICommandBarPopupMenuBarEvents_EventProvider(object tmpObject) {
      m_ConnectionPointContainer = ((UCOMIConnectionPointContainer)(tmpObject));
    }
    public void Dispose() {
      this.Finalize();
      GC.SuppressFinalize(this);
    }
  }

  internal sealed partial class _ICustomizeCommandsListEvents_EventProvider : _ICustomizeCommandsListEvents_Event, IDisposable
  {
    /// <summary>
    /// Customize-commands list provider, following the same pattern with one Click event.
    /// </summary>
    UCOMIConnectionPointContainer m_ConnectionPointContainer;
    ArrayList m_aEventSinkHelpers;
    UCOMIConnectionPoint m_ConnectionPoint;
    private void Init() {
      UCOMIConnectionPoint tmpConnectionPoint = null;
      // Interface ID for this provider's event interface, distinct from those of the other two
      // providers.
      Guid tmpIID = new Guid(new byte[] {0x93,0x6e,0x99,0xf4,0xec,0x4d,0x06,0x41,0x84,0x38,0x54,0xd8,0x97,0xdf,0xdb,0x5b});
      m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
      m_ConnectionPoint = tmpConnectionPoint;
      m_aEventSinkHelpers = new ArrayList();
    }

    /// <summary>
    /// The first call connects through Init; each call advises its own helper and receives its own
    /// cookie.
    /// </summary>
    public void add_Click(_ICustomizeCommandsListEvents_ClickEventHandler eventHandler) {
      Monitor.Enter(this);
      try
      {
        if ((m_ConnectionPoint == null))
          Init();
        int cookie = 0;
       _ICustomizeCommandsListEvents_SinkHelper eventSinkHelper = new _ICustomizeCommandsListEvents_SinkHelper();
        m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
        eventSinkHelper.m_dwCookie = cookie;
        eventSinkHelper.m_ClickDelegate = eventHandler;
        m_aEventSinkHelpers.Add(eventSinkHelper);
      }
      finally {
        Monitor.Exit(this);
      }
    }

    /// <summary>
    /// Matching uses delegate equality, so a separately created delegate for the same target and
    /// method also removes a subscription.
    /// </summary>
    public void remove_Click(_ICustomizeCommandsListEvents_ClickEventHandler eventHandler) {
      Monitor.Enter(this);
      try
      {
        int i;
        int n = (m_aEventSinkHelpers == null) ? 0 : m_aEventSinkHelpers.Count;
        for (i = 0; (i < n); i = (i + 1)) {
          _ICustomizeCommandsListEvents_SinkHelper eventSinkHelper = ((_ICustomizeCommandsListEvents_SinkHelper)(m_aEventSinkHelpers[i]));
          if ((((eventSinkHelper.m_ClickDelegate != null) 
                && eventSinkHelper.m_ClickDelegate.Equals(eventHandler)) == true)) {
            m_aEventSinkHelpers.RemoveAt(i);
            m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
            if ((n > 1))
              break;
            Marshal.ReleaseComObject(m_ConnectionPoint);
            m_ConnectionPoint = null;
            m_aEventSinkHelpers = null;
            break;
          }
        }
      }
      finally {
        Monitor.Exit(this);
      }
    }
    public _ICustomizeCommandsListEvents_EventProvider(object tmpObject) {
      m_ConnectionPointContainer = ((UCOMIConnectionPointContainer)(tmpObject));
    }
    /// <summary>
    /// Same disposal as the other providers: explicit cleanup, then the finalizer is suppressed.
    /// </summary>
    public void Dispose() {
      this.Finalize();
      GC.SuppressFinalize(this);
    }
  }
}
