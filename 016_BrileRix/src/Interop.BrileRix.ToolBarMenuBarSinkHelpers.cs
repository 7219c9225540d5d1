/*
 * Two sealed sink classes receive event calls through the _ICommandBarToolBarEvents and
 * _ICommandBarMenuBarEvents interfaces and pass each call on to a matching delegate field. Both
 * classes have the same seven event methods and route them the same way. When the field for that
 * event holds a delegate, it is called with the incoming arguments unchanged. When the field is
 * null, the call does nothing. The fields are public, so code holding a sink sets them directly.
 */
namespace BrileRix
{
    using System.Runtime.InteropServices;
    using Microsoft.Win32;

    /// <summary>
    /// ClassInterfaceType.None stops COM interop from generating a class interface, so COM callers
    /// reach this object only through the event interface it implements.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _ICommandBarToolBarEvents_SinkHelper : _ICommandBarToolBarEvents
    {
        /// <summary>
        /// Each delegate field starts as null, which means the matching event is dropped; assigning
        /// a delegate is the only way for that event to reach managed code.
        /// </summary>
        public _ICommandBarToolBarEvents_FloatEventHandler m_FloatDelegate;
        public _ICommandBarToolBarEvents_DockEventHandler m_DockDelegate;
        public _ICommandBarToolBarEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _ICommandBarToolBarEvents_ShowEventHandler m_ShowDelegate;
        public _ICommandBarToolBarEvents_ShowingEventHandler m_ShowingDelegate;
        public _ICommandBarToolBarEvents_HideEventHandler m_HideDelegate;
        public _ICommandBarToolBarEvents_HidingEventHandler m_HidingDelegate;
        /// <summary>
        /// The constructor sets this to 0, and no method in this class reads or changes it.
        /// </summary>
        public int m_dwCookie;

        public void Float()
        {
            if (m_FloatDelegate != null)
            {
                m_FloatDelegate();
                return;
            }

        }
        public void Dock()
        {
            if (m_DockDelegate != null)
            {
                m_DockDelegate();
                return;
            }

        }
        /// <summary>
        /// ContextClick, Showing and Hiding take an EventBoolean as their second argument alongside
        /// the context or state value, and pass both to the delegate as received.
        /// </summary>
        public void ContextClick(ContextTypeConstants a, EventBoolean b)
        {
            if (m_ContextClickDelegate != null)
            {
                m_ContextClickDelegate(a, b);
                return;
            }

        }
        public void Show(VisibleStateChangedConstants a)
        {
            if (m_ShowDelegate != null)
            {
                m_ShowDelegate(a);
                return;
            }

        }
        public void Showing(VisibleStateChangedConstants a, EventBoolean b)
        {
            if (m_ShowingDelegate != null)
            {
                m_ShowingDelegate(a, b);
                return;
            }

        }
        public void Hide(VisibleStateChangedConstants a)
        {
            if (m_HideDelegate != null)
            {
                m_HideDelegate(a);
                return;
            }

        }
        public void Hiding(VisibleStateChangedConstants a, EventBoolean b)
        {
            if (m_HidingDelegate != null)
            {
                m_HidingDelegate(a, b);
                return;
            }

        }

        /// <summary>
        /// Because the constructor is internal, only code in this assembly can create a sink. Every
        /// delegate starts cleared, so a new sink ignores all events until handlers are assigned.
        /// </summary>
        internal _ICommandBarToolBarEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_FloatDelegate=null;
            m_DockDelegate=null;
            m_ContextClickDelegate=null;
            m_ShowDelegate=null;
            m_ShowingDelegate=null;
            m_HideDelegate=null;
            m_HidingDelegate=null;
        }

    }
    /// <summary>
    /// Same layout and dispatch as the toolbar sink above, but it implements
    /// _ICommandBarMenuBarEvents and uses its own delegate types, so a handler built for one sink
    /// type cannot be assigned to the other.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _ICommandBarMenuBarEvents_SinkHelper : _ICommandBarMenuBarEvents
    {
        public _ICommandBarMenuBarEvents_FloatEventHandler m_FloatDelegate;
        public _ICommandBarMenuBarEvents_DockEventHandler m_DockDelegate;
        public _ICommandBarMenuBarEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _ICommandBarMenuBarEvents_ShowEventHandler m_ShowDelegate;
        public _ICommandBarMenuBarEvents_ShowingEventHandler m_ShowingDelegate;
        public _ICommandBarMenuBarEvents_HideEventHandler m_HideDelegate;
        public _ICommandBarMenuBarEvents_HidingEventHandler m_HidingDelegate;
        public int m_dwCookie;

        public void Float()
        {
            if (m_FloatDelegate != null)
            {
                m_FloatDelegate();
                return;
            }

        }
        public void Dock()
        {
            if (m_DockDelegate != null)
            {
                m_DockDelegate();
                return;
            }

        }
        /// <summary>
        /// There is no try/catch here, so an exception thrown by the handler leaves this method and
        /// reaches whatever raised the event.
        /// </summary>
        public void ContextClick(ContextTypeConstants a, EventBoolean b)
        {
            if (m_ContextClickDelegate != null)
            {
                m_ContextClickDelegate(a, b);
                return;
            }

        }
        public void Show(VisibleStateChangedConstants a)
        {
            if (m_ShowDelegate != null)
            {
                m_ShowDelegate(a);
                return;
            }

        }
        public void Showing(VisibleStateChangedConstants a, EventBoolean b)
        {
            if (m_ShowingDelegate != null)
            {
                m_ShowingDelegate(a, b);
                return;
            }

        }
        public void Hide(VisibleStateChangedConstants a)
        {
            if (m_HideDelegate != null)
            {
                m_HideDelegate(a);
                return;
            }

        }
        public void Hiding(VisibleStateChangedConstants a, EventBoolean b)
        {
            if (m_HidingDelegate != null)
            {
                m_HidingDelegate(a, b);
                return;
            }

        }

        /// <summary>
        /// Starts with every handler null and the cookie at 0, matching the toolbar sink's starting
        /// state.
        /// </summary>
        internal _ICommandBarMenuBarEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_FloatDelegate=null;
            m_DockDelegate=null;
            m_ContextClickDelegate=null;
            m_ShowDelegate=null;
            m_ShowingDelegate=null;
            m_HideDelegate=null;
            m_HidingDelegate=null;
        }

    }
}
