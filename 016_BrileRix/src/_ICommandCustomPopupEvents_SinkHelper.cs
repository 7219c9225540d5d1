/*
 * Receives popup command events through the _ICommandCustomPopupEvents interface and forwards each
 * one to a matching public delegate field. The code that creates the sink fills in the delegates
 * it wants. Any callback whose delegate is still null does nothing, so that event is dropped
 * silently.
 */
namespace BrileRix
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// ClassInterfaceType.None stops COM from generating a class interface, so callers reach this
    /// object only through the events interface it implements.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _ICommandCustomPopupEvents_SinkHelper : _ICommandCustomPopupEvents
    {
        public _ICommandCustomPopupEvents_HidePopupEventHandler m_HidePopupDelegate;
        public _ICommandCustomPopupEvents_HighlightEventHandler m_HighlightDelegate;
        public _ICommandCustomPopupEvents_ShowPopupEventHandler m_ShowPopupDelegate;
        public _ICommandCustomPopupEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _ICommandCustomPopupEvents_ClickEventHandler m_ClickDelegate;
        /// <summary>
        /// Starts at zero, and this class never reads it again.
        /// </summary>
        public int m_dwCookie;

        public void HidePopup()
        {
            if ((this.m_HidePopupDelegate != null))
            {
                this.m_HidePopupDelegate();
            }
        }

        public void Highlight(CommandHighlightStateConstants highlightState)
        {
            if ((this.m_HighlightDelegate != null))
            {
                this.m_HighlightDelegate(highlightState);
            }
        }

        public void ShowPopup()
        {
            if ((this.m_ShowPopupDelegate != null))
            {
                this.m_ShowPopupDelegate();
            }
        }

        public void ContextClick(ContextTypeConstants contextType, EventBoolean eventResult)
        {
            if ((this.m_ContextClickDelegate != null))
            {
                this.m_ContextClickDelegate(contextType, eventResult);
            }
        }

        public void Click()
        {
            if ((this.m_ClickDelegate != null))
            {
                this.m_ClickDelegate();
            }
        }

        /// <summary>
        /// Internal, so only code in the same assembly can create a sink. The explicit assignments
        /// just repeat the field defaults.
        /// </summary>
        internal _ICommandCustomPopupEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_HidePopupDelegate = null;
            this.m_HighlightDelegate = null;
            this.m_ShowPopupDelegate = null;
            this.m_ContextClickDelegate = null;
            this.m_ClickDelegate = null;
        }
    }
}
