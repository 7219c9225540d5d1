/*
 * Receives the dock window form's event callbacks through the _IDockWindowFormEvents interface and
 * forwards each one to a matching public delegate field. Whoever owns the helper assigns the
 * delegates it cares about. Each interface method invokes its delegate only when that field is
 * non-null, so events with no assigned handler do nothing. Arguments, including the EventBoolean
 * cancel objects of the ContextClick, Showing and Hiding events, are passed through unchanged.
 */
namespace BrileRix
{
    /// <summary>
    /// ClassInterfaceType.None stops the runtime from generating a class interface for COM, so COM
    /// clients see only the interfaces the class implements explicitly.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _IDockWindowFormEvents_SinkHelper : _IDockWindowFormEvents
    {
        /// <summary>
        /// Being internal, this constructor can only be called from within the same assembly. It
        /// starts every event with no handler and the cookie at zero.
        /// </summary>
        internal _IDockWindowFormEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_ExpandDelegate = null;
            m_CollapseDelegate = null;
            m_FloatDelegate = null;
            m_DockDelegate = null;
            m_ResizeDelegate = null;
            m_ExitFocusDelegate = null;
            m_EnterFocusDelegate = null;
            m_ContextClickDelegate = null;
            m_ScrollHorizontalDelegate = null;
            m_ScrollVerticalDelegate = null;
            m_ShowDelegate = null;
            m_ShowingDelegate = null;
            m_DeactivateDelegate = null;
            m_ActivateDelegate = null;
            m_HideDelegate = null;
            m_HidingDelegate = null;
        }

        /// <summary>
        /// These fields are public and assigned directly. Assigning one replaces any delegate
        /// already there unless the caller combines delegates itself.
        /// </summary>
        public _IDockWindowFormEvents_ExpandEventHandler m_ExpandDelegate;
        public _IDockWindowFormEvents_CollapseEventHandler m_CollapseDelegate;
        public _IDockWindowFormEvents_FloatEventHandler m_FloatDelegate;
        public _IDockWindowFormEvents_DockEventHandler m_DockDelegate;
        public _IDockWindowFormEvents_ResizeEventHandler m_ResizeDelegate;
        public _IDockWindowFormEvents_ExitFocusEventHandler m_ExitFocusDelegate;
        public _IDockWindowFormEvents_EnterFocusEventHandler m_EnterFocusDelegate;
        public _IDockWindowFormEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _IDockWindowFormEvents_ScrollHorizontalEventHandler m_ScrollHorizontalDelegate;
        public _IDockWindowFormEvents_ScrollVerticalEventHandler m_ScrollVerticalDelegate;
        public _IDockWindowFormEvents_ShowEventHandler m_ShowDelegate;
        public _IDockWindowFormEvents_ShowingEventHandler m_ShowingDelegate;
        public _IDockWindowFormEvents_DeactivateEventHandler m_DeactivateDelegate;
        public _IDockWindowFormEvents_ActivateEventHandler m_ActivateDelegate;
        public _IDockWindowFormEvents_HideEventHandler m_HideDelegate;
        public _IDockWindowFormEvents_HidingEventHandler m_HidingDelegate;
        /// <summary>
        /// Holds an int that starts at 0. Nothing in this class reads or changes it after
        /// construction.
        /// </summary>
        public int m_dwCookie;

        public void Expand()
        {
            // This null-check-then-invoke pattern repeats in every forwarding method. An event
            // whose field was never set returns at once without raising an error.
            if (m_ExpandDelegate != null) m_ExpandDelegate();
        }

        public void Collapse()
        {
            if (m_CollapseDelegate != null) m_CollapseDelegate();
        }

        public void Float()
        {
            if (m_FloatDelegate != null) m_FloatDelegate();
        }

        public void Dock()
        {
            if (m_DockDelegate != null) m_DockDelegate();
        }

        public void Resize()
        {
            if (m_ResizeDelegate != null) m_ResizeDelegate();
        }

        public void ExitFocus()
        {
            if (m_ExitFocusDelegate != null) m_ExitFocusDelegate();
        }

        public void EnterFocus()
        {
            if (m_EnterFocusDelegate != null) m_EnterFocusDelegate();
        }

        /// <summary>
        /// The hit-test area, the context type and the cancel object go to the handler in the same
        /// order the callback receives them.
        /// </summary>
        public void ContextClick(BrileRix.DockWindowHitTestConstants hitTest, BrileRix.ContextTypeConstants contextType, BrileRix.EventBoolean cancel)
        {
            if (m_ContextClickDelegate != null) m_ContextClickDelegate(hitTest, contextType, cancel);
        }

        public void ScrollHorizontal()
        {
            if (m_ScrollHorizontalDelegate != null) m_ScrollHorizontalDelegate();
        }

        public void ScrollVertical()
        {
            if (m_ScrollVerticalDelegate != null) m_ScrollVerticalDelegate();
        }

        public void Show(BrileRix.VisibleStateChangedConstants state)
        {
            if (m_ShowDelegate != null) m_ShowDelegate(state);
        }

        /// <summary>
        /// The cancel object is passed by reference to the handler, which can inspect it before the
        /// window is shown.
        /// </summary>
        public void Showing(BrileRix.VisibleStateChangedConstants state, BrileRix.EventBoolean cancel)
        {
            if (m_ShowingDelegate != null) m_ShowingDelegate(state, cancel);
        }

        public void Deactivate()
        {
            if (m_DeactivateDelegate != null) m_DeactivateDelegate();
        }

        public void Activate()
        {
            if (m_ActivateDelegate != null) m_ActivateDelegate();
        }

        public void Hide(BrileRix.VisibleStateChangedConstants state)
        {
            if (m_HideDelegate != null) m_HideDelegate(state);
        }

        /// <summary>
        /// As with Showing, the pending state and the cancel object reach the handler unchanged.
        /// </summary>
        public void Hiding(BrileRix.VisibleStateChangedConstants state, BrileRix.EventBoolean cancel)
        {
            if (m_HidingDelegate != null) m_HidingDelegate(state, cancel);
        }
    }
}
