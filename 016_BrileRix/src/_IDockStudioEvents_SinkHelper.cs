/*
 * Receives the dock-window, document-window, popup, command and customize-mode notifications
 * declared by _IDockStudioEvents and hands each one to a matching public delegate field. Every
 * interface method follows the same pattern: it checks its own field, and if a handler is set it
 * calls that handler with the arguments unchanged; if the field is null the notification is
 * dropped without error. The handler fields are independent of one another, so outside code can
 * set or clear the handler for one event at a time, in any order. The internal constructor starts
 * each handler at null and m_dwCookie at zero, so a new instance forwards nothing until handlers
 * are assigned.
 */
using System.Runtime.InteropServices;

namespace BrileRix
{
    /// <summary>
    /// ClassInterfaceType.None stops a class interface from being generated for this type, so COM
    /// callers reach it only through the interfaces it implements, here _IDockStudioEvents. The
    /// class is sealed, so the fixed forwarding behaviour below cannot be changed in a subclass.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IDockStudioEvents_SinkHelper : BrileRix._IDockStudioEvents
    {
        /// <summary>
        /// Each delegate field below holds the handler for exactly one interface method of the same
        /// name, and its delegate type matches that method's parameter list. The fields are public
        /// so code outside this class can assign them. A plain assignment replaces any earlier
        /// handler, while += builds a multicast delegate whose handlers all run in the order they
        /// were added. Setting a field back to null makes its event a no-op again.
        /// </summary>
        public BrileRix._IDockStudioEvents_CommandHidePopupEventHandler m_CommandHidePopupDelegate;
        public BrileRix._IDockStudioEvents_CommandLostFocusEventHandler m_CommandLostFocusDelegate;
        public BrileRix._IDockStudioEvents_CommandGotFocusEventHandler m_CommandGotFocusDelegate;
        public BrileRix._IDockStudioEvents_CommandBarFloatEventHandler m_CommandBarFloatDelegate;
        public BrileRix._IDockStudioEvents_CommandBarDockEventHandler m_CommandBarDockDelegate;
        public BrileRix._IDockStudioEvents_DockWindowExpandEventHandler m_DockWindowExpandDelegate;
        public BrileRix._IDockStudioEvents_DockWindowCollapseEventHandler m_DockWindowCollapseDelegate;
        public BrileRix._IDockStudioEvents_DockWindowFloatEventHandler m_DockWindowFloatDelegate;
        public BrileRix._IDockStudioEvents_DockWindowDockEventHandler m_DockWindowDockDelegate;
        public BrileRix._IDockStudioEvents_PopupWindowResizeEventHandler m_PopupWindowResizeDelegate;
        public BrileRix._IDockStudioEvents_DocumentWindowResizeEventHandler m_DocumentWindowResizeDelegate;
        public BrileRix._IDockStudioEvents_DockWindowResizeEventHandler m_DockWindowResizeDelegate;
        public BrileRix._IDockStudioEvents_PopupWindowContextClickEventHandler m_PopupWindowContextClickDelegate;
        public BrileRix._IDockStudioEvents_PopupWindowScrollHorizontalEventHandler m_PopupWindowScrollHorizontalDelegate;
        public BrileRix._IDockStudioEvents_PopupWindowScrollVerticalEventHandler m_PopupWindowScrollVerticalDelegate;
        public BrileRix._IDockStudioEvents_PopupWindowShowEventHandler m_PopupWindowShowDelegate;
        /// <summary>
        /// The -ing handlers (Showing, Hiding) take one more argument than their past-tense
        /// partners (Show, Hide): an EventBoolean that comes after the VisibleStateChangedConstants
        /// value. A maintainer who swaps one field for its partner must also change the handler
        /// signature.
        /// </summary>
        public BrileRix._IDockStudioEvents_PopupWindowShowingEventHandler m_PopupWindowShowingDelegate;
        public BrileRix._IDockStudioEvents_PopupWindowHideEventHandler m_PopupWindowHideDelegate;
        public BrileRix._IDockStudioEvents_PopupWindowHidingEventHandler m_PopupWindowHidingDelegate;
        public BrileRix._IDockStudioEvents_CommandDropDownEventHandler m_CommandDropDownDelegate;
        public BrileRix._IDockStudioEvents_CommandShowPopupEventHandler m_CommandShowPopupDelegate;
        public BrileRix._IDockStudioEvents_DocumentWindowExitFocusEventHandler m_DocumentWindowExitFocusDelegate;
        public BrileRix._IDockStudioEvents_DocumentWindowEnterFocusEventHandler m_DocumentWindowEnterFocusDelegate;
        public BrileRix._IDockStudioEvents_DockWindowExitFocusEventHandler m_DockWindowExitFocusDelegate;
        public BrileRix._IDockStudioEvents_DockWindowEnterFocusEventHandler m_DockWindowEnterFocusDelegate;
        public BrileRix._IDockStudioEvents_CommandHotKeyPressEventHandler m_CommandHotKeyPressDelegate;
        public BrileRix._IDockStudioEvents_DocumentWindowContextClickEventHandler m_DocumentWindowContextClickDelegate;
        public BrileRix._IDockStudioEvents_DockWindowContextClickEventHandler m_DockWindowContextClickDelegate;
        public BrileRix._IDockStudioEvents_ContextClickEventHandler m_ContextClickDelegate;
        public BrileRix._IDockStudioEvents_CustomizeControlSelectedEventHandler m_CustomizeControlSelectedDelegate;
        public BrileRix._IDockStudioEvents_DockWindowScrollHorizontalEventHandler m_DockWindowScrollHorizontalDelegate;
        public BrileRix._IDockStudioEvents_DockWindowScrollVerticalEventHandler m_DockWindowScrollVerticalDelegate;
        public BrileRix._IDockStudioEvents_DocumentWindowScrollHorizontalEventHandler m_DocumentWindowScrollHorizontalDelegate;
        public BrileRix._IDockStudioEvents_DocumentWindowScrollVerticalEventHandler m_DocumentWindowScrollVerticalDelegate;
        public BrileRix._IDockStudioEvents_DocumentWindowShowEventHandler m_DocumentWindowShowDelegate;
        public BrileRix._IDockStudioEvents_DocumentWindowShowingEventHandler m_DocumentWindowShowingDelegate;
        public BrileRix._IDockStudioEvents_DockWindowShowEventHandler m_DockWindowShowDelegate;
        public BrileRix._IDockStudioEvents_DockWindowShowingEventHandler m_DockWindowShowingDelegate;
        public BrileRix._IDockStudioEvents_CommandBarShowEventHandler m_CommandBarShowDelegate;
        public BrileRix._IDockStudioEvents_CommandBarShowingEventHandler m_CommandBarShowingDelegate;
        public BrileRix._IDockStudioEvents_SystemCommandClickEventHandler m_SystemCommandClickDelegate;
        /// <summary>
        /// The Customize* handlers carry CommandBarControl, CommandBar or CustomizeDragInfo
        /// arguments, depending on the event. CustomizeDragCancel and CustomizeModeExit take no
        /// arguments at all.
        /// </summary>
        public BrileRix._IDockStudioEvents_CustomizeControlCreatedEventHandler m_CustomizeControlCreatedDelegate;
        public BrileRix._IDockStudioEvents_CustomizeControlMovedEventHandler m_CustomizeControlMovedDelegate;
        public BrileRix._IDockStudioEvents_CustomizeControlCopiedEventHandler m_CustomizeControlCopiedDelegate;
        public BrileRix._IDockStudioEvents_CustomizeControlDeletedEventHandler m_CustomizeControlDeletedDelegate;
        public BrileRix._IDockStudioEvents_CommandContextClickEventHandler m_CommandContextClickDelegate;
        public BrileRix._IDockStudioEvents_CommandBarContextClickEventHandler m_CommandBarContextClickDelegate;
        public BrileRix._IDockStudioEvents_CustomizeDragCancelEventHandler m_CustomizeDragCancelDelegate;
        public BrileRix._IDockStudioEvents_CustomizeDragFinishEventHandler m_CustomizeDragFinishDelegate;
        public BrileRix._IDockStudioEvents_CustomizeDragEventHandler m_CustomizeDragDelegate;
        public BrileRix._IDockStudioEvents_CustomizeDragStartEventHandler m_CustomizeDragStartDelegate;
        public BrileRix._IDockStudioEvents_CustomizeModeExitEventHandler m_CustomizeModeExitDelegate;
        public BrileRix._IDockStudioEvents_CustomizeModeEnterEventHandler m_CustomizeModeEnterDelegate;
        /// <summary>
        /// The key handlers receive EventInteger objects after the Command. KeyUp and KeyDown get
        /// two of them, KeyPress gets one. The handler signature must match this count exactly, or
        /// it cannot be assigned to the field.
        /// </summary>
        public BrileRix._IDockStudioEvents_CommandKeyUpEventHandler m_CommandKeyUpDelegate;
        public BrileRix._IDockStudioEvents_CommandKeyPressEventHandler m_CommandKeyPressDelegate;
        public BrileRix._IDockStudioEvents_CommandKeyDownEventHandler m_CommandKeyDownDelegate;
        public BrileRix._IDockStudioEvents_CommandChangeEventHandler m_CommandChangeDelegate;
        public BrileRix._IDockStudioEvents_CommandHighlightEventHandler m_CommandHighlightDelegate;
        public BrileRix._IDockStudioEvents_CommandClickEventHandler m_CommandClickDelegate;
        public BrileRix._IDockStudioEvents_CommandBarHideEventHandler m_CommandBarHideDelegate;
        public BrileRix._IDockStudioEvents_CommandBarHidingEventHandler m_CommandBarHidingDelegate;
        public BrileRix._IDockStudioEvents_DocumentWindowDeactivateEventHandler m_DocumentWindowDeactivateDelegate;
        public BrileRix._IDockStudioEvents_DocumentWindowActivateEventHandler m_DocumentWindowActivateDelegate;
        public BrileRix._IDockStudioEvents_DockWindowDeactivateEventHandler m_DockWindowDeactivateDelegate;
        public BrileRix._IDockStudioEvents_DockWindowActivateEventHandler m_DockWindowActivateDelegate;
        public BrileRix._IDockStudioEvents_DocumentWindowHideEventHandler m_DocumentWindowHideDelegate;
        public BrileRix._IDockStudioEvents_DocumentWindowHidingEventHandler m_DocumentWindowHidingDelegate;
        public BrileRix._IDockStudioEvents_ClientResizeEventHandler m_ClientResizeDelegate;
        public BrileRix._IDockStudioEvents_DockWindowHideEventHandler m_DockWindowHideDelegate;
        public BrileRix._IDockStudioEvents_DockWindowHidingEventHandler m_DockWindowHidingDelegate;
        
        /// <summary>
        /// Public int that the constructor sets to zero. This class never changes it after
        /// construction, so any other value it holds is stored by code outside the class.
        /// </summary>
        public int m_dwCookie;
        

        /// <summary>
        /// All methods from here down follow the same shape, so this one serves as the model. If
        /// the field is null, nothing happens and the method returns normally. Otherwise the
        /// handler runs with the same Command reference that came in.
        /// </summary>
        public void CommandHidePopup(BrileRix.Command a)
        {
            // Calling a null delegate would throw NullReferenceException. This check is what lets
            // events with no handler pass quietly instead of failing inside the caller.
            if (m_CommandHidePopupDelegate != null)
            {
                // Invoking the delegate runs every handler in its invocation list one after
                // another, on the thread that called CommandHidePopup. An exception from any
                // handler is not caught here: it stops the remaining handlers and leaves through
                // this method to whoever raised the event.
                m_CommandHidePopupDelegate(a);
                // Nothing follows the handler call, and the method returns void. So anything a
                // handler wants to report back can only travel through the objects it was given.
                return;
            }
        }
        /// <summary>
        /// The focus events pass the Command first and the CommandBarControl second. The delegate
        /// receives them in that same order, so a handler reading b as the Command would get the
        /// wrong object.
        /// </summary>
        public void CommandLostFocus(BrileRix.Command a, BrileRix.CommandBarControl b)
        {
            if (m_CommandLostFocusDelegate != null)
            {
                m_CommandLostFocusDelegate(a, b);
                return;
            }
        }
        public void CommandGotFocus(BrileRix.Command a, BrileRix.CommandBarControl b)
        {
            if (m_CommandGotFocusDelegate != null)
            {
                m_CommandGotFocusDelegate(a, b);
                return;
            }
        }
        /// <summary>
        /// Command bar float and dock each carry only the CommandBar involved. Each is routed to
        /// its own field, so handling one does not require handling the other.
        /// </summary>
        public void CommandBarFloat(BrileRix.CommandBar a)
        {
            if (m_CommandBarFloatDelegate != null)
            {
                m_CommandBarFloatDelegate(a);
                return;
            }
        }
        public void CommandBarDock(BrileRix.CommandBar a)
        {
            if (m_CommandBarDockDelegate != null)
            {
                m_CommandBarDockDelegate(a);
                return;
            }
        }
        /// <summary>
        /// Expand, collapse, float and dock notifications for a DockWindow each go to a separate
        /// field. A handler attached to one of them never sees the others.
        /// </summary>
        public void DockWindowExpand(BrileRix.DockWindow a)
        {
            if (m_DockWindowExpandDelegate != null)
            {
                m_DockWindowExpandDelegate(a);
                return;
            }
        }
        public void DockWindowCollapse(BrileRix.DockWindow a)
        {
            if (m_DockWindowCollapseDelegate != null)
            {
                m_DockWindowCollapseDelegate(a);
                return;
            }
        }
        public void DockWindowFloat(BrileRix.DockWindow a)
        {
            if (m_DockWindowFloatDelegate != null)
            {
                m_DockWindowFloatDelegate(a);
                return;
            }
        }
        public void DockWindowDock(BrileRix.DockWindow a)
        {
            if (m_DockWindowDockDelegate != null)
            {
                m_DockWindowDockDelegate(a);
                return;
            }
        }
        /// <summary>
        /// The three resize events pass only the window object and no size values. A handler that
        /// needs dimensions must get them from that object or from elsewhere.
        /// </summary>
        public void PopupWindowResize(BrileRix.PopupWindow a)
        {
            if (m_PopupWindowResizeDelegate != null)
            {
                m_PopupWindowResizeDelegate(a);
                return;
            }
        }
        public void DocumentWindowResize(BrileRix.DocumentWindow a)
        {
            if (m_DocumentWindowResizeDelegate != null)
            {
                m_DocumentWindowResizeDelegate(a);
                return;
            }
        }
        public void DockWindowResize(BrileRix.DockWindow a)
        {
            if (m_DockWindowResizeDelegate != null)
            {
                m_DockWindowResizeDelegate(a);
                return;
            }
        }
        /// <summary>
        /// All four arguments, including the EventBoolean d, are forwarded to the handler in their
        /// original order. This class neither reads nor changes any of them.
        /// </summary>
        public void PopupWindowContextClick(BrileRix.PopupWindow a, BrileRix.PopupWindowHitTestConstants b, BrileRix.ContextTypeConstants c, BrileRix.EventBoolean d)
        {
            if (m_PopupWindowContextClickDelegate != null)
            {
                m_PopupWindowContextClickDelegate(a, b, c, d);
                return;
            }
        }
        /// <summary>
        /// The scroll events pass only the window, with no direction amount or position. Horizontal
        /// and vertical scrolling use separate fields, so a handler must be attached to both to see
        /// every scroll.
        /// </summary>
        public void PopupWindowScrollHorizontal(BrileRix.PopupWindow a)
        {
            if (m_PopupWindowScrollHorizontalDelegate != null)
            {
                m_PopupWindowScrollHorizontalDelegate(a);
                return;
            }
        }
        public void PopupWindowScrollVertical(BrileRix.PopupWindow a)
        {
            if (m_PopupWindowScrollVerticalDelegate != null)
            {
                m_PopupWindowScrollVerticalDelegate(a);
                return;
            }
        }
        public void PopupWindowShow(BrileRix.PopupWindow a, BrileRix.VisibleStateChangedConstants b)
        {
            if (m_PopupWindowShowDelegate != null)
            {
                m_PopupWindowShowDelegate(a, b);
                return;
            }
        }
        /// <summary>
        /// The EventBoolean c reaches the handler as the same argument the caller passed. This
        /// method does not inspect it before or after the call, so whatever the handler does with c
        /// is the only effect it has here.
        /// </summary>
        public void PopupWindowShowing(BrileRix.PopupWindow a, BrileRix.VisibleStateChangedConstants b, BrileRix.EventBoolean c)
        {
            if (m_PopupWindowShowingDelegate != null)
            {
                m_PopupWindowShowingDelegate(a, b, c);
                return;
            }
        }
        public void PopupWindowHide(BrileRix.PopupWindow a, BrileRix.VisibleStateChangedConstants b)
        {
            if (m_PopupWindowHideDelegate != null)
            {
                m_PopupWindowHideDelegate(a, b);
                return;
            }
        }
        /// <summary>
        /// PopupWindowHiding mirrors PopupWindowShowing: window, visibility constant, then
        /// EventBoolean, all forwarded untouched.
        /// </summary>
        public void PopupWindowHiding(BrileRix.PopupWindow a, BrileRix.VisibleStateChangedConstants b, BrileRix.EventBoolean c)
        {
            if (m_PopupWindowHidingDelegate != null)
            {
                m_PopupWindowHidingDelegate(a, b, c);
                return;
            }
        }
        /// <summary>
        /// Drop-down and show-popup notifications for a Command each pass only the Command, to
        /// separate handlers.
        /// </summary>
        public void CommandDropDown(BrileRix.Command a)
        {
            if (m_CommandDropDownDelegate != null)
            {
                m_CommandDropDownDelegate(a);
                return;
            }
        }
        public void CommandShowPopup(BrileRix.Command a)
        {
            if (m_CommandShowPopupDelegate != null)
            {
                m_CommandShowPopupDelegate(a);
                return;
            }
        }
        /// <summary>
        /// The enter-focus and exit-focus events for document and dock windows are four separate
        /// entries. This class does not pair them up or check that an exit follows an enter.
        /// </summary>
        public void DocumentWindowExitFocus(BrileRix.DocumentWindow a)
        {
            if (m_DocumentWindowExitFocusDelegate != null)
            {
                m_DocumentWindowExitFocusDelegate(a);
                return;
            }
        }
        public void DocumentWindowEnterFocus(BrileRix.DocumentWindow a)
        {
            if (m_DocumentWindowEnterFocusDelegate != null)
            {
                m_DocumentWindowEnterFocusDelegate(a);
                return;
            }
        }
        public void DockWindowExitFocus(BrileRix.DockWindow a)
        {
            if (m_DockWindowExitFocusDelegate != null)
            {
                m_DockWindowExitFocusDelegate(a);
                return;
            }
        }
        public void DockWindowEnterFocus(BrileRix.DockWindow a)
        {
            if (m_DockWindowEnterFocusDelegate != null)
            {
                m_DockWindowEnterFocusDelegate(a);
                return;
            }
        }
        /// <summary>
        /// CommandHotKeyPress forwards the Command, the HotKey and an EventBoolean in that order.
        /// With no handler set, the hot-key press produces no call at all.
        /// </summary>
        public void CommandHotKeyPress(BrileRix.Command a, BrileRix.HotKey b, BrileRix.EventBoolean c)
        {
            if (m_CommandHotKeyPressDelegate != null)
            {
                m_CommandHotKeyPressDelegate(a, b, c);
                return;
            }
        }
        public void DocumentWindowContextClick(BrileRix.DocumentWindow a, BrileRix.DocumentWindowHitTestConstants b, BrileRix.ContextTypeConstants c, BrileRix.EventBoolean d)
        {
            if (m_DocumentWindowContextClickDelegate != null)
            {
                m_DocumentWindowContextClickDelegate(a, b, c, d);
                return;
            }
        }
        public void DockWindowContextClick(BrileRix.DockWindow a, BrileRix.DockWindowHitTestConstants b, BrileRix.ContextTypeConstants c, BrileRix.EventBoolean d)
        {
            if (m_DockWindowContextClickDelegate != null)
            {
                m_DockWindowContextClickDelegate(a, b, c, d);
                return;
            }
        }
        /// <summary>
        /// ContextClick has no window parameter. The handler gets only the
        /// DockStudioHitTestConstants value, the context type and the EventBoolean, so it must work
        /// out the target area from the hit-test value.
        /// </summary>
        public void ContextClick(BrileRix.DockStudioHitTestConstants a, BrileRix.ContextTypeConstants b, BrileRix.EventBoolean c)
        {
            if (m_ContextClickDelegate != null)
            {
                m_ContextClickDelegate(a, b, c);
                return;
            }
        }
        /// <summary>
        /// CustomizeControlSelected passes the selected CommandBarControl straight through.
        /// </summary>
        public void CustomizeControlSelected(BrileRix.CommandBarControl a)
        {
            if (m_CustomizeControlSelectedDelegate != null)
            {
                m_CustomizeControlSelectedDelegate(a);
                return;
            }
        }
        public void DockWindowScrollHorizontal(BrileRix.DockWindow a)
        {
            if (m_DockWindowScrollHorizontalDelegate != null)
            {
                m_DockWindowScrollHorizontalDelegate(a);
                return;
            }
        }
        public void DockWindowScrollVertical(BrileRix.DockWindow a)
        {
            if (m_DockWindowScrollVerticalDelegate != null)
            {
                m_DockWindowScrollVerticalDelegate(a);
                return;
            }
        }
        public void DocumentWindowScrollHorizontal(BrileRix.DocumentWindow a)
        {
            if (m_DocumentWindowScrollHorizontalDelegate != null)
            {
                m_DocumentWindowScrollHorizontalDelegate(a);
                return;
            }
        }
        public void DocumentWindowScrollVertical(BrileRix.DocumentWindow a)
        {
            if (m_DocumentWindowScrollVerticalDelegate != null)
            {
                m_DocumentWindowScrollVerticalDelegate(a);
                return;
            }
        }
        /// <summary>
        /// Document window show/showing and dock window show/showing follow the same split as the
        /// popup pair above. Show receives two arguments and Showing receives three, the third
        /// being an EventBoolean.
        /// </summary>
        public void DocumentWindowShow(BrileRix.DocumentWindow a, BrileRix.VisibleStateChangedConstants b)
        {
            if (m_DocumentWindowShowDelegate != null)
            {
                m_DocumentWindowShowDelegate(a, b);
                return;
            }
        }
        public void DocumentWindowShowing(BrileRix.DocumentWindow a, BrileRix.VisibleStateChangedConstants b, BrileRix.EventBoolean c)
        {
            if (m_DocumentWindowShowingDelegate != null)
            {
                m_DocumentWindowShowingDelegate(a, b, c);
                return;
            }
        }
        public void DockWindowShow(BrileRix.DockWindow a, BrileRix.VisibleStateChangedConstants b)
        {
            if (m_DockWindowShowDelegate != null)
            {
                m_DockWindowShowDelegate(a, b);
                return;
            }
        }
        public void DockWindowShowing(BrileRix.DockWindow a, BrileRix.VisibleStateChangedConstants b, BrileRix.EventBoolean c)
        {
            if (m_DockWindowShowingDelegate != null)
            {
                m_DockWindowShowingDelegate(a, b, c);
                return;
            }
        }
        public void CommandBarShow(BrileRix.CommandBar a, BrileRix.VisibleStateChangedConstants b)
        {
            if (m_CommandBarShowDelegate != null)
            {
                m_CommandBarShowDelegate(a, b);
                return;
            }
        }
        public void CommandBarShowing(BrileRix.CommandBar a, BrileRix.VisibleStateChangedConstants b, BrileRix.EventBoolean c)
        {
            if (m_CommandBarShowingDelegate != null)
            {
                m_CommandBarShowingDelegate(a, b, c);
                return;
            }
        }
        public void SystemCommandClick(BrileRix.Command a, BrileRix.EventBoolean b)
        {
            if (m_SystemCommandClickDelegate != null)
            {
                m_SystemCommandClickDelegate(a, b);
                return;
            }
        }
        public void CustomizeControlCreated(BrileRix.CommandBarControl a)
        {
            if (m_CustomizeControlCreatedDelegate != null)
            {
                m_CustomizeControlCreatedDelegate(a);
                return;
            }
        }
        /// <summary>
        /// CustomizeControlMoved passes the CommandBar first and the moved CommandBarControl
        /// second.
        /// </summary>
        public void CustomizeControlMoved(BrileRix.CommandBar a, BrileRix.CommandBarControl b)
        {
            if (m_CustomizeControlMovedDelegate != null)
            {
                m_CustomizeControlMovedDelegate(a, b);
                return;
            }
        }
        /// <summary>
        /// Both arguments are CommandBarControl. The order a, b is preserved exactly, so a handler
        /// must rely on position to tell the two controls apart.
        /// </summary>
        public void CustomizeControlCopied(BrileRix.CommandBarControl a, BrileRix.CommandBarControl b)
        {
            if (m_CustomizeControlCopiedDelegate != null)
            {
                m_CustomizeControlCopiedDelegate(a, b);
                return;
            }
        }
        public void CustomizeControlDeleted(BrileRix.CommandBarControl a)
        {
            if (m_CustomizeControlDeletedDelegate != null)
            {
                m_CustomizeControlDeletedDelegate(a);
                return;
            }
        }
        public void CommandContextClick(BrileRix.Command a, BrileRix.ContextTypeConstants b, BrileRix.EventBoolean c)
        {
            if (m_CommandContextClickDelegate != null)
            {
                m_CommandContextClickDelegate(a, b, c);
                return;
            }
        }
        public void CommandBarContextClick(BrileRix.CommandBar a, BrileRix.ContextTypeConstants b, BrileRix.EventBoolean c)
        {
            if (m_CommandBarContextClickDelegate != null)
            {
                m_CommandBarContextClickDelegate(a, b, c);
                return;
            }
        }
        /// <summary>
        /// Takes no arguments, matching its delegate. A cancelled drag therefore gives the handler
        /// no CustomizeDragInfo.
        /// </summary>
        public void CustomizeDragCancel()
        {
            if (m_CustomizeDragCancelDelegate != null)
            {
                m_CustomizeDragCancelDelegate();
                return;
            }
        }
        public void CustomizeDragFinish(BrileRix.CustomizeDragInfo a, BrileRix.EventBoolean b)
        {
            if (m_CustomizeDragFinishDelegate != null)
            {
                m_CustomizeDragFinishDelegate(a, b);
                return;
            }
        }
        public void CustomizeDrag(BrileRix.CustomizeDragInfo a)
        {
            if (m_CustomizeDragDelegate != null)
            {
                m_CustomizeDragDelegate(a);
                return;
            }
        }
        public void CustomizeDragStart(BrileRix.CustomizeDragInfo a, BrileRix.EventBoolean b)
        {
            if (m_CustomizeDragStartDelegate != null)
            {
                m_CustomizeDragStartDelegate(a, b);
                return;
            }
        }
        public void CustomizeModeExit()
        {
            if (m_CustomizeModeExitDelegate != null)
            {
                m_CustomizeModeExitDelegate();
                return;
            }
        }
        public void CustomizeModeEnter(BrileRix.EventBoolean a)
        {
            if (m_CustomizeModeEnterDelegate != null)
            {
                m_CustomizeModeEnterDelegate(a);
                return;
            }
        }
        public void CommandKeyUp(BrileRix.Command a, BrileRix.EventInteger b, BrileRix.EventInteger c)
        {
            if (m_CommandKeyUpDelegate != null)
            {
                m_CommandKeyUpDelegate(a, b, c);
                return;
            }
        }
        public void CommandKeyPress(BrileRix.Command a, BrileRix.EventInteger b)
        {
            if (m_CommandKeyPressDelegate != null)
            {
                m_CommandKeyPressDelegate(a, b);
                return;
            }
        }
        public void CommandKeyDown(BrileRix.Command a, BrileRix.EventInteger b, BrileRix.EventInteger c)
        {
            if (m_CommandKeyDownDelegate != null)
            {
                m_CommandKeyDownDelegate(a, b, c);
                return;
            }
        }
        /// <summary>
        /// CommandChange hands over the Command, an EventString and an EventBoolean. None of them
        /// is read here.
        /// </summary>
        public void CommandChange(BrileRix.Command a, BrileRix.EventString b, BrileRix.EventBoolean c)
        {
            if (m_CommandChangeDelegate != null)
            {
                m_CommandChangeDelegate(a, b, c);
                return;
            }
        }
        /// <summary>
        /// CommandHighlight forwards the Command and a CommandHighlightStateConstants value to its
        /// handler.
        /// </summary>
        public void CommandHighlight(BrileRix.Command a, BrileRix.CommandHighlightStateConstants b)
        {
            if (m_CommandHighlightDelegate != null)
            {
                m_CommandHighlightDelegate(a, b);
                return;
            }
        }
        public void CommandClick(BrileRix.Command a)
        {
            if (m_CommandClickDelegate != null)
            {
                m_CommandClickDelegate(a);
                return;
            }
        }
        public void CommandBarHide(BrileRix.CommandBar a, BrileRix.VisibleStateChangedConstants b)
        {
            if (m_CommandBarHideDelegate != null)
            {
                m_CommandBarHideDelegate(a, b);
                return;
            }
        }
        public void CommandBarHiding(BrileRix.CommandBar a, BrileRix.VisibleStateChangedConstants b, BrileRix.EventBoolean c)
        {
            if (m_CommandBarHidingDelegate != null)
            {
                m_CommandBarHidingDelegate(a, b, c);
                return;
            }
        }
        /// <summary>
        /// Activate and deactivate for document and dock windows are four independent forwards.
        /// This class does not check that they alternate.
        /// </summary>
        public void DocumentWindowDeactivate(BrileRix.DocumentWindow a)
        {
            if (m_DocumentWindowDeactivateDelegate != null)
            {
                m_DocumentWindowDeactivateDelegate(a);
                return;
            }
        }
        public void DocumentWindowActivate(BrileRix.DocumentWindow a)
        {
            if (m_DocumentWindowActivateDelegate != null)
            {
                m_DocumentWindowActivateDelegate(a);
                return;
            }
        }
        public void DockWindowDeactivate(BrileRix.DockWindow a)
        {
            if (m_DockWindowDeactivateDelegate != null)
            {
                m_DockWindowDeactivateDelegate(a);
                return;
            }
        }
        public void DockWindowActivate(BrileRix.DockWindow a)
        {
            if (m_DockWindowActivateDelegate != null)
            {
                m_DockWindowActivateDelegate(a);
                return;
            }
        }
        /// <summary>
        /// Document window hide/hiding repeat the two-argument versus three-argument split used by
        /// the other visibility pairs.
        /// </summary>
        public void DocumentWindowHide(BrileRix.DocumentWindow a, BrileRix.VisibleStateChangedConstants b)
        {
            if (m_DocumentWindowHideDelegate != null)
            {
                m_DocumentWindowHideDelegate(a, b);
                return;
            }
        }
        public void DocumentWindowHiding(BrileRix.DocumentWindow a, BrileRix.VisibleStateChangedConstants b, BrileRix.EventBoolean c)
        {
            if (m_DocumentWindowHidingDelegate != null)
            {
                m_DocumentWindowHidingDelegate(a, b, c);
                return;
            }
        }
        /// <summary>
        /// ClientResize carries no arguments, so its handler learns only that the event happened.
        /// </summary>
        public void ClientResize()
        {
            if (m_ClientResizeDelegate != null)
            {
                m_ClientResizeDelegate();
                return;
            }
        }
        public void DockWindowHide(BrileRix.DockWindow a, BrileRix.VisibleStateChangedConstants b)
        {
            if (m_DockWindowHideDelegate != null)
            {
                m_DockWindowHideDelegate(a, b);
                return;
            }
        }
        /// <summary>
        /// The last forwarder, and the same pattern as all the others: null field means no call,
        /// and a set field gets all three arguments unchanged.
        /// </summary>
        public void DockWindowHiding(BrileRix.DockWindow a, BrileRix.VisibleStateChangedConstants b, BrileRix.EventBoolean c)
        {
            if (m_DockWindowHidingDelegate != null)
            {
                m_DockWindowHidingDelegate(a, b, c);
                return;
            }
        }


        #region Constructor

        /// <summary>
        /// Internal, so only code in the same assembly can create a sink. Outside code can still
        /// assign the public handler fields on an instance it is given.
        /// </summary>
        internal _IDockStudioEvents_SinkHelper()
        {
            // The cookie starts at zero before any outside code stores a value in it.
            m_dwCookie = 0;
            // Every handler starts at null, so a new sink drops each event until a handler is
            // assigned. The assignments follow the same order as the field declarations, which
            // makes it easy to check that a new event field has been added in both places.
            m_CommandHidePopupDelegate = null;
            m_CommandLostFocusDelegate = null;
            m_CommandGotFocusDelegate = null;
            m_CommandBarFloatDelegate = null;
            m_CommandBarDockDelegate = null;
            m_DockWindowExpandDelegate = null;
            m_DockWindowCollapseDelegate = null;
            m_DockWindowFloatDelegate = null;
            m_DockWindowDockDelegate = null;
            m_PopupWindowResizeDelegate = null;
            m_DocumentWindowResizeDelegate = null;
            m_DockWindowResizeDelegate = null;
            m_PopupWindowContextClickDelegate = null;
            m_PopupWindowScrollHorizontalDelegate = null;
            m_PopupWindowScrollVerticalDelegate = null;
            m_PopupWindowShowDelegate = null;
            m_PopupWindowShowingDelegate = null;
            m_PopupWindowHideDelegate = null;
            m_PopupWindowHidingDelegate = null;
            m_CommandDropDownDelegate = null;
            m_CommandShowPopupDelegate = null;
            m_DocumentWindowExitFocusDelegate = null;
            m_DocumentWindowEnterFocusDelegate = null;
            m_DockWindowExitFocusDelegate = null;
            m_DockWindowEnterFocusDelegate = null;
            m_CommandHotKeyPressDelegate = null;
            m_DocumentWindowContextClickDelegate = null;
            m_DockWindowContextClickDelegate = null;
            m_ContextClickDelegate = null;
            m_CustomizeControlSelectedDelegate = null;
            m_DockWindowScrollHorizontalDelegate = null;
            m_DockWindowScrollVerticalDelegate = null;
            m_DocumentWindowScrollHorizontalDelegate = null;
            m_DocumentWindowScrollVerticalDelegate = null;
            m_DocumentWindowShowDelegate = null;
            m_DocumentWindowShowingDelegate = null;
            m_DockWindowShowDelegate = null;
            m_DockWindowShowingDelegate = null;
            m_CommandBarShowDelegate = null;
            m_CommandBarShowingDelegate = null;
            m_SystemCommandClickDelegate = null;
            m_CustomizeControlCreatedDelegate = null;
            m_CustomizeControlMovedDelegate = null;
            m_CustomizeControlCopiedDelegate = null;
            m_CustomizeControlDeletedDelegate = null;
            m_CommandContextClickDelegate = null;
            m_CommandBarContextClickDelegate = null;
            m_CustomizeDragCancelDelegate = null;
            m_CustomizeDragFinishDelegate = null;
            m_CustomizeDragDelegate = null;
            m_CustomizeDragStartDelegate = null;
            m_CustomizeModeExitDelegate = null;
            m_CustomizeModeEnterDelegate = null;
            m_CommandKeyUpDelegate = null;
            m_CommandKeyPressDelegate = null;
            m_CommandKeyDownDelegate = null;
            m_CommandChangeDelegate = null;
            m_CommandHighlightDelegate = null;
            m_CommandClickDelegate = null;
            m_CommandBarHideDelegate = null;
            m_CommandBarHidingDelegate = null;
            m_DocumentWindowDeactivateDelegate = null;
            m_DocumentWindowActivateDelegate = null;
            m_DockWindowDeactivateDelegate = null;
            m_DockWindowActivateDelegate = null;
            m_DocumentWindowHideDelegate = null;
            m_DocumentWindowHidingDelegate = null;
            m_ClientResizeDelegate = null;
            m_DockWindowHideDelegate = null;
            // The last handler reset, which completes the list of all the delegate fields declared
            // above.
            m_DockWindowHidingDelegate = null;
        }

        #endregion
    }
}
