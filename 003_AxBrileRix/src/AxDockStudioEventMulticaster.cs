using System;

namespace AxBrileRix
{
    /// <summary>
    /// The sink AxDockStudio connects to the control: each call of the control's event interface
    /// is raised on the host as the event of the same name, with the host as sender.
    /// </summary>
    public class AxDockStudioEventMulticaster : BrileRix._IDockStudioEvents
    {

        private AxDockStudio parent;

        public AxDockStudioEventMulticaster(AxDockStudio parent)
        {
            this.parent = parent;
        }
        public virtual void DockWindowHiding(BrileRix.DockWindow DockWindow, BrileRix.VisibleStateChangedConstants Reason, BrileRix.EventBoolean CancelDefault)
        {
            _IDockStudioEvents_DockWindowHidingEvent e = new _IDockStudioEvents_DockWindowHidingEvent(DockWindow, Reason, CancelDefault);
            parent.RaiseOnDockWindowHiding(parent, e);
        }

        public virtual void DockWindowHide(BrileRix.DockWindow DockWindow, BrileRix.VisibleStateChangedConstants Reason)
        {
            _IDockStudioEvents_DockWindowHideEvent e = new _IDockStudioEvents_DockWindowHideEvent(DockWindow, Reason);
            parent.RaiseOnDockWindowHide(parent, e);
        }

        public virtual void ClientResize()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnClientResize(parent, e);
        }

        public virtual void DocumentWindowHiding(BrileRix.DocumentWindow DocumentWindow, BrileRix.VisibleStateChangedConstants Reason, BrileRix.EventBoolean CancelDefault)
        {
            _IDockStudioEvents_DocumentWindowHidingEvent e = new _IDockStudioEvents_DocumentWindowHidingEvent(DocumentWindow, Reason, CancelDefault);
            parent.RaiseOnDocumentWindowHiding(parent, e);
        }

        public virtual void DocumentWindowHide(BrileRix.DocumentWindow DocumentWindow, BrileRix.VisibleStateChangedConstants Reason)
        {
            _IDockStudioEvents_DocumentWindowHideEvent e = new _IDockStudioEvents_DocumentWindowHideEvent(DocumentWindow, Reason);
            parent.RaiseOnDocumentWindowHide(parent, e);
        }

        public virtual void DockWindowActivate(BrileRix.DockWindow DockWindow)
        {
            _IDockStudioEvents_DockWindowActivateEvent e = new _IDockStudioEvents_DockWindowActivateEvent(DockWindow);
            parent.RaiseOnDockWindowActivate(parent, e);
        }

        public virtual void DockWindowDeactivate(BrileRix.DockWindow DockWindow)
        {
            _IDockStudioEvents_DockWindowDeactivateEvent e = new _IDockStudioEvents_DockWindowDeactivateEvent(DockWindow);
            parent.RaiseOnDockWindowDeactivate(parent, e);
        }

        public virtual void DocumentWindowActivate(BrileRix.DocumentWindow DocumentWindow)
        {
            _IDockStudioEvents_DocumentWindowActivateEvent e = new _IDockStudioEvents_DocumentWindowActivateEvent(DocumentWindow);
            parent.RaiseOnDocumentWindowActivate(parent, e);
        }

        public virtual void DocumentWindowDeactivate(BrileRix.DocumentWindow DocumentWindow)
        {
            _IDockStudioEvents_DocumentWindowDeactivateEvent e = new _IDockStudioEvents_DocumentWindowDeactivateEvent(DocumentWindow);
            parent.RaiseOnDocumentWindowDeactivate(parent, e);
        }

        public virtual void CommandBarHiding(BrileRix.CommandBar CommandBar, BrileRix.VisibleStateChangedConstants Reason, BrileRix.EventBoolean CancelDefault)
        {
            _IDockStudioEvents_CommandBarHidingEvent e = new _IDockStudioEvents_CommandBarHidingEvent(CommandBar, Reason, CancelDefault);
            parent.RaiseOnCommandBarHiding(parent, e);
        }

        public virtual void CommandBarHide(BrileRix.CommandBar CommandBar, BrileRix.VisibleStateChangedConstants Reason)
        {
            _IDockStudioEvents_CommandBarHideEvent e = new _IDockStudioEvents_CommandBarHideEvent(CommandBar, Reason);
            parent.RaiseOnCommandBarHide(parent, e);
        }

        public virtual void CommandClick(BrileRix.Command Command)
        {
            _IDockStudioEvents_CommandClickEvent e = new _IDockStudioEvents_CommandClickEvent(Command);
            parent.RaiseOnCommandClick(parent, e);
        }

        public virtual void CommandHighlight(BrileRix.Command Command, BrileRix.CommandHighlightStateConstants HighlightState)
        {
            _IDockStudioEvents_CommandHighlightEvent e = new _IDockStudioEvents_CommandHighlightEvent(Command, HighlightState);
            parent.RaiseOnCommandHighlight(parent, e);
        }

        public virtual void CommandChange(BrileRix.Command Command, BrileRix.EventString Text, BrileRix.EventBoolean CancelDefault)
        {
            _IDockStudioEvents_CommandChangeEvent e = new _IDockStudioEvents_CommandChangeEvent(Command, Text, CancelDefault);
            parent.RaiseOnCommandChange(parent, e);
        }

        public virtual void CommandKeyDown(BrileRix.Command Command, BrileRix.EventInteger KeyCode, BrileRix.EventInteger Shift)
        {
            _IDockStudioEvents_CommandKeyDownEvent e = new _IDockStudioEvents_CommandKeyDownEvent(Command, KeyCode, Shift);
            parent.RaiseOnCommandKeyDown(parent, e);
        }

        public virtual void CommandKeyPress(BrileRix.Command Command, BrileRix.EventInteger KeyAscii)
        {
            _IDockStudioEvents_CommandKeyPressEvent e = new _IDockStudioEvents_CommandKeyPressEvent(Command, KeyAscii);
            parent.RaiseOnCommandKeyPress(parent, e);
        }

        public virtual void CommandKeyUp(BrileRix.Command Command, BrileRix.EventInteger KeyCode, BrileRix.EventInteger Shift)
        {
            _IDockStudioEvents_CommandKeyUpEvent e = new _IDockStudioEvents_CommandKeyUpEvent(Command, KeyCode, Shift);
            parent.RaiseOnCommandKeyUp(parent, e);
        }

        public virtual void CustomizeModeEnter(BrileRix.EventBoolean CancelDefault)
        {
            _IDockStudioEvents_CustomizeModeEnterEvent e = new _IDockStudioEvents_CustomizeModeEnterEvent(CancelDefault);
            parent.RaiseOnCustomizeModeEnter(parent, e);
        }

        public virtual void CustomizeModeExit()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnCustomizeModeExit(parent, e);
        }

        public virtual void CustomizeDragStart(BrileRix.CustomizeDragInfo DragInfo, BrileRix.EventBoolean CancelDefault)
        {
            _IDockStudioEvents_CustomizeDragStartEvent e = new _IDockStudioEvents_CustomizeDragStartEvent(DragInfo, CancelDefault);
            parent.RaiseOnCustomizeDragStart(parent, e);
        }

        public virtual void CustomizeDrag(BrileRix.CustomizeDragInfo DragInfo)
        {
            _IDockStudioEvents_CustomizeDragEvent e = new _IDockStudioEvents_CustomizeDragEvent(DragInfo);
            parent.RaiseOnCustomizeDrag(parent, e);
        }

        public virtual void CustomizeDragFinish(BrileRix.CustomizeDragInfo DragInfo, BrileRix.EventBoolean CancelDefault)
        {
            _IDockStudioEvents_CustomizeDragFinishEvent e = new _IDockStudioEvents_CustomizeDragFinishEvent(DragInfo, CancelDefault);
            parent.RaiseOnCustomizeDragFinish(parent, e);
        }

        public virtual void CustomizeDragCancel()
        {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnCustomizeDragCancel(parent, e);
        }

        public virtual void CommandBarContextClick(BrileRix.CommandBar CommandBar, BrileRix.ContextTypeConstants ContextType, BrileRix.EventBoolean CancelDefault)
        {
            _IDockStudioEvents_CommandBarContextClickEvent e = new _IDockStudioEvents_CommandBarContextClickEvent(CommandBar, ContextType, CancelDefault);
            parent.RaiseOnCommandBarContextClick(parent, e);
        }

        public virtual void CommandContextClick(BrileRix.Command Command, BrileRix.ContextTypeConstants ContextType, BrileRix.EventBoolean CancelDefault)
        {
            _IDockStudioEvents_CommandContextClickEvent e = new _IDockStudioEvents_CommandContextClickEvent(Command, ContextType, CancelDefault);
            parent.RaiseOnCommandContextClick(parent, e);
        }

        public virtual void CustomizeControlDeleted(BrileRix.CommandBarControl Control)
        {
            _IDockStudioEvents_CustomizeControlDeletedEvent e = new _IDockStudioEvents_CustomizeControlDeletedEvent(Control);
            parent.RaiseOnCustomizeControlDeleted(parent, e);
        }

        public virtual void CustomizeControlCopied(BrileRix.CommandBarControl SourceControl, BrileRix.CommandBarControl NewControl)
        {
            _IDockStudioEvents_CustomizeControlCopiedEvent e = new _IDockStudioEvents_CustomizeControlCopiedEvent(SourceControl, NewControl);
            parent.RaiseOnCustomizeControlCopied(parent, e);
        }

        public virtual void CustomizeControlMoved(BrileRix.CommandBar OriginalCommandBar, BrileRix.CommandBarControl Control)
        {
            _IDockStudioEvents_CustomizeControlMovedEvent e = new _IDockStudioEvents_CustomizeControlMovedEvent(OriginalCommandBar, Control);
            parent.RaiseOnCustomizeControlMoved(parent, e);
        }

        public virtual void CustomizeControlCreated(BrileRix.CommandBarControl Control)
        {
            _IDockStudioEvents_CustomizeControlCreatedEvent e = new _IDockStudioEvents_CustomizeControlCreatedEvent(Control);
            parent.RaiseOnCustomizeControlCreated(parent, e);
        }

        public virtual void SystemCommandClick(BrileRix.Command Command, BrileRix.EventBoolean CancelDefault)
        {
            _IDockStudioEvents_SystemCommandClickEvent e = new _IDockStudioEvents_SystemCommandClickEvent(Command, CancelDefault);
            parent.RaiseOnSystemCommandClick(parent, e);
        }

        public virtual void CommandBarShowing(BrileRix.CommandBar CommandBar, BrileRix.VisibleStateChangedConstants Reason, BrileRix.EventBoolean CancelDefault)
        {
            _IDockStudioEvents_CommandBarShowingEvent e = new _IDockStudioEvents_CommandBarShowingEvent(CommandBar, Reason, CancelDefault);
            parent.RaiseOnCommandBarShowing(parent, e);
        }

        public virtual void CommandBarShow(BrileRix.CommandBar CommandBar, BrileRix.VisibleStateChangedConstants Reason)
        {
            _IDockStudioEvents_CommandBarShowEvent e = new _IDockStudioEvents_CommandBarShowEvent(CommandBar, Reason);
            parent.RaiseOnCommandBarShow(parent, e);
        }

        public virtual void DockWindowShowing(BrileRix.DockWindow DockWindow, BrileRix.VisibleStateChangedConstants Reason, BrileRix.EventBoolean CancelDefault)
        {
            _IDockStudioEvents_DockWindowShowingEvent e = new _IDockStudioEvents_DockWindowShowingEvent(DockWindow, Reason, CancelDefault);
            parent.RaiseOnDockWindowShowing(parent, e);
        }

        public virtual void DockWindowShow(BrileRix.DockWindow DockWindow, BrileRix.VisibleStateChangedConstants Reason)
        {
            _IDockStudioEvents_DockWindowShowEvent e = new _IDockStudioEvents_DockWindowShowEvent(DockWindow, Reason);
            parent.RaiseOnDockWindowShow(parent, e);
        }

        public virtual void DocumentWindowShowing(BrileRix.DocumentWindow DocumentWindow, BrileRix.VisibleStateChangedConstants Reason, BrileRix.EventBoolean CancelDefault)
        {
            _IDockStudioEvents_DocumentWindowShowingEvent e = new _IDockStudioEvents_DocumentWindowShowingEvent(DocumentWindow, Reason, CancelDefault);
            parent.RaiseOnDocumentWindowShowing(parent, e);
        }

        public virtual void DocumentWindowShow(BrileRix.DocumentWindow DocumentWindow, BrileRix.VisibleStateChangedConstants Reason)
        {
            _IDockStudioEvents_DocumentWindowShowEvent e = new _IDockStudioEvents_DocumentWindowShowEvent(DocumentWindow, Reason);
            parent.RaiseOnDocumentWindowShow(parent, e);
        }

        public virtual void DocumentWindowScrollVertical(BrileRix.DocumentWindow DocumentWindow)
        {
            _IDockStudioEvents_DocumentWindowScrollVerticalEvent e = new _IDockStudioEvents_DocumentWindowScrollVerticalEvent(DocumentWindow);
            parent.RaiseOnDocumentWindowScrollVertical(parent, e);
        }

        public virtual void DocumentWindowScrollHorizontal(BrileRix.DocumentWindow DocumentWindow)
        {
            _IDockStudioEvents_DocumentWindowScrollHorizontalEvent e = new _IDockStudioEvents_DocumentWindowScrollHorizontalEvent(DocumentWindow);
            parent.RaiseOnDocumentWindowScrollHorizontal(parent, e);
        }

        public virtual void DockWindowScrollVertical(BrileRix.DockWindow DockWindow)
        {
            _IDockStudioEvents_DockWindowScrollVerticalEvent e = new _IDockStudioEvents_DockWindowScrollVerticalEvent(DockWindow);
            parent.RaiseOnDockWindowScrollVertical(parent, e);
        }

        public virtual void DockWindowScrollHorizontal(BrileRix.DockWindow DockWindow)
        {
            _IDockStudioEvents_DockWindowScrollHorizontalEvent e = new _IDockStudioEvents_DockWindowScrollHorizontalEvent(DockWindow);
            parent.RaiseOnDockWindowScrollHorizontal(parent, e);
        }

        public virtual void CustomizeControlSelected(BrileRix.CommandBarControl Control)
        {
            _IDockStudioEvents_CustomizeControlSelectedEvent e = new _IDockStudioEvents_CustomizeControlSelectedEvent(Control);
            parent.RaiseOnCustomizeControlSelected(parent, e);
        }

        public virtual void ContextClick(BrileRix.DockStudioHitTestConstants Hit, BrileRix.ContextTypeConstants ContextType, BrileRix.EventBoolean CancelDefault)
        {
            _IDockStudioEvents_ContextClickEvent e = new _IDockStudioEvents_ContextClickEvent(Hit, ContextType, CancelDefault);
            parent.RaiseOnContextClick(parent, e);
        }

        public virtual void DockWindowContextClick(BrileRix.DockWindow DockWindow, BrileRix.DockWindowHitTestConstants Hit, BrileRix.ContextTypeConstants ContextType, BrileRix.EventBoolean CancelDefault)
        {
            _IDockStudioEvents_DockWindowContextClickEvent e = new _IDockStudioEvents_DockWindowContextClickEvent(DockWindow, Hit, ContextType, CancelDefault);
            parent.RaiseOnDockWindowContextClick(parent, e);
        }

        public virtual void DocumentWindowContextClick(BrileRix.DocumentWindow DocumentWindow, BrileRix.DocumentWindowHitTestConstants Hit, BrileRix.ContextTypeConstants ContextType, BrileRix.EventBoolean CancelDefault)
        {
            _IDockStudioEvents_DocumentWindowContextClickEvent e = new _IDockStudioEvents_DocumentWindowContextClickEvent(DocumentWindow, Hit, ContextType, CancelDefault);
            parent.RaiseOnDocumentWindowContextClick(parent, e);
        }

        public virtual void CommandHotKeyPress(BrileRix.Command Command, BrileRix.HotKey HotKey, BrileRix.EventBoolean CancelDefault)
        {
            _IDockStudioEvents_CommandHotKeyPressEvent e = new _IDockStudioEvents_CommandHotKeyPressEvent(Command, HotKey, CancelDefault);
            parent.RaiseOnCommandHotKeyPress(parent, e);
        }

        public virtual void DockWindowEnterFocus(BrileRix.DockWindow DockWindow)
        {
            _IDockStudioEvents_DockWindowEnterFocusEvent e = new _IDockStudioEvents_DockWindowEnterFocusEvent(DockWindow);
            parent.RaiseOnDockWindowEnterFocus(parent, e);
        }

        public virtual void DockWindowExitFocus(BrileRix.DockWindow DockWindow)
        {
            _IDockStudioEvents_DockWindowExitFocusEvent e = new _IDockStudioEvents_DockWindowExitFocusEvent(DockWindow);
            parent.RaiseOnDockWindowExitFocus(parent, e);
        }

        public virtual void DocumentWindowEnterFocus(BrileRix.DocumentWindow DocumentWindow)
        {
            _IDockStudioEvents_DocumentWindowEnterFocusEvent e = new _IDockStudioEvents_DocumentWindowEnterFocusEvent(DocumentWindow);
            parent.RaiseOnDocumentWindowEnterFocus(parent, e);
        }

        public virtual void DocumentWindowExitFocus(BrileRix.DocumentWindow DocumentWindow)
        {
            _IDockStudioEvents_DocumentWindowExitFocusEvent e = new _IDockStudioEvents_DocumentWindowExitFocusEvent(DocumentWindow);
            parent.RaiseOnDocumentWindowExitFocus(parent, e);
        }

        public virtual void CommandShowPopup(BrileRix.Command Command)
        {
            _IDockStudioEvents_CommandShowPopupEvent e = new _IDockStudioEvents_CommandShowPopupEvent(Command);
            parent.RaiseOnCommandShowPopup(parent, e);
        }

        public virtual void CommandDropDown(BrileRix.Command Command)
        {
            _IDockStudioEvents_CommandDropDownEvent e = new _IDockStudioEvents_CommandDropDownEvent(Command);
            parent.RaiseOnCommandDropDown(parent, e);
        }

        public virtual void PopupWindowHiding(BrileRix.PopupWindow PopupWindow, BrileRix.VisibleStateChangedConstants Reason, BrileRix.EventBoolean CancelDefault)
        {
            _IDockStudioEvents_PopupWindowHidingEvent e = new _IDockStudioEvents_PopupWindowHidingEvent(PopupWindow, Reason, CancelDefault);
            parent.RaiseOnPopupWindowHiding(parent, e);
        }

        public virtual void PopupWindowHide(BrileRix.PopupWindow PopupWindow, BrileRix.VisibleStateChangedConstants Reason)
        {
            _IDockStudioEvents_PopupWindowHideEvent e = new _IDockStudioEvents_PopupWindowHideEvent(PopupWindow, Reason);
            parent.RaiseOnPopupWindowHide(parent, e);
        }

        public virtual void PopupWindowShowing(BrileRix.PopupWindow PopupWindow, BrileRix.VisibleStateChangedConstants Reason, BrileRix.EventBoolean CancelDefault)
        {
            _IDockStudioEvents_PopupWindowShowingEvent e = new _IDockStudioEvents_PopupWindowShowingEvent(PopupWindow, Reason, CancelDefault);
            parent.RaiseOnPopupWindowShowing(parent, e);
        }

        public virtual void PopupWindowShow(BrileRix.PopupWindow PopupWindow, BrileRix.VisibleStateChangedConstants Reason)
        {
            _IDockStudioEvents_PopupWindowShowEvent e = new _IDockStudioEvents_PopupWindowShowEvent(PopupWindow, Reason);
            parent.RaiseOnPopupWindowShow(parent, e);
        }

        public virtual void PopupWindowScrollVertical(BrileRix.PopupWindow PopupWindow)
        {
            _IDockStudioEvents_PopupWindowScrollVerticalEvent e = new _IDockStudioEvents_PopupWindowScrollVerticalEvent(PopupWindow);
            parent.RaiseOnPopupWindowScrollVertical(parent, e);
        }

        public virtual void PopupWindowScrollHorizontal(BrileRix.PopupWindow PopupWindow)
        {
            _IDockStudioEvents_PopupWindowScrollHorizontalEvent e = new _IDockStudioEvents_PopupWindowScrollHorizontalEvent(PopupWindow);
            parent.RaiseOnPopupWindowScrollHorizontal(parent, e);
        }

        public virtual void PopupWindowContextClick(BrileRix.PopupWindow PopupWindow, BrileRix.PopupWindowHitTestConstants Hit, BrileRix.ContextTypeConstants ContextType, BrileRix.EventBoolean CancelDefault)
        {
            _IDockStudioEvents_PopupWindowContextClickEvent e = new _IDockStudioEvents_PopupWindowContextClickEvent(PopupWindow, Hit, ContextType, CancelDefault);
            parent.RaiseOnPopupWindowContextClick(parent, e);
        }

        public virtual void DockWindowResize(BrileRix.DockWindow DockWindow)
        {
            _IDockStudioEvents_DockWindowResizeEvent e = new _IDockStudioEvents_DockWindowResizeEvent(DockWindow);
            parent.RaiseOnDockWindowResize(parent, e);
        }

        public virtual void DocumentWindowResize(BrileRix.DocumentWindow DocumentWindow)
        {
            _IDockStudioEvents_DocumentWindowResizeEvent e = new _IDockStudioEvents_DocumentWindowResizeEvent(DocumentWindow);
            parent.RaiseOnDocumentWindowResize(parent, e);
        }

        public virtual void PopupWindowResize(BrileRix.PopupWindow PopupWindow)
        {
            _IDockStudioEvents_PopupWindowResizeEvent e = new _IDockStudioEvents_PopupWindowResizeEvent(PopupWindow);
            parent.RaiseOnPopupWindowResize(parent, e);
        }

        public virtual void DockWindowDock(BrileRix.DockWindow DockWindow)
        {
            _IDockStudioEvents_DockWindowDockEvent e = new _IDockStudioEvents_DockWindowDockEvent(DockWindow);
            parent.RaiseOnDockWindowDock(parent, e);
        }

        public virtual void DockWindowFloat(BrileRix.DockWindow DockWindow)
        {
            _IDockStudioEvents_DockWindowFloatEvent e = new _IDockStudioEvents_DockWindowFloatEvent(DockWindow);
            parent.RaiseOnDockWindowFloat(parent, e);
        }

        public virtual void DockWindowCollapse(BrileRix.DockWindow DockWindow)
        {
            _IDockStudioEvents_DockWindowCollapseEvent e = new _IDockStudioEvents_DockWindowCollapseEvent(DockWindow);
            parent.RaiseOnDockWindowCollapse(parent, e);
        }

        public virtual void DockWindowExpand(BrileRix.DockWindow DockWindow)
        {
            _IDockStudioEvents_DockWindowExpandEvent e = new _IDockStudioEvents_DockWindowExpandEvent(DockWindow);
            parent.RaiseOnDockWindowExpand(parent, e);
        }

        public virtual void CommandBarDock(BrileRix.CommandBar CommandBar)
        {
            _IDockStudioEvents_CommandBarDockEvent e = new _IDockStudioEvents_CommandBarDockEvent(CommandBar);
            parent.RaiseOnCommandBarDock(parent, e);
        }

        public virtual void CommandBarFloat(BrileRix.CommandBar CommandBar)
        {
            _IDockStudioEvents_CommandBarFloatEvent e = new _IDockStudioEvents_CommandBarFloatEvent(CommandBar);
            parent.RaiseOnCommandBarFloat(parent, e);
        }

        public virtual void CommandGotFocus(BrileRix.Command Command, BrileRix.CommandBarControl Control)
        {
            _IDockStudioEvents_CommandGotFocusEvent e = new _IDockStudioEvents_CommandGotFocusEvent(Command, Control);
            parent.RaiseOnCommandGotFocus(parent, e);
        }

        public virtual void CommandLostFocus(BrileRix.Command Command, BrileRix.CommandBarControl Control)
        {
            _IDockStudioEvents_CommandLostFocusEvent e = new _IDockStudioEvents_CommandLostFocusEvent(Command, Control);
            parent.RaiseOnCommandLostFocus(parent, e);
        }

        public virtual void CommandHidePopup(BrileRix.Command Command)
        {
            _IDockStudioEvents_CommandHidePopupEvent e = new _IDockStudioEvents_CommandHidePopupEvent(Command);
            parent.RaiseOnCommandHidePopup(parent, e);
        }
    }
}
