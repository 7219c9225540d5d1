/*
 * Receives popup events through _ICommandPopupEvents and forwards each one to the public delegate
 * field with the matching signature. When that delegate is null the call does nothing, so an event
 * with no assigned handler is dropped.
 */
namespace BrileRix
{
    using System.Security;
    using System.Runtime.InteropServices;

    /// <summary>
    /// No class interface is generated, so COM clients reach this object only through the events
    /// interface it implements.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _ICommandPopupEvents_SinkHelper : _ICommandPopupEvents
    {
        public _ICommandPopupEvents_HidePopupEventHandler m_HidePopupDelegate;
        public _ICommandPopupEvents_ShowPopupEventHandler m_ShowPopupDelegate;
        public _ICommandPopupEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _ICommandPopupEvents_HighlightEventHandler m_HighlightDelegate;
        public _ICommandPopupEvents_ClickEventHandler m_ClickDelegate;
        /// <summary>
        /// This class only sets it to zero; it is public so other code can store and read it.
        /// </summary>
        public int m_dwCookie;

        public void HidePopup()
        {
            if (this.m_HidePopupDelegate != null)
            {
                this.m_HidePopupDelegate();
            }
        }

        public void ShowPopup()
        {
            if (this.m_ShowPopupDelegate != null)
            {
                this.m_ShowPopupDelegate();
            }
        }

        /// <summary>
        /// The cancel object reaches the handler unchanged, because this class never inspects it.
        /// </summary>
        public void ContextClick(ContextTypeConstants contextType, EventBoolean cancel)
        {
            if (this.m_ContextClickDelegate != null)
            {
                this.m_ContextClickDelegate(contextType, cancel);
            }
        }

        public void Highlight(CommandHighlightStateConstants highlightState)
        {
            if (this.m_HighlightDelegate != null)
            {
                this.m_HighlightDelegate(highlightState);
            }
        }

        public void Click()
        {
            if (this.m_ClickDelegate != null)
            {
                this.m_ClickDelegate();
            }
        }

        /// <summary>
        /// Internal, so only this assembly can create the sink; all five handlers start null.
        /// </summary>
        internal _ICommandPopupEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_HidePopupDelegate = null;
            this.m_ShowPopupDelegate = null;
            this.m_ContextClickDelegate = null;
            this.m_HighlightDelegate = null;
            this.m_ClickDelegate = null;
        }
    }
}
