// Source interfaces (members as their sink helpers implement them, IIDs as their event providers
// look them up) and the _Event interfaces the coclasses and event providers name.
namespace BrileRix
{
    using System;
    using System.Runtime.InteropServices;

    [ComImport, Guid("F06E020F-BF20-4E2B-9B44-B9BDA7EE1763"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _IClientEvents
    {
        void Resize();
    }

    /// <summary>
    /// Event interface for _IClientEvents; handlers are joined through the add_/remove_ methods of _IClientEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_IClientEvents), typeof(_IClientEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _IClientEvents_Event
    {
    }

    [ComImport, Guid("B33519B8-0DCC-495B-824E-490D44287E81"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICommandBarMenuBarEvents
    {
        void Float();
        void Dock();
        void ContextClick(ContextTypeConstants a, EventBoolean b);
        void Show(VisibleStateChangedConstants a);
        void Showing(VisibleStateChangedConstants a, EventBoolean b);
        void Hide(VisibleStateChangedConstants a);
        void Hiding(VisibleStateChangedConstants a, EventBoolean b);
    }

    /// <summary>
    /// Event interface for _ICommandBarMenuBarEvents; handlers are joined through the add_/remove_ methods of _ICommandBarMenuBarEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICommandBarMenuBarEvents), typeof(_ICommandBarMenuBarEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICommandBarMenuBarEvents_Event
    {
    }

    [ComImport, Guid("C4747846-6A44-4E82-BD49-AD451C3520C3"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICommandBarPopupBarEvents
    {
        void ContextClick(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b);
    }

    /// <summary>
    /// Event interface for _ICommandBarPopupBarEvents; handlers are joined through the add_/remove_ methods of _ICommandBarPopupBarEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICommandBarPopupBarEvents), typeof(_ICommandBarPopupBarEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICommandBarPopupBarEvents_Event
    {
    }

    [ComImport, Guid("C7FCEF2F-40EE-417D-862B-A856D4850EE5"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICommandBarPopupMenuBarEvents
    {
        void ContextClick(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b);
    }

    /// <summary>
    /// Event interface for _ICommandBarPopupMenuBarEvents; handlers are joined through the add_/remove_ methods of _ICommandBarPopupMenuBarEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICommandBarPopupMenuBarEvents), typeof(_ICommandBarPopupMenuBarEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICommandBarPopupMenuBarEvents_Event
    {
    }

    [ComImport, Guid("34C83B16-A27F-4DB6-B644-22DAB68FEE34"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICommandBarStatusBarEvents
    {
        void ContextClick(ContextTypeConstants a, EventBoolean b);
        void Show(VisibleStateChangedConstants a);
        void Showing(VisibleStateChangedConstants a, EventBoolean b);
        void Hide(VisibleStateChangedConstants a);
        void Hiding(VisibleStateChangedConstants a, EventBoolean b);
    }

    /// <summary>
    /// Event interface for _ICommandBarStatusBarEvents; handlers are joined through the add_/remove_ methods of _ICommandBarStatusBarEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICommandBarStatusBarEvents), typeof(_ICommandBarStatusBarEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICommandBarStatusBarEvents_Event
    {
    }

    [ComImport, Guid("09FA21C4-99CD-4A6E-B9F1-08B4250FF313"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICommandBarToolBarEvents
    {
        void Float();
        void Dock();
        void ContextClick(ContextTypeConstants a, EventBoolean b);
        void Show(VisibleStateChangedConstants a);
        void Showing(VisibleStateChangedConstants a, EventBoolean b);
        void Hide(VisibleStateChangedConstants a);
        void Hiding(VisibleStateChangedConstants a, EventBoolean b);
    }

    /// <summary>
    /// Event interface for _ICommandBarToolBarEvents; handlers are joined through the add_/remove_ methods of _ICommandBarToolBarEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICommandBarToolBarEvents), typeof(_ICommandBarToolBarEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICommandBarToolBarEvents_Event
    {
    }

    [ComImport, Guid("ADB53635-1574-4E57-99F1-16E96FD3DCE9"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICommandComboBoxEvents
    {
        void LostFocus(BrileRix.CommandBarControl a);
        void GotFocus(BrileRix.CommandBarControl a);
        void DropDown();
        void ContextClick(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b);
        void KeyUp(BrileRix.EventInteger a, BrileRix.EventInteger b);
        void KeyPress(BrileRix.EventInteger a);
        void KeyDown(BrileRix.EventInteger a, BrileRix.EventInteger b);
        void Change(BrileRix.EventString a, BrileRix.EventBoolean b);
        void Highlight(BrileRix.CommandHighlightStateConstants a);
        void Click();
    }

    /// <summary>
    /// Event interface for _ICommandComboBoxEvents; handlers are joined through the add_/remove_ methods of _ICommandComboBoxEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICommandComboBoxEvents), typeof(_ICommandComboBoxEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICommandComboBoxEvents_Event
    {
    }

    [ComImport, Guid("54A706D5-62B6-4776-A1EF-5E58F0CFA8AA"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICommandCustomPopupEvents
    {
        void HidePopup();
        void Highlight(CommandHighlightStateConstants highlightState);
        void ShowPopup();
        void ContextClick(ContextTypeConstants contextType, EventBoolean eventResult);
        void Click();
    }

    /// <summary>
    /// Event interface for _ICommandCustomPopupEvents; handlers are joined through the add_/remove_ methods of _ICommandCustomPopupEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICommandCustomPopupEvents), typeof(_ICommandCustomPopupEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICommandCustomPopupEvents_Event
    {
    }

    [ComImport, Guid("C1EA8E45-AC81-4988-A11E-C2670053B682"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICommandEditEvents
    {
        void LostFocus(BrileRix.CommandBarControl a);
        void GotFocus(BrileRix.CommandBarControl a);
        void ContextClick(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b);
        void KeyUp(BrileRix.EventInteger a, BrileRix.EventInteger b);
        void KeyPress(BrileRix.EventInteger a);
        void KeyDown(BrileRix.EventInteger a, BrileRix.EventInteger b);
        void Change(BrileRix.EventString a, BrileRix.EventBoolean b);
        void Highlight(BrileRix.CommandHighlightStateConstants a);
        void Click();
    }

    /// <summary>
    /// Event interface for _ICommandEditEvents; handlers are joined through the add_/remove_ methods of _ICommandEditEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICommandEditEvents), typeof(_ICommandEditEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICommandEditEvents_Event
    {
    }

    [ComImport, Guid("9F22EE39-2476-436A-837B-65E14C17DA53"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICommandMRUFileListEvents
    {
        void ContextClick(ContextTypeConstants a, EventBoolean b);
        void Highlight(CommandHighlightStateConstants a);
        void Click();
    }

    /// <summary>
    /// Event interface for _ICommandMRUFileListEvents; handlers are joined through the add_/remove_ methods of _ICommandMRUFileListEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICommandMRUFileListEvents), typeof(_ICommandMRUFileListEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICommandMRUFileListEvents_Event
    {
    }

    [ComImport, Guid("C810688C-525B-4515-A178-FD5B8A7F57CC"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICommandPopupEvents
    {
        void HidePopup();
        void ShowPopup();
        void ContextClick(ContextTypeConstants contextType, EventBoolean cancel);
        void Highlight(CommandHighlightStateConstants highlightState);
        void Click();
    }

    /// <summary>
    /// Event interface for _ICommandPopupEvents; handlers are joined through the add_/remove_ methods of _ICommandPopupEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICommandPopupEvents), typeof(_ICommandPopupEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICommandPopupEvents_Event
    {
    }

    [ComImport, Guid("53D5B34A-4033-4C20-8DC4-93B52C8B8C57"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICommandPopupMenuEvents
    {
        void HidePopup();
        void ShowPopup();
        void ContextClick(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b);
        void Highlight(BrileRix.CommandHighlightStateConstants a);
        void Click();
    }

    /// <summary>
    /// Event interface for _ICommandPopupMenuEvents; handlers are joined through the add_/remove_ methods of _ICommandPopupMenuEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICommandPopupMenuEvents), typeof(_ICommandPopupMenuEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICommandPopupMenuEvents_Event
    {
    }

    [ComImport, Guid("ED692B16-D686-48D4-BA3F-4256C4824A44"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICommandSplitCustomPopupEvents
    {
        void HidePopup();
        void Highlight(CommandHighlightStateConstants a);
        void ShowPopup();
        void ContextClick(ContextTypeConstants a, EventBoolean b);
        void Click();
    }

    /// <summary>
    /// Event interface for _ICommandSplitCustomPopupEvents; handlers are joined through the add_/remove_ methods of _ICommandSplitCustomPopupEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICommandSplitCustomPopupEvents), typeof(_ICommandSplitCustomPopupEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICommandSplitCustomPopupEvents_Event
    {
    }

    [ComImport, Guid("11E96E89-23D2-4152-9637-FA2BF58118CD"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICommandSplitPopupMenuEvents
    {
        void HidePopup();
        void ShowPopup();
        void ContextClick(ContextTypeConstants contextType, EventBoolean eventResult);
        void Highlight(CommandHighlightStateConstants highlightState);
        void Click();
    }

    /// <summary>
    /// Event interface for _ICommandSplitPopupMenuEvents; handlers are joined through the add_/remove_ methods of _ICommandSplitPopupMenuEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICommandSplitPopupMenuEvents), typeof(_ICommandSplitPopupMenuEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICommandSplitPopupMenuEvents_Event
    {
    }

    [ComImport, Guid("52D04ECC-09A7-4DF6-B008-E874AE56AD4E"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICommandStaticEvents
    {
        void ContextClick(ContextTypeConstants a, EventBoolean b);
        void Click();
    }

    /// <summary>
    /// Event interface for _ICommandStaticEvents; handlers are joined through the add_/remove_ methods of _ICommandStaticEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICommandStaticEvents), typeof(_ICommandStaticEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICommandStaticEvents_Event
    {
    }

    [ComImport, Guid("8E2B7FCE-76D8-4098-A3F8-25C63A9CAD7C"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICommandToolButtonEvents
    {
        void HotKeyPress(BrileRix.HotKey a, BrileRix.EventBoolean b);
        void ContextClick(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b);
        void Highlight(BrileRix.CommandHighlightStateConstants a);
        void Click();
    }

    /// <summary>
    /// Event interface for _ICommandToolButtonEvents; handlers are joined through the add_/remove_ methods of _ICommandToolButtonEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICommandToolButtonEvents), typeof(_ICommandToolButtonEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICommandToolButtonEvents_Event
    {
    }

    [ComImport, Guid("2C362828-AB7B-4E6B-9E92-083B1A54D8C0"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICommandWindowListEvents
    {
        void ContextClick(BrileRix.ContextTypeConstants a, BrileRix.EventBoolean b);
        void Highlight(BrileRix.CommandHighlightStateConstants a);
        void Click();
    }

    /// <summary>
    /// Event interface for _ICommandWindowListEvents; handlers are joined through the add_/remove_ methods of _ICommandWindowListEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICommandWindowListEvents), typeof(_ICommandWindowListEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICommandWindowListEvents_Event
    {
    }

    [ComImport, Guid("D1D64C50-0FAE-4535-B7BA-2D4F1D6DB039"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICustomizeCategoriesListEvents
    {
        void Click();
    }

    /// <summary>
    /// Event interface for _ICustomizeCategoriesListEvents; handlers are joined through the add_/remove_ methods of _ICustomizeCategoriesListEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICustomizeCategoriesListEvents), typeof(_ICustomizeCategoriesListEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICustomizeCategoriesListEvents_Event
    {
    }

    [ComImport, Guid("F4996E93-4DEC-4106-8438-54D897DFDB5B"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICustomizeCommandsListEvents
    {
        void Click();
    }

    /// <summary>
    /// Event interface for _ICustomizeCommandsListEvents; handlers are joined through the add_/remove_ methods of _ICustomizeCommandsListEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICustomizeCommandsListEvents), typeof(_ICustomizeCommandsListEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICustomizeCommandsListEvents_Event
    {
    }

    [ComImport, Guid("B913756D-A5A0-4B20-8505-3E1ACB8A69C3"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICustomizeHotKeysEditEvents
    {
        void Change();
    }

    /// <summary>
    /// Event interface for _ICustomizeHotKeysEditEvents; handlers are joined through the add_/remove_ methods of _ICustomizeHotKeysEditEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICustomizeHotKeysEditEvents), typeof(_ICustomizeHotKeysEditEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICustomizeHotKeysEditEvents_Event
    {
    }

    [ComImport, Guid("C890B691-58C8-46F8-9D8C-EB67AE69B07E"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICustomizeImageEditEvents
    {
        void Change();
    }

    /// <summary>
    /// Event interface for _ICustomizeImageEditEvents; handlers are joined through the add_/remove_ methods of _ICustomizeImageEditEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICustomizeImageEditEvents), typeof(_ICustomizeImageEditEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICustomizeImageEditEvents_Event
    {
    }

    [ComImport, Guid("D64AE248-0131-444E-88D3-CC0145BBB203"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _ICustomizeToolBarsListEvents
    {
        void Click();
    }

    /// <summary>
    /// Event interface for _ICustomizeToolBarsListEvents; handlers are joined through the add_/remove_ methods of _ICustomizeToolBarsListEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_ICustomizeToolBarsListEvents), typeof(_ICustomizeToolBarsListEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _ICustomizeToolBarsListEvents_Event
    {
    }

    /// <summary>
    /// Event interface for _IDockStudioEvents; no event provider was shipped for it.
    /// </summary>
    [TypeLibType((short)16), ComVisible(false)]
    public interface _IDockStudioEvents_Event
    {
    }

    [ComImport, Guid("88E590BB-4FBC-47FD-9588-D0B0E3E13552"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _IDockWindowFormEvents
    {
        void Expand();
        void Collapse();
        void Float();
        void Dock();
        void Resize();
        void ExitFocus();
        void EnterFocus();
        void ContextClick(BrileRix.DockWindowHitTestConstants hitTest, BrileRix.ContextTypeConstants contextType, BrileRix.EventBoolean cancel);
        void ScrollHorizontal();
        void ScrollVertical();
        void Show(BrileRix.VisibleStateChangedConstants state);
        void Showing(BrileRix.VisibleStateChangedConstants state, BrileRix.EventBoolean cancel);
        void Deactivate();
        void Activate();
        void Hide(BrileRix.VisibleStateChangedConstants state);
        void Hiding(BrileRix.VisibleStateChangedConstants state, BrileRix.EventBoolean cancel);
    }

    /// <summary>
    /// Event interface for _IDockWindowFormEvents; handlers are joined through the add_/remove_ methods of _IDockWindowFormEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_IDockWindowFormEvents), typeof(_IDockWindowFormEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _IDockWindowFormEvents_Event
    {
    }

    [ComImport, Guid("2C81FB5E-CA93-41CD-BB0F-42452C3DE08E"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _IDocumentWindowFormEvents
    {
        void Resize();
        void ExitFocus();
        void EnterFocus();
        void ContextClick(DocumentWindowHitTestConstants hitTest, ContextTypeConstants contextType, EventBoolean cancel);
        void ScrollHorizontal();
        void ScrollVertical();
        void Show(VisibleStateChangedConstants reason);
        void Showing(VisibleStateChangedConstants reason, EventBoolean cancel);
        void Deactivate();
        void Activate();
        void Hide(VisibleStateChangedConstants reason);
        void Hiding(VisibleStateChangedConstants reason, EventBoolean cancel);
    }

    /// <summary>
    /// Event interface for _IDocumentWindowFormEvents; handlers are joined through the add_/remove_ methods of _IDocumentWindowFormEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_IDocumentWindowFormEvents), typeof(_IDocumentWindowFormEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _IDocumentWindowFormEvents_Event
    {
    }

    [ComImport, Guid("FF6DDBCF-D55C-437C-AA83-E5FBF72E3F95"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType((short)0x1010)]
    public interface _IPopupWindowFormEvents
    {
        void Resize();
        void ContextClick(BrileRix.PopupWindowHitTestConstants a, BrileRix.ContextTypeConstants b, BrileRix.EventBoolean c);
        void ScrollHorizontal();
        void ScrollVertical();
        void Show(BrileRix.VisibleStateChangedConstants a);
        void Showing(BrileRix.VisibleStateChangedConstants a, BrileRix.EventBoolean b);
        void Hide(BrileRix.VisibleStateChangedConstants a);
        void Hiding(BrileRix.VisibleStateChangedConstants a, BrileRix.EventBoolean b);
    }

    /// <summary>
    /// Event interface for _IPopupWindowFormEvents; handlers are joined through the add_/remove_ methods of _IPopupWindowFormEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(_IPopupWindowFormEvents), typeof(_IPopupWindowFormEvents_EventProvider)), TypeLibType((short)16), ComVisible(false)]
    public interface _IPopupWindowFormEvents_Event
    {
    }
}
