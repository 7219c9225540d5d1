/*
 * Forwards events raised through three event interfaces to delegates that callers store in public
 * fields, one field per event method. Each sink class implements its interface. Each interface
 * method checks its matching field and, if a delegate is set, calls it with the same arguments; if
 * not, the event is dropped without error. The internal constructors start every delegate at null
 * and the integer cookie at 0, so a sink does nothing until a caller fills its fields. The three
 * classes share no state.
 */
namespace BrileRix
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// ClassInterfaceType.None stops a class interface being generated, so COM clients see this
    /// sink only through the event interface it implements.
    /// </summary>
    [ClassInterface( ClassInterfaceType.None )]
    public sealed class _ICommandWindowListEvents_SinkHelper : _ICommandWindowListEvents
    {
        /// <summary>
        /// Assigning a field replaces any delegate already stored there; to reach more than one
        /// handler, store a combined delegate.
        /// </summary>
        public _ICommandWindowListEvents_ContextClickEventHandler m_ContextClickDelegate;

        public _ICommandWindowListEvents_HighlightEventHandler m_HighlightDelegate;

        public _ICommandWindowListEvents_ClickEventHandler m_ClickDelegate;

        /// <summary>
        /// Starts at 0 and is neither read nor changed by any code in these classes.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Passes both arguments through unchanged; with no delegate set, the call returns and
        /// nothing happens.
        /// </summary>
        public void ContextClick(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b)
        {
            if (null != m_ContextClickDelegate)
            {
                m_ContextClickDelegate(a, b);
                return;
            }
        }

        public void Highlight(BrileRix.CommandHighlightStateConstants a)
        {
            if (null != m_HighlightDelegate)
            {
                m_HighlightDelegate(a);
                return;
            }
        }

        public void Click()
        {
            if (null != m_ClickDelegate)
            {
                m_ClickDelegate();
                return;
            }
        }
        /// <summary>
        /// Internal, so only code in this assembly can create the sink; it starts with no handlers,
        /// so every event is ignored until a field is set.
        /// </summary>
        internal _ICommandWindowListEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_ContextClickDelegate = null;
            m_HighlightDelegate = null;
            m_ClickDelegate = null;
        }
    }
    /// <summary>
    /// Handles a single event, context click, with the same forward-or-ignore rule as the other
    /// sinks.
    /// </summary>
    [ClassInterface( ClassInterfaceType.None )]
    public sealed class _ICommandBarPopupBarEvents_SinkHelper : _ICommandBarPopupBarEvents
    {
        public _ICommandBarPopupBarEvents_ContextClickEventHandler m_ContextClickDelegate;

        public int m_dwCookie;

        public void ContextClick(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b)
        {
            if (null != m_ContextClickDelegate)
            {
                m_ContextClickDelegate(a, b);
                return;
            }
        }
        internal _ICommandBarPopupBarEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_ContextClickDelegate = null;
        }
    }
    /// <summary>
    /// Covers nine events, including focus, key and text change, each with its own delegate field;
    /// a handler set for one event receives no other event.
    /// </summary>
    [ClassInterface( ClassInterfaceType.None )]
    public sealed class _ICommandEditEvents_SinkHelper : _ICommandEditEvents
    {
        public _ICommandEditEvents_LostFocusEventHandler m_LostFocusDelegate;

        public _ICommandEditEvents_GotFocusEventHandler m_GotFocusDelegate;

        public _ICommandEditEvents_ContextClickEventHandler
          m_ContextClickDelegate;

        public _ICommandEditEvents_KeyUpEventHandler m_KeyUpDelegate;

        public _ICommandEditEvents_KeyPressEventHandler m_KeyPressDelegate;

        public _ICommandEditEvents_KeyDownEventHandler m_KeyDownDelegate;

        public _ICommandEditEvents_ChangeEventHandler m_ChangeDelegate;

        public _ICommandEditEvents_HighlightEventHandler m_HighlightDelegate;

        public _ICommandEditEvents_ClickEventHandler m_ClickDelegate;

        /// <summary>
        /// As with the other sinks, set to 0 at construction and otherwise unused here.
        /// </summary>
        public int m_dwCookie;

        public void LostFocus(BrileRix.CommandBarControl a)
        {
            if (null != m_LostFocusDelegate)
            {
                m_LostFocusDelegate(a);
                return;
            }
        }

        public void GotFocus(BrileRix.CommandBarControl a)
        {
            if (null != m_GotFocusDelegate)
            {
                m_GotFocusDelegate(a);
                return;
            }
        }

        public void ContextClick(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b)
        {
            if (null != m_ContextClickDelegate)
            {
                m_ContextClickDelegate(a, b);
                return;
            }
        }

        /// <summary>
        /// KeyUp and KeyDown both take two EventInteger arguments and forward them in the order
        /// received, while KeyPress takes only one.
        /// </summary>
        public void KeyUp(BrileRix.EventInteger a, BrileRix.EventInteger b)
        {
            if (null != m_KeyUpDelegate)
            {
                m_KeyUpDelegate(a, b);
                return;
            }
        }

        public void KeyPress(BrileRix.EventInteger a)
        {
            if (null != m_KeyPressDelegate)
            {
                m_KeyPressDelegate(a);
                return;
            }
        }

        public void KeyDown(BrileRix.EventInteger a, BrileRix.EventInteger b)
        {
            if (null != m_KeyDownDelegate)
            {
                m_KeyDownDelegate(a, b);
                return;
            }
        }

        /// <summary>
        /// The string and boolean wrappers go to the handler exactly as they arrived.
        /// </summary>
        public void Change(BrileRix.EventString a, BrileRix.EventBoolean b)
        {
            if (null != m_ChangeDelegate)
            {
                m_ChangeDelegate(a, b);
                return;
            }
        }

        public void Highlight(BrileRix.CommandHighlightStateConstants a)
        {
            if (null != m_HighlightDelegate)
            {
                m_HighlightDelegate(a);
                return;
            }
        }

        public void Click()
        {
            if (null != m_ClickDelegate)
            {
                m_ClickDelegate();
                return;
            }
        }
        /// <summary>
        /// These explicit nulls match the defaults C# already gives reference fields, so a new sink
        /// starts with no handlers either way.
        /// </summary>
        internal _ICommandEditEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_LostFocusDelegate = null;
            m_GotFocusDelegate = null;
            m_ContextClickDelegate = null;
            m_KeyUpDelegate = null;
            m_KeyPressDelegate = null;
            m_KeyDownDelegate = null;
            m_ChangeDelegate = null;
            m_HighlightDelegate = null;
            m_ClickDelegate = null;
        }
    }
}
