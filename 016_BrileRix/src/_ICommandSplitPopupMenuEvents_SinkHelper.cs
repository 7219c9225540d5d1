/*
 * Gives split popup menu commands the same forwarding sink. Each _ICommandSplitPopupMenuEvents
 * callback calls its delegate field when one is set and otherwise returns without effect.
 * Assigning a field replaces the previous handler, and a multicast delegate stored there invokes
 * each of its targets in order.
 */
namespace BrileRix
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// With no class interface generated, COM clients see this object only through the events
    /// interface it implements.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _ICommandSplitPopupMenuEvents_SinkHelper : _ICommandSplitPopupMenuEvents
    {
        public _ICommandSplitPopupMenuEvents_HidePopupEventHandler m_HidePopupDelegate;
        public _ICommandSplitPopupMenuEvents_ShowPopupEventHandler m_ShowPopupDelegate;
        public _ICommandSplitPopupMenuEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _ICommandSplitPopupMenuEvents_HighlightEventHandler m_HighlightDelegate;
        public _ICommandSplitPopupMenuEvents_ClickEventHandler m_ClickDelegate;
        /// <summary>
        /// Starts at zero, and nothing in this class reads or changes it afterwards.
        /// </summary>
        public int m_dwCookie;

        public void HidePopup()
        {
            if ((this.m_HidePopupDelegate != null))
            {
                this.m_HidePopupDelegate();
            }
        }

        public void ShowPopup()
        {
            if ((this.m_ShowPopupDelegate != null))
            {
                this.m_ShowPopupDelegate();
            }
        }

        /// <summary>
        /// Both arguments, including eventResult, go to the handler exactly as received.
        /// </summary>
        public void ContextClick(ContextTypeConstants contextType, EventBoolean eventResult)
        {
            if ((this.m_ContextClickDelegate != null))
            {
                this.m_ContextClickDelegate(contextType, eventResult);
            }
        }

        public void Highlight(CommandHighlightStateConstants highlightState)
        {
            if ((this.m_HighlightDelegate != null))
            {
                this.m_HighlightDelegate(highlightState);
            }
        }

        public void Click()
        {
            if ((this.m_ClickDelegate != null))
            {
                this.m_ClickDelegate();
            }
        }

        internal _ICommandSplitPopupMenuEvents_SinkHelper()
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
