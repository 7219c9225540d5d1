/*
 * Two sink classes receive event calls through the _ICommandPopupMenuEvents and
 * _ICommandComboBoxEvents interfaces and pass each call on to a matching public delegate field.
 * Code in this assembly creates a sink through its internal constructor, which starts with every
 * delegate null and the cookie at zero, and then assigns the delegates it wants raised. An event
 * whose delegate is still null is dropped without error, so a sink can be wired up before any
 * handler is set. Arguments reach the handler as received, with no checks.
 */
namespace BrileRix
{
    /// <summary>
    /// With ClassInterfaceType.None no class interface is generated for COM, so outside callers
    /// reach this object only through the event interface it implements.
    /// </summary>
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _ICommandPopupMenuEvents_SinkHelper : _ICommandPopupMenuEvents
    {
        /// <summary>
        /// Each event has its own delegate slot; a slot may hold a combined delegate, letting
        /// several handlers share one event.
        /// </summary>
        public _ICommandPopupMenuEvents_HidePopupEventHandler m_HidePopupDelegate;
        public _ICommandPopupMenuEvents_ShowPopupEventHandler m_ShowPopupDelegate;
        public _ICommandPopupMenuEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _ICommandPopupMenuEvents_HighlightEventHandler m_HighlightDelegate;
        public _ICommandPopupMenuEvents_ClickEventHandler m_ClickDelegate;
        /// <summary>
        /// This file only zeroes the cookie; it is public so owning code can keep a value alongside
        /// the sink.
        /// </summary>
        public int m_dwCookie;
        public void HidePopup()
        {
            // The null check turns an event with no subscriber into a no-op instead of a
            // NullReferenceException.
            if (m_HidePopupDelegate != null)
            {
                m_HidePopupDelegate();
            }
        }
        public void ShowPopup()
        {
            if (m_ShowPopupDelegate != null)
            {
                m_ShowPopupDelegate();
            }
        }
        /// <summary>
        /// Both arguments are forwarded in the same order and as the same objects, so the handler
        /// works on the instances the caller passed.
        /// </summary>
        public void ContextClick(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b)
        {
            if (m_ContextClickDelegate != null)
            {
                m_ContextClickDelegate(a, b);
            }
        }
        public void Highlight(BrileRix.CommandHighlightStateConstants a)
        {
            if (m_HighlightDelegate != null)
            {
                m_HighlightDelegate(a);
            }
        }
        public void Click()
        {
            if (m_ClickDelegate != null)
            {
                m_ClickDelegate();
            }
        }
        /// <summary>
        /// An internal constructor limits creation to this assembly; the explicit assignments
        /// repeat the default values fields already have.
        /// </summary>
        internal _ICommandPopupMenuEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_HidePopupDelegate = null;
            m_ShowPopupDelegate = null;
            m_ContextClickDelegate = null;
            m_HighlightDelegate = null;
            m_ClickDelegate = null;
        }
    }
    /// <summary>
    /// Same forwarding pattern as the popup menu sink, extended to ten events.
    /// </summary>
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _ICommandComboBoxEvents_SinkHelper : _ICommandComboBoxEvents
    {
        public _ICommandComboBoxEvents_LostFocusEventHandler m_LostFocusDelegate;
        public _ICommandComboBoxEvents_GotFocusEventHandler m_GotFocusDelegate;
        public _ICommandComboBoxEvents_DropDownEventHandler m_DropDownDelegate;
        public _ICommandComboBoxEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _ICommandComboBoxEvents_KeyUpEventHandler m_KeyUpDelegate;
        public _ICommandComboBoxEvents_KeyPressEventHandler m_KeyPressDelegate;
        public _ICommandComboBoxEvents_KeyDownEventHandler m_KeyDownDelegate;
        public _ICommandComboBoxEvents_ChangeEventHandler m_ChangeDelegate;
        public _ICommandComboBoxEvents_HighlightEventHandler m_HighlightDelegate;
        public _ICommandComboBoxEvents_ClickEventHandler m_ClickDelegate;
        public int m_dwCookie;
        /// <summary>
        /// Both focus events pass one CommandBarControl argument straight through to the handler.
        /// </summary>
        public void LostFocus(BrileRix.CommandBarControl a)
        {
            if (m_LostFocusDelegate != null)
            {
                m_LostFocusDelegate(a);
            }
        }
        public void GotFocus(BrileRix.CommandBarControl a)
        {
            if (m_GotFocusDelegate != null)
            {
                m_GotFocusDelegate(a);
            }
        }
        public void DropDown()
        {
            if (m_DropDownDelegate != null)
            {
                m_DropDownDelegate();
            }
        }
        public void ContextClick(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b)
        {
            if (m_ContextClickDelegate != null)
            {
                m_ContextClickDelegate(a, b);
            }
        }
        /// <summary>
        /// KeyUp and KeyDown each forward two EventInteger values, while KeyPress forwards one.
        /// </summary>
        public void KeyUp(BrileRix.EventInteger a, BrileRix.EventInteger b)
        {
            if (m_KeyUpDelegate != null)
            {
                m_KeyUpDelegate(a, b);
            }
        }
        public void KeyPress(BrileRix.EventInteger a)
        {
            if (m_KeyPressDelegate != null)
            {
                m_KeyPressDelegate(a);
            }
        }
        public void KeyDown(BrileRix.EventInteger a, BrileRix.EventInteger b)
        {
            if (m_KeyDownDelegate != null)
            {
                m_KeyDownDelegate(a, b);
            }
        }
        /// <summary>
        /// Change forwards an EventString and an EventBoolean unchanged.
        /// </summary>
        public void Change(BrileRix.EventString a, BrileRix.EventBoolean b)
        {
            if (m_ChangeDelegate != null)
            {
                m_ChangeDelegate(a, b);
            }
        }
        public void Highlight(BrileRix.CommandHighlightStateConstants a)
        {
            if (m_HighlightDelegate != null)
            {
                m_HighlightDelegate(a);
            }
        }
        public void Click()
        {
            if (m_ClickDelegate != null)
            {
                m_ClickDelegate();
            }
        }
        /// <summary>
        /// As with the popup sink, every slot starts null, so no event reaches a handler until
        /// owning code assigns one.
        /// </summary>
        internal _ICommandComboBoxEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_LostFocusDelegate = null;
            m_GotFocusDelegate = null;
            m_DropDownDelegate = null;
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
