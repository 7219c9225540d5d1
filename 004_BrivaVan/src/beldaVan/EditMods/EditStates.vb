Namespace beldaVan

    ''' <summary>Which pane EditFaces returns to: the face list or the modules of the current face (SetReturn).</summary>
    Public Enum EditState
        FaceChange = 0
        ModuleChange = 1
    End Enum

    ''' <summary>Which view EditConfig returns to: the configuration list or the sections of the current one (SetReturn).</summary>
    Public Enum TypHelp
        ConfigList = 0
        Sections = 1
    End Enum

    ''' <summary>The tab EditUsers returns to (SetReturn's SelectedItem; the screen reloads the user either way).</summary>
    Public Enum TabTypes
        Manage = 0
        Cancel = -1
    End Enum

    ''' <summary>Release values (0 not released, 1 internal only, 2 released) under the names the edit screens use.</summary>
    Public Enum TypAvailability
        AccessLevelOnly = 1
    End Enum

    Public Enum ModuleState
        Draft = 0
    End Enum

    ''' <summary>DbCombo list orders (SetSectionData ListType): 1 suggested first, 2 latest, 3 by title.</summary>
    Public Enum TypeOptions
        SuggestedList = 1
    End Enum

End Namespace

Namespace beldaVan.Support.Definition

    ''' <summary>Which source of a module definition is edited (ModuleFocusDropdown: 0 desktop, 1 mobile, 2 edit).</summary>
    Public Enum ModuleFocus
        Desktop = 0
        Mobile = 1
        Edit = 2
    End Enum

End Namespace

Namespace BrivaVan

    ''' <summary>Graph series styles (RecordTypeDropdown); a cross-tab series charts the section's requests (-2).</summary>
    Public Enum tdeDetailStyles
        tdsCrossTab = -2
    End Enum

End Namespace
