/*
 * Receives document window form events through _IDocumentWindowFormEvents and forwards each one to
 * the public delegate field with the matching signature, the same pattern the popup sink uses.
 * Each method checks only its own field and returns quietly when that field is null. No state is
 * shared between events apart from the fields themselves. A handler can be swapped or cleared at
 * any time by assigning its field.
 */
namespace BrileRix
{
    using System.Security;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Only the implemented events interface is visible to COM clients, because no class interface
    /// is generated.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IDocumentWindowFormEvents_SinkHelper : _IDocumentWindowFormEvents
    {
        /// <summary>
        /// There is one field per interface method, and a field left null means that event is
        /// dropped without error.
        /// </summary>
        public _IDocumentWindowFormEvents_ResizeEventHandler m_ResizeDelegate;
        public _IDocumentWindowFormEvents_ExitFocusEventHandler m_ExitFocusDelegate;
        public _IDocumentWindowFormEvents_EnterFocusEventHandler m_EnterFocusDelegate;
        public _IDocumentWindowFormEvents_ContextClickEventHandler m_ContextClickDelegate;
        public _IDocumentWindowFormEvents_ScrollHorizontalEventHandler m_ScrollHorizontalDelegate;
        public _IDocumentWindowFormEvents_ScrollVerticalEventHandler m_ScrollVerticalDelegate;
        public _IDocumentWindowFormEvents_ShowEventHandler m_ShowDelegate;
        public _IDocumentWindowFormEvents_ShowingEventHandler m_ShowingDelegate;
        public _IDocumentWindowFormEvents_DeactivateEventHandler m_DeactivateDelegate;
        public _IDocumentWindowFormEvents_ActivateEventHandler m_ActivateDelegate;
        public _IDocumentWindowFormEvents_HideEventHandler m_HideDelegate;
        public _IDocumentWindowFormEvents_HidingEventHandler m_HidingDelegate;
        /// <summary>
        /// The constructor only zeroes it; it is public so code outside the class can keep and read
        /// it.
        /// </summary>
        public int m_dwCookie;

        public void Resize()
        {
            if (this.m_ResizeDelegate != null)
            {
                this.m_ResizeDelegate();
            }
        }

        public void ExitFocus()
        {
            if (this.m_ExitFocusDelegate != null)
            {
                this.m_ExitFocusDelegate();
            }
        }

        public void EnterFocus()
        {
            if (this.m_EnterFocusDelegate != null)
            {
                this.m_EnterFocusDelegate();
            }
        }

        /// <summary>
        /// The hit test, context type and cancel object are passed on unchanged and in the same
        /// order.
        /// </summary>
        public void ContextClick(DocumentWindowHitTestConstants hitTest, ContextTypeConstants contextType, EventBoolean cancel)
        {
            if (this.m_ContextClickDelegate != null)
            {
                this.m_ContextClickDelegate(hitTest, contextType, cancel);
            }
        }

        public void ScrollHorizontal()
        {
            if (this.m_ScrollHorizontalDelegate != null)
            {
                this.m_ScrollHorizontalDelegate();
            }
        }

        public void ScrollVertical()
        {
            if (this.m_ScrollVerticalDelegate != null)
            {
                this.m_ScrollVerticalDelegate();
            }
        }

        public void Show(VisibleStateChangedConstants reason)
        {
            if (this.m_ShowDelegate != null)
            {
                this.m_ShowDelegate(reason);
            }
        }

        /// <summary>
        /// Showing and Hiding pass a cancel object along with the reason, while Show and Hide pass
        /// only the reason. This class leaves the cancel object untouched, so any decision to
        /// cancel rests with the handler.
        /// </summary>
        public void Showing(VisibleStateChangedConstants reason, EventBoolean cancel)
        {
            if (this.m_ShowingDelegate != null)
            {
                this.m_ShowingDelegate(reason, cancel);
            }
        }

        public void Deactivate()
        {
            if (this.m_DeactivateDelegate != null)
            {
                this.m_DeactivateDelegate();
            }
        }

        public void Activate()
        {
            if (this.m_ActivateDelegate != null)
            {
                this.m_ActivateDelegate();
            }
        }

        public void Hide(VisibleStateChangedConstants reason)
        {
            if (this.m_HideDelegate != null)
            {
                this.m_HideDelegate(reason);
            }
        }

        public void Hiding(VisibleStateChangedConstants reason, EventBoolean cancel)
        {
            if (this.m_HidingDelegate != null)
            {
                this.m_HidingDelegate(reason, cancel);
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly can create the sink. It starts with all twelve
        /// handlers null, so every event is ignored until a field is set.
        /// </summary>
        internal _IDocumentWindowFormEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_ResizeDelegate = null;
            this.m_ExitFocusDelegate = null;
            this.m_EnterFocusDelegate = null;
            this.m_ContextClickDelegate = null;
            this.m_ScrollHorizontalDelegate = null;
            this.m_ScrollVerticalDelegate = null;
            this.m_ShowDelegate = null;
            this.m_ShowingDelegate = null;
            this.m_DeactivateDelegate = null;
            this.m_ActivateDelegate = null;
            this.m_HideDelegate = null;
            this.m_HidingDelegate = null;
        }
    }
}
