// Event delegates of the source interfaces: each has the parameters of the sink helper method
// that calls it.
namespace BrileRix
{
    using System;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void _IClientEvents_ResizeEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandBarMenuBarEvents_ContextClickEventHandler(ContextTypeConstants a, EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandBarMenuBarEvents_DockEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandBarMenuBarEvents_FloatEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandBarMenuBarEvents_HideEventHandler(VisibleStateChangedConstants a);

    [ComVisible(false)]
    public delegate void _ICommandBarMenuBarEvents_HidingEventHandler(VisibleStateChangedConstants a, EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandBarMenuBarEvents_ShowEventHandler(VisibleStateChangedConstants a);

    [ComVisible(false)]
    public delegate void _ICommandBarMenuBarEvents_ShowingEventHandler(VisibleStateChangedConstants a, EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandBarPopupBarEvents_ContextClickEventHandler(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandBarPopupMenuBarEvents_ContextClickEventHandler(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandBarStatusBarEvents_ContextClickEventHandler(ContextTypeConstants a, EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandBarStatusBarEvents_HideEventHandler(VisibleStateChangedConstants a);

    [ComVisible(false)]
    public delegate void _ICommandBarStatusBarEvents_HidingEventHandler(VisibleStateChangedConstants a, EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandBarStatusBarEvents_ShowEventHandler(VisibleStateChangedConstants a);

    [ComVisible(false)]
    public delegate void _ICommandBarStatusBarEvents_ShowingEventHandler(VisibleStateChangedConstants a, EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandBarToolBarEvents_ContextClickEventHandler(ContextTypeConstants a, EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandBarToolBarEvents_DockEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandBarToolBarEvents_FloatEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandBarToolBarEvents_HideEventHandler(VisibleStateChangedConstants a);

    [ComVisible(false)]
    public delegate void _ICommandBarToolBarEvents_HidingEventHandler(VisibleStateChangedConstants a, EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandBarToolBarEvents_ShowEventHandler(VisibleStateChangedConstants a);

    [ComVisible(false)]
    public delegate void _ICommandBarToolBarEvents_ShowingEventHandler(VisibleStateChangedConstants a, EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandComboBoxEvents_ChangeEventHandler(BrileRix.EventString a, BrileRix.EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandComboBoxEvents_ClickEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandComboBoxEvents_ContextClickEventHandler(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandComboBoxEvents_DropDownEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandComboBoxEvents_GotFocusEventHandler(BrileRix.CommandBarControl a);

    [ComVisible(false)]
    public delegate void _ICommandComboBoxEvents_HighlightEventHandler(BrileRix.CommandHighlightStateConstants a);

    [ComVisible(false)]
    public delegate void _ICommandComboBoxEvents_KeyDownEventHandler(BrileRix.EventInteger a, BrileRix.EventInteger b);

    [ComVisible(false)]
    public delegate void _ICommandComboBoxEvents_KeyPressEventHandler(BrileRix.EventInteger a);

    [ComVisible(false)]
    public delegate void _ICommandComboBoxEvents_KeyUpEventHandler(BrileRix.EventInteger a, BrileRix.EventInteger b);

    [ComVisible(false)]
    public delegate void _ICommandComboBoxEvents_LostFocusEventHandler(BrileRix.CommandBarControl a);

    [ComVisible(false)]
    public delegate void _ICommandCustomPopupEvents_ClickEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandCustomPopupEvents_ContextClickEventHandler(ContextTypeConstants contextType, EventBoolean eventResult);

    [ComVisible(false)]
    public delegate void _ICommandCustomPopupEvents_HidePopupEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandCustomPopupEvents_HighlightEventHandler(CommandHighlightStateConstants highlightState);

    [ComVisible(false)]
    public delegate void _ICommandCustomPopupEvents_ShowPopupEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandEditEvents_ChangeEventHandler(BrileRix.EventString a, BrileRix.EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandEditEvents_ClickEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandEditEvents_ContextClickEventHandler(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandEditEvents_GotFocusEventHandler(BrileRix.CommandBarControl a);

    [ComVisible(false)]
    public delegate void _ICommandEditEvents_HighlightEventHandler(BrileRix.CommandHighlightStateConstants a);

    [ComVisible(false)]
    public delegate void _ICommandEditEvents_KeyDownEventHandler(BrileRix.EventInteger a, BrileRix.EventInteger b);

    [ComVisible(false)]
    public delegate void _ICommandEditEvents_KeyPressEventHandler(BrileRix.EventInteger a);

    [ComVisible(false)]
    public delegate void _ICommandEditEvents_KeyUpEventHandler(BrileRix.EventInteger a, BrileRix.EventInteger b);

    [ComVisible(false)]
    public delegate void _ICommandEditEvents_LostFocusEventHandler(BrileRix.CommandBarControl a);

    [ComVisible(false)]
    public delegate void _ICommandMRUFileListEvents_ClickEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandMRUFileListEvents_ContextClickEventHandler(ContextTypeConstants a, EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandMRUFileListEvents_HighlightEventHandler(CommandHighlightStateConstants a);

    [ComVisible(false)]
    public delegate void _ICommandPopupEvents_ClickEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandPopupEvents_ContextClickEventHandler(ContextTypeConstants contextType, EventBoolean cancel);

    [ComVisible(false)]
    public delegate void _ICommandPopupEvents_HidePopupEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandPopupEvents_HighlightEventHandler(CommandHighlightStateConstants highlightState);

    [ComVisible(false)]
    public delegate void _ICommandPopupEvents_ShowPopupEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandPopupMenuEvents_ClickEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandPopupMenuEvents_ContextClickEventHandler(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandPopupMenuEvents_HidePopupEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandPopupMenuEvents_HighlightEventHandler(BrileRix.CommandHighlightStateConstants a);

    [ComVisible(false)]
    public delegate void _ICommandPopupMenuEvents_ShowPopupEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandSplitCustomPopupEvents_ClickEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandSplitCustomPopupEvents_ContextClickEventHandler(ContextTypeConstants a, EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandSplitCustomPopupEvents_HidePopupEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandSplitCustomPopupEvents_HighlightEventHandler(CommandHighlightStateConstants a);

    [ComVisible(false)]
    public delegate void _ICommandSplitCustomPopupEvents_ShowPopupEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandSplitPopupMenuEvents_ClickEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandSplitPopupMenuEvents_ContextClickEventHandler(ContextTypeConstants contextType, EventBoolean eventResult);

    [ComVisible(false)]
    public delegate void _ICommandSplitPopupMenuEvents_HidePopupEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandSplitPopupMenuEvents_HighlightEventHandler(CommandHighlightStateConstants highlightState);

    [ComVisible(false)]
    public delegate void _ICommandSplitPopupMenuEvents_ShowPopupEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandStaticEvents_ClickEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandStaticEvents_ContextClickEventHandler(ContextTypeConstants a, EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandToolButtonEvents_ClickEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandToolButtonEvents_ContextClickEventHandler(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandToolButtonEvents_HighlightEventHandler(BrileRix.CommandHighlightStateConstants a);

    [ComVisible(false)]
    public delegate void _ICommandToolButtonEvents_HotKeyPressEventHandler(BrileRix.HotKey a, BrileRix.EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandWindowListEvents_ClickEventHandler();

    [ComVisible(false)]
    public delegate void _ICommandWindowListEvents_ContextClickEventHandler(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b);

    [ComVisible(false)]
    public delegate void _ICommandWindowListEvents_HighlightEventHandler(BrileRix.CommandHighlightStateConstants a);

    [ComVisible(false)]
    public delegate void _ICustomizeCategoriesListEvents_ClickEventHandler();

    [ComVisible(false)]
    public delegate void _ICustomizeCommandsListEvents_ClickEventHandler();

    [ComVisible(false)]
    public delegate void _ICustomizeHotKeysEditEvents_ChangeEventHandler();

    [ComVisible(false)]
    public delegate void _ICustomizeImageEditEvents_ChangeEventHandler();

    [ComVisible(false)]
    public delegate void _ICustomizeToolBarsListEvents_ClickEventHandler();

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_ClientResizeEventHandler();

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CommandBarContextClickEventHandler(BrileRix.CommandBar a, BrileRix.ContextTypeConstants b, BrileRix.EventBoolean c);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CommandBarDockEventHandler(BrileRix.CommandBar a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CommandBarFloatEventHandler(BrileRix.CommandBar a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CommandBarHideEventHandler(BrileRix.CommandBar a, BrileRix.VisibleStateChangedConstants b);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CommandBarHidingEventHandler(BrileRix.CommandBar a, BrileRix.VisibleStateChangedConstants b, BrileRix.EventBoolean c);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CommandBarShowEventHandler(BrileRix.CommandBar a, BrileRix.VisibleStateChangedConstants b);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CommandBarShowingEventHandler(BrileRix.CommandBar a, BrileRix.VisibleStateChangedConstants b, BrileRix.EventBoolean c);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CommandChangeEventHandler(BrileRix.Command a, BrileRix.EventString b, BrileRix.EventBoolean c);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CommandClickEventHandler(BrileRix.Command a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CommandContextClickEventHandler(BrileRix.Command a, BrileRix.ContextTypeConstants b, BrileRix.EventBoolean c);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CommandDropDownEventHandler(BrileRix.Command a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CommandGotFocusEventHandler(BrileRix.Command a, BrileRix.CommandBarControl b);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CommandHidePopupEventHandler(BrileRix.Command a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CommandHighlightEventHandler(BrileRix.Command a, BrileRix.CommandHighlightStateConstants b);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CommandHotKeyPressEventHandler(BrileRix.Command a, BrileRix.HotKey b, BrileRix.EventBoolean c);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CommandKeyDownEventHandler(BrileRix.Command a, BrileRix.EventInteger b, BrileRix.EventInteger c);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CommandKeyPressEventHandler(BrileRix.Command a, BrileRix.EventInteger b);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CommandKeyUpEventHandler(BrileRix.Command a, BrileRix.EventInteger b, BrileRix.EventInteger c);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CommandLostFocusEventHandler(BrileRix.Command a, BrileRix.CommandBarControl b);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CommandShowPopupEventHandler(BrileRix.Command a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_ContextClickEventHandler(BrileRix.DockStudioHitTestConstants a, BrileRix.ContextTypeConstants b, BrileRix.EventBoolean c);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CustomizeControlCopiedEventHandler(BrileRix.CommandBarControl a, BrileRix.CommandBarControl b);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CustomizeControlCreatedEventHandler(BrileRix.CommandBarControl a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CustomizeControlDeletedEventHandler(BrileRix.CommandBarControl a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CustomizeControlMovedEventHandler(BrileRix.CommandBar a, BrileRix.CommandBarControl b);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CustomizeControlSelectedEventHandler(BrileRix.CommandBarControl a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CustomizeDragCancelEventHandler();

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CustomizeDragEventHandler(BrileRix.CustomizeDragInfo a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CustomizeDragFinishEventHandler(BrileRix.CustomizeDragInfo a, BrileRix.EventBoolean b);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CustomizeDragStartEventHandler(BrileRix.CustomizeDragInfo a, BrileRix.EventBoolean b);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CustomizeModeEnterEventHandler(BrileRix.EventBoolean a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_CustomizeModeExitEventHandler();

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DockWindowActivateEventHandler(BrileRix.DockWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DockWindowCollapseEventHandler(BrileRix.DockWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DockWindowContextClickEventHandler(BrileRix.DockWindow a, BrileRix.DockWindowHitTestConstants b, BrileRix.ContextTypeConstants c, BrileRix.EventBoolean d);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DockWindowDockEventHandler(BrileRix.DockWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DockWindowDeactivateEventHandler(BrileRix.DockWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DockWindowEnterFocusEventHandler(BrileRix.DockWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DockWindowExitFocusEventHandler(BrileRix.DockWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DockWindowExpandEventHandler(BrileRix.DockWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DockWindowFloatEventHandler(BrileRix.DockWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DockWindowHideEventHandler(BrileRix.DockWindow a, BrileRix.VisibleStateChangedConstants b);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DockWindowHidingEventHandler(BrileRix.DockWindow a, BrileRix.VisibleStateChangedConstants b, BrileRix.EventBoolean c);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DockWindowResizeEventHandler(BrileRix.DockWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DockWindowScrollHorizontalEventHandler(BrileRix.DockWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DockWindowScrollVerticalEventHandler(BrileRix.DockWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DockWindowShowEventHandler(BrileRix.DockWindow a, BrileRix.VisibleStateChangedConstants b);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DockWindowShowingEventHandler(BrileRix.DockWindow a, BrileRix.VisibleStateChangedConstants b, BrileRix.EventBoolean c);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DocumentWindowActivateEventHandler(BrileRix.DocumentWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DocumentWindowContextClickEventHandler(BrileRix.DocumentWindow a, BrileRix.DocumentWindowHitTestConstants b, BrileRix.ContextTypeConstants c, BrileRix.EventBoolean d);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DocumentWindowDeactivateEventHandler(BrileRix.DocumentWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DocumentWindowEnterFocusEventHandler(BrileRix.DocumentWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DocumentWindowExitFocusEventHandler(BrileRix.DocumentWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DocumentWindowHideEventHandler(BrileRix.DocumentWindow a, BrileRix.VisibleStateChangedConstants b);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DocumentWindowHidingEventHandler(BrileRix.DocumentWindow a, BrileRix.VisibleStateChangedConstants b, BrileRix.EventBoolean c);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DocumentWindowResizeEventHandler(BrileRix.DocumentWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DocumentWindowScrollHorizontalEventHandler(BrileRix.DocumentWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DocumentWindowScrollVerticalEventHandler(BrileRix.DocumentWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DocumentWindowShowEventHandler(BrileRix.DocumentWindow a, BrileRix.VisibleStateChangedConstants b);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_DocumentWindowShowingEventHandler(BrileRix.DocumentWindow a, BrileRix.VisibleStateChangedConstants b, BrileRix.EventBoolean c);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_PopupWindowContextClickEventHandler(BrileRix.PopupWindow a, BrileRix.PopupWindowHitTestConstants b, BrileRix.ContextTypeConstants c, BrileRix.EventBoolean d);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_PopupWindowHideEventHandler(BrileRix.PopupWindow a, BrileRix.VisibleStateChangedConstants b);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_PopupWindowHidingEventHandler(BrileRix.PopupWindow a, BrileRix.VisibleStateChangedConstants b, BrileRix.EventBoolean c);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_PopupWindowResizeEventHandler(BrileRix.PopupWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_PopupWindowScrollHorizontalEventHandler(BrileRix.PopupWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_PopupWindowScrollVerticalEventHandler(BrileRix.PopupWindow a);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_PopupWindowShowEventHandler(BrileRix.PopupWindow a, BrileRix.VisibleStateChangedConstants b);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_PopupWindowShowingEventHandler(BrileRix.PopupWindow a, BrileRix.VisibleStateChangedConstants b, BrileRix.EventBoolean c);

    [ComVisible(false)]
    public delegate void _IDockStudioEvents_SystemCommandClickEventHandler(BrileRix.Command a, BrileRix.EventBoolean b);

    [ComVisible(false)]
    public delegate void _IDockWindowFormEvents_ActivateEventHandler();

    [ComVisible(false)]
    public delegate void _IDockWindowFormEvents_CollapseEventHandler();

    [ComVisible(false)]
    public delegate void _IDockWindowFormEvents_ContextClickEventHandler(BrileRix.DockWindowHitTestConstants hitTest, BrileRix.ContextTypeConstants contextType, BrileRix.EventBoolean cancel);

    [ComVisible(false)]
    public delegate void _IDockWindowFormEvents_DockEventHandler();

    [ComVisible(false)]
    public delegate void _IDockWindowFormEvents_DeactivateEventHandler();

    [ComVisible(false)]
    public delegate void _IDockWindowFormEvents_EnterFocusEventHandler();

    [ComVisible(false)]
    public delegate void _IDockWindowFormEvents_ExitFocusEventHandler();

    [ComVisible(false)]
    public delegate void _IDockWindowFormEvents_ExpandEventHandler();

    [ComVisible(false)]
    public delegate void _IDockWindowFormEvents_FloatEventHandler();

    [ComVisible(false)]
    public delegate void _IDockWindowFormEvents_HideEventHandler(BrileRix.VisibleStateChangedConstants state);

    [ComVisible(false)]
    public delegate void _IDockWindowFormEvents_HidingEventHandler(BrileRix.VisibleStateChangedConstants state, BrileRix.EventBoolean cancel);

    [ComVisible(false)]
    public delegate void _IDockWindowFormEvents_ResizeEventHandler();

    [ComVisible(false)]
    public delegate void _IDockWindowFormEvents_ScrollHorizontalEventHandler();

    [ComVisible(false)]
    public delegate void _IDockWindowFormEvents_ScrollVerticalEventHandler();

    [ComVisible(false)]
    public delegate void _IDockWindowFormEvents_ShowEventHandler(BrileRix.VisibleStateChangedConstants state);

    [ComVisible(false)]
    public delegate void _IDockWindowFormEvents_ShowingEventHandler(BrileRix.VisibleStateChangedConstants state, BrileRix.EventBoolean cancel);

    [ComVisible(false)]
    public delegate void _IDocumentWindowFormEvents_ActivateEventHandler();

    [ComVisible(false)]
    public delegate void _IDocumentWindowFormEvents_ContextClickEventHandler(DocumentWindowHitTestConstants hitTest, ContextTypeConstants contextType, EventBoolean cancel);

    [ComVisible(false)]
    public delegate void _IDocumentWindowFormEvents_DeactivateEventHandler();

    [ComVisible(false)]
    public delegate void _IDocumentWindowFormEvents_EnterFocusEventHandler();

    [ComVisible(false)]
    public delegate void _IDocumentWindowFormEvents_ExitFocusEventHandler();

    [ComVisible(false)]
    public delegate void _IDocumentWindowFormEvents_HideEventHandler(VisibleStateChangedConstants reason);

    [ComVisible(false)]
    public delegate void _IDocumentWindowFormEvents_HidingEventHandler(VisibleStateChangedConstants reason, EventBoolean cancel);

    [ComVisible(false)]
    public delegate void _IDocumentWindowFormEvents_ResizeEventHandler();

    [ComVisible(false)]
    public delegate void _IDocumentWindowFormEvents_ScrollHorizontalEventHandler();

    [ComVisible(false)]
    public delegate void _IDocumentWindowFormEvents_ScrollVerticalEventHandler();

    [ComVisible(false)]
    public delegate void _IDocumentWindowFormEvents_ShowEventHandler(VisibleStateChangedConstants reason);

    [ComVisible(false)]
    public delegate void _IDocumentWindowFormEvents_ShowingEventHandler(VisibleStateChangedConstants reason, EventBoolean cancel);

    [ComVisible(false)]
    public delegate void _IPopupWindowFormEvents_ContextClickEventHandler(BrileRix.PopupWindowHitTestConstants a, BrileRix.ContextTypeConstants b, BrileRix.EventBoolean c);

    [ComVisible(false)]
    public delegate void _IPopupWindowFormEvents_HideEventHandler(BrileRix.VisibleStateChangedConstants a);

    [ComVisible(false)]
    public delegate void _IPopupWindowFormEvents_HidingEventHandler(BrileRix.VisibleStateChangedConstants a, BrileRix.EventBoolean b);

    [ComVisible(false)]
    public delegate void _IPopupWindowFormEvents_ResizeEventHandler();

    [ComVisible(false)]
    public delegate void _IPopupWindowFormEvents_ScrollHorizontalEventHandler();

    [ComVisible(false)]
    public delegate void _IPopupWindowFormEvents_ScrollVerticalEventHandler();

    [ComVisible(false)]
    public delegate void _IPopupWindowFormEvents_ShowEventHandler(BrileRix.VisibleStateChangedConstants a);

    [ComVisible(false)]
    public delegate void _IPopupWindowFormEvents_ShowingEventHandler(BrileRix.VisibleStateChangedConstants a, BrileRix.EventBoolean b);
}
