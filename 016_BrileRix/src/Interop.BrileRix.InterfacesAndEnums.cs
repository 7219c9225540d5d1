// Types the shipped interop types name that were not shipped with them. Members are given only
// where the shipped code or the program calls them; GUIDs only where the shipped code holds them.
// Enum members are those the code names, numbered in name order: their type-library values were
// not shipped.
namespace BrileRix
{
    using System;
    using System.Runtime.InteropServices;

    [ComImport, Guid("6BE9FEAD-2650-4D04-8369-3A3B3C1EDB91"), CoClass(typeof(CategoriesClass))]
    public interface Categories : ICategories
    {
    }

    [CoClass(typeof(CategoryClass))]
    public interface Category : ICategory
    {
    }

    public interface Client
    {
    }

    [CoClass(typeof(CommandBarControlClass))]
    public interface CommandBarControl : ICommandBarControl
    {
    }

    [CoClass(typeof(CommandBarControlsClass))]
    public interface CommandBarControls : ICommandBarControls
    {
    }

    [CoClass(typeof(CommandBarMenuBarClass))]
    public interface CommandBarMenuBar : ICommandBarMenuBar, _ICommandBarMenuBarEvents_Event
    {
    }

    public interface CommandBarMenuBarBehaviour
    {
    }

    [CoClass(typeof(CommandBarMenuBarStyleClass))]
    public interface CommandBarMenuBarStyle : ICommandBarMenuBarStyle
    {
    }

    [ComImport, Guid("8EBC5D9D-2835-4217-A85E-7A7350517DA0"), CoClass(typeof(CommandBarPopupBarClass))]
    public interface CommandBarPopupBar : ICommandBarPopupBar, _ICommandBarPopupBarEvents_Event
    {
    }

    public interface CommandBarPopupBarBehaviour
    {
    }

    [ComImport, Guid("FBC14EDE-134D-497B-8873-5F95A8DAA5C3"), CoClass(typeof(CommandBarPopupBarStyleClass))]
    public interface CommandBarPopupBarStyle : ICommandBarPopupBarStyle
    {
    }

    [ComImport, Guid("2FC7F563-9FC4-49FD-B376-32B76C42A5AB"), CoClass(typeof(CommandBarPopupMenuBarClass))]
    public interface CommandBarPopupMenuBar : ICommandBarPopupMenuBar, _ICommandBarPopupMenuBarEvents_Event
    {
    }

    public interface CommandBarPopupMenuBarBehaviour
    {
    }

    [ComImport, Guid("1FA29181-06FA-46F4-B63E-F5EA75888294"), CoClass(typeof(CommandBarPopupMenuBarStyleClass))]
    public interface CommandBarPopupMenuBarStyle : ICommandBarPopupMenuBarStyle
    {
    }

    [ComImport, Guid("C12010E7-5B10-4852-8B01-7F43825F2827"), CoClass(typeof(CommandBarStatusBarClass))]
    public interface CommandBarStatusBar : ICommandBarStatusBar, _ICommandBarStatusBarEvents_Event
    {
    }

    [ComImport, Guid("E31610FC-6209-44CF-9855-E0AE6A257222"), CoClass(typeof(CommandBarStatusBarStyleClass))]
    public interface CommandBarStatusBarStyle : ICommandBarStatusBarStyle
    {
    }

    [ComImport, Guid("51C4FB01-A347-4CAF-845E-4388CDBA9D8E"), CoClass(typeof(CommandBarStyleClass))]
    public interface CommandBarStyle : ICommandBarStyle
    {
    }

    [ComImport, Guid("27A1A268-6536-4E7D-A66D-EEF8C235E8D6"), CoClass(typeof(CommandBarToolBarClass))]
    public interface CommandBarToolBar : ICommandBarToolBar, _ICommandBarToolBarEvents_Event
    {
    }

    public interface CommandBarToolBarBehaviour
    {
    }

    [ComImport, Guid("5F458A53-A742-4E6E-953E-57CF9C98B9C3"), CoClass(typeof(CommandBarToolBarStyleClass))]
    public interface CommandBarToolBarStyle : ICommandBarToolBarStyle
    {
    }

    [ComImport, Guid("99D3BB20-C77A-488D-95E3-3949E7AAD5CB"), CoClass(typeof(CommandBarsClass))]
    public interface CommandBars : ICommandBars
    {
    }

    public interface CommandBehaviour
    {
    }

    [CoClass(typeof(CommandComboBoxClass))]
    public interface CommandComboBox : ICommandComboBox, _ICommandComboBoxEvents_Event
    {
    }

    public interface CommandComboBoxBehaviour
    {
    }

    public interface CommandComboBoxStyle
    {
    }

    [CoClass(typeof(CommandCustomPopupClass))]
    public interface CommandCustomPopup : ICommandCustomPopup, _ICommandCustomPopupEvents_Event
    {
    }

    [CoClass(typeof(CommandEditClass))]
    public interface CommandEdit : ICommandEdit, _ICommandEditEvents_Event
    {
    }

    public interface CommandEditBehaviour
    {
    }

    public interface CommandEditStyle
    {
    }

    [ComImport, Guid("1ED01D11-0D27-4EFA-9F9C-D6A7F86F4BB8"), CoClass(typeof(CommandListItemClass))]
    public interface CommandListItem : ICommandListItem
    {
    }

    [ComImport, Guid("18322AA0-AED5-4C9B-8BFA-7AC4B228298A"), CoClass(typeof(CommandListItemsClass))]
    public interface CommandListItems : ICommandListItems
    {
    }

    [ComImport, Guid("9BE1EA36-693A-4649-AFDE-61446C185374"), CoClass(typeof(CommandMRUFileListClass))]
    public interface CommandMRUFileList : ICommandMRUFileList, _ICommandMRUFileListEvents_Event
    {
    }

    public interface CommandMRUFileListBehaviour
    {
    }

    public interface CommandMRUFileListStyle
    {
    }

    [ComImport, Guid("17C6C144-46AB-41AF-9BB7-1B3BA5D02E4F"), CoClass(typeof(CommandPopupClass))]
    public interface CommandPopup : ICommandPopup, _ICommandPopupEvents_Event
    {
    }

    public interface CommandPopupBehaviour
    {
    }

    [ComImport, Guid("4983C1E3-080B-4DF3-ABBE-0335197256A9"), CoClass(typeof(CommandPopupMenuClass))]
    public interface CommandPopupMenu : ICommandPopupMenu, _ICommandPopupMenuEvents_Event
    {
    }

    public interface CommandPopupMenuBehaviour
    {
    }

    public interface CommandPopupMenuStyle
    {
    }

    public interface CommandPopupStyle
    {
    }

    [ComImport, Guid("7D949721-6382-4873-BF91-1D5642197CFE"), CoClass(typeof(CommandSplitCustomPopupClass))]
    public interface CommandSplitCustomPopup : ICommandSplitCustomPopup, _ICommandSplitCustomPopupEvents_Event
    {
    }

    [ComImport, Guid("315766EB-6E40-475B-A6C2-E2183DC32929"), CoClass(typeof(CommandSplitPopupMenuClass))]
    public interface CommandSplitPopupMenu : ICommandSplitPopupMenu, _ICommandSplitPopupMenuEvents_Event
    {
    }

    public interface CommandSplitPopupMenuBehaviour
    {
    }

    public interface CommandSplitPopupMenuStyle
    {
    }

    public interface CommandStatic
    {
    }

    public interface CommandStyle
    {
    }

    public interface CommandToolButton
    {
    }

    public interface CommandToolButtonBehaviour
    {
    }

    public enum CommandToolButtonStateConstants
    {
    }

    public interface CommandToolButtonStyle
    {
    }

    public enum CommandTypeConstants
    {
    }

    public interface CommandWindowList
    {
    }

    public interface CommandWindowListBehaviour
    {
    }

    public interface CommandWindowListStyle
    {
    }

    public interface Command_v1_0
    {
    }

    [ComImport, Guid("89938B6D-6576-40D6-8F27-F0C645F82FAD"), CoClass(typeof(CustomizeCategoriesListClass))]
    public interface CustomizeCategoriesList : ICustomizeCategoriesList, _ICustomizeCategoriesListEvents_Event
    {
    }

    [ComImport, Guid("8C97DF0A-1AF9-4749-A553-2B5852D72A91"), CoClass(typeof(CustomizeCommandsListClass))]
    public interface CustomizeCommandsList : ICustomizeCommandsList, _ICustomizeCommandsListEvents_Event
    {
    }

    public interface CustomizeDragInfo
    {
    }

    [ComImport, Guid("5610F292-D81E-4412-9D5C-A74608F2C9A0"), CoClass(typeof(CustomizeHotKeysEditClass))]
    public interface CustomizeHotKeysEdit : ICustomizeHotKeysEdit, _ICustomizeHotKeysEditEvents_Event
    {
    }

    [ComImport, Guid("2ED3E4BF-30BF-4D63-8B1F-7DA5C3E77EAE"), CoClass(typeof(CustomizeImageEditClass))]
    public interface CustomizeImageEdit : ICustomizeImageEdit, _ICustomizeImageEditEvents_Event
    {
    }

    [ComImport, Guid("B850E91D-9D4B-472F-8BD1-84C1F3F87217"), CoClass(typeof(CustomizeToolBarsListClass))]
    public interface CustomizeToolBarsList : ICustomizeToolBarsList, _ICustomizeToolBarsListEvents_Event
    {
    }

    [ComImport, Guid("EF0BCFCC-10AE-4A22-86BB-A8262477057C"), CoClass(typeof(DockStudioClass))]
    public interface DockStudio : IDockStudio, _IDockStudioEvents_Event
    {
    }

    [ComImport, Guid("DA5D445F-9753-415C-BBAD-B95462EC81E5"), CoClass(typeof(DockWindowFormClass))]
    public interface DockWindowForm : IDockWindowForm, _IDockWindowFormEvents_Event
    {
    }

    [ComImport, Guid("D8923755-AE3C-42D9-ABCD-76F658F67BF0"), CoClass(typeof(DockWindowFormStyleClass))]
    public interface DockWindowFormStyle : IDockWindowFormStyle
    {
    }

    [ComImport, Guid("6353764D-47E6-4798-87E7-2723766BC5CB"), CoClass(typeof(DockWindowStyleClass))]
    public interface DockWindowStyle : IDockWindowStyle
    {
    }

    [ComImport, Guid("E56A70CC-45B5-4F21-B733-E23A4843538A"), CoClass(typeof(DockWindowTabStyleClass))]
    public interface DockWindowTabStyle : IDockWindowTabStyle
    {
    }

    public interface DockWindow_v1_0
    {
    }

    public enum DocumentTabGroupConstants
    {
        dsxpDocumentTabGroupActive = 0,
    }

    public enum DocumentWindowArrangementConstants
    {
    }

    public enum DocumentWindowHitTestConstants
    {
    }

    public enum DocumentWindowStateConstants
    {
    }

    public interface DocumentWindowStyle
    {
    }

    public interface DocumentWindowTabStyle
    {
    }

    public enum DocumentWindowTypeConstants
    {
    }

    [ComImport, Guid("F8B9E20F-52B8-40FC-B994-8F1CE3CCFB9F"), CoClass(typeof(DocumentWindowsClass))]
    public interface DocumentWindows : IDocumentWindows
    {
    }

    public interface EventBoolean
    {
    }

    public interface EventInteger
    {
    }

    public interface EventString
    {
    }

    [ComImport, Guid("F50ADEE5-8E1B-4810-B344-AE3FC965D402"), CoClass(typeof(HotKeyClass))]
    public interface HotKey : IHotKey
    {
    }

    [ComImport, Guid("55EF7390-CDFD-438B-8FBD-F47822699156"), CoClass(typeof(HotKeysClass))]
    public interface HotKeys : IHotKeys
    {
    }

    public interface ICategories_v1_0
    {
    }

    public interface ICategory
    {
    }

    public interface ICategory_v1_0
    {
    }

    public interface ICommandBarControl
    {
    }

    public interface ICommandBarControl_v1_0
    {
    }

    public interface ICommandBarControls
    {
    }

    public interface ICommandBarControls_v1_0
    {
    }

    public interface ICommandBarMenuBar
    {
    }

    public interface ICommandBarMenuBarStyle
    {
    }

    public interface ICommandBars_v1_0
    {
    }

    public interface ICommandComboBox
    {
    }

    public interface ICommandComboBox_v1_0
    {
    }

    public interface ICommandCustomPopup
    {
    }

    public interface ICommandEdit
    {
    }

    public interface IDockWindows_v1_0
    {
    }

    public interface IDocumentWindowForm_v1_0
    {
    }

    public interface IImage_v1_0
    {
    }

    public interface IImages_v1_0
    {
    }

    public interface Parent
    {
    }

    public interface Point
    {
    }

    public interface PopupWindow
    {
    }

    public enum PopupWindowHitTestConstants
    {
    }

    public interface Size
    {
    }

    public enum ValueConstants
    {
    }

    public enum VisibleStateChangedConstants
    {
    }

    public interface Commands
    {
    }

    public interface PopupWindows
    {
    }
}
