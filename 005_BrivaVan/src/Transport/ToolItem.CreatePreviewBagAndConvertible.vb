' Describes a ToolItem's properties for a PropertyBag and lets a ToolItem be converted to
' primitive values. LoadProperties registers a PropertyDefinition under each property name in the
' inherited Properties collection. CreatePreviewBag then reads each definition's Title, Category
' and Description to build one spec per property into a fresh PropertyBag, so LoadProperties must
' have run before CreatePreviewBag. The IConvertible members turn the item into numbers, text or a
' flag taken from its _IDToolItem value. The exception is ToDateTime, which returns _LastUpdated
' instead.
Namespace Transport

Partial Public Class ToolItem
    Inherits beldaVan.Transport.Base
    Implements IConvertible

    ''' <summary>
    ''' Replaces whatever pbBag referred to with a new PropertyBag, adds one spec per ToolItem
    ''' property, and returns the same bag it stored in pbBag, so callers may use either the result
    ''' or their ByRef variable. IsReadOnly defaults to True and applies to the bag as a whole.
    ''' DefaultProperty falls back to "IDToolItem" when omitted, while DisplayProperty is passed
    ''' through unchanged, including Nothing. On any exception both the return value and pbBag come
    ''' back Nothing.
    ''' </summary>
    Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        Try
            ' A bag passed in by the caller is never extended; a new one is always built and
            ' assigned straight to the ByRef variable.
            pbBag = New beldaVan.Core.Support.PropertyBag
            ' One variable is reused for every spec. Each New replaces it and the Add after it
            ' stores that instance, so each Add must stay directly after its own New.
            Dim pbPropertySpec As beldaVan.Core.Support.PropertySpec
            ' Title, Category and Description come from the definition LoadProperties registered
            ' under the same key, so every key used here must also be added there. The spec name
            ' and the lookup key are written identically for each property.
            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "IDToolItem", Properties("IDToolItem").Title, GetType(Int32), Properties("IDToolItem").Category, Properties("IDToolItem").Description)
            ' Only the id spec is locked on its own; every other spec keeps the PropertySpec
            ' default, and the IsReadOnly argument is applied to the whole bag after the last Add.
            pbPropertySpec.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            ' Only Nothing triggers the fallback; any other value is stored as given, whether or
            ' not it names a spec in this bag.
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDToolItem"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            ' The id spec is added before all others, and the specs that follow are added in the
            ' same order in which LoadProperties registers the definitions.
            pbBag.Properties.Add(pbPropertySpec)

            ' The spec kind follows the value type. Int32, Boolean and DateTime values get a plain
            ' PropertySpec, strings get a PropertyTextSpec, and AuthorizedRoles alone gets a
            ' PropertyRoleSpec.
            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "ToolBarID", Properties("ToolBarID").Title, GetType(Int32), Properties("ToolBarID").Category, Properties("ToolBarID").Description)
            pbBag.Properties.Add(pbPropertySpec)

            ' Text specs take an extra trailing argument that plain specs do not; every
            ' PropertyTextSpec and the role spec in this method pass True there.
            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iName", Properties("iName").Title, GetType(System.String), Properties("iName").Category, Properties("iName").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "Title", Properties("Title").Title, GetType(System.String), Properties("Title").Category, Properties("Title").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iAlt", Properties("iAlt").Title, GetType(System.String), Properties("iAlt").Category, Properties("iAlt").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "Sort", Properties("Sort").Title, GetType(Int32), Properties("Sort").Category, Properties("Sort").Description)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "AppendVars", Properties("AppendVars").Title, GetType(System.String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            ' tabType and tabItemID are declared as Int32, like the other numeric ids in this bag.
            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "tabType", Properties("tabType").Title, GetType(Int32), Properties("tabType").Category, Properties("tabType").Description)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "tabItemID", Properties("tabItemID").Title, GetType(Int32), Properties("tabItemID").Category, Properties("tabItemID").Description)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "Selected", Properties("Selected").Title, GetType(Int32), Properties("Selected").Category, Properties("Selected").Description)
            pbBag.Properties.Add(pbPropertySpec)

            ' Internal is declared Boolean, while flag-like values such as Selected, EnableCounts
            ' and RequireLogin are declared Int32 further on.
            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "Internal", Properties("Internal").Title, GetType(System.Boolean), Properties("Internal").Category, Properties("Internal").Description)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "TabID", Properties("TabID").Title, GetType(Int32), Properties("TabID").Category, Properties("TabID").Description)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "ElementsID", Properties("ElementsID").Title, GetType(Int32), Properties("ElementsID").Category, Properties("ElementsID").Description)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "PortalID", Properties("PortalID").Title, GetType(Int32), Properties("PortalID").Category, Properties("PortalID").Description)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "EnableCounts", Properties("EnableCounts").Title, GetType(Int32), Properties("EnableCounts").Category, Properties("EnableCounts").Description)
            pbBag.Properties.Add(pbPropertySpec)

            ' spCountType is a text spec even though EnableCounts just above is numeric.
            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "spCountType", Properties("spCountType").Title, GetType(System.String), Properties("spCountType").Category, Properties("spCountType").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            ' AuthorizedRoles is the only property given a PropertyRoleSpec, though its value type
            ' is still String.
            pbPropertySpec = New beldaVan.Core.Support.PropertyRoleSpec( "AuthorizedRoles", Properties("AuthorizedRoles").Title, GetType(System.String), Properties("AuthorizedRoles").Category, Properties("AuthorizedRoles").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "RequireLogin", Properties("RequireLogin").Title, GetType(Int32), Properties("RequireLogin").Category, Properties("RequireLogin").Description)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "Release", Properties("Release").Title, GetType(Int32), Properties("Release").Category, Properties("Release").Description)
            pbBag.Properties.Add(pbPropertySpec)

            ' LastUpdated is the only spec declared as DateTime.
            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iURL", Properties("iURL").Title, GetType(System.String), Properties("iURL").Category, Properties("iURL").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "ShowTitle", Properties("ShowTitle").Title, GetType(System.Boolean), Properties("ShowTitle").Category, Properties("ShowTitle").Description)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "ShowImage", Properties("ShowImage").Title, GetType(System.Boolean), Properties("ShowImage").Category, Properties("ShowImage").Description)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "gCss", Properties("gCss").Title, GetType(System.String), Properties("gCss").Category, Properties("gCss").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            ' gHeight and gWidth, like iHeight and iWidth, are String specs, whereas gItemSpacing
            ' and the iLIcon and iRIcon width and height specs are Int32.
            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "gHeight", Properties("gHeight").Title, GetType(System.String), Properties("gHeight").Category, Properties("gHeight").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "gItemSpacing", Properties("gItemSpacing").Title, GetType(Int32), Properties("gItemSpacing").Category, Properties("gItemSpacing").Description)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "gSelectedCss", Properties("gSelectedCss").Title, GetType(System.String), Properties("gSelectedCss").Category, Properties("gSelectedCss").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "gWidth", Properties("gWidth").Title, GetType(System.String), Properties("gWidth").Category, Properties("gWidth").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "iCausesValidation", Properties("iCausesValidation").Title, GetType(System.Boolean), Properties("iCausesValidation").Category, Properties("iCausesValidation").Description)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iClientSideOnClick", Properties("iClientSideOnClick").Title, GetType(System.String), Properties("iClientSideOnClick").Category, Properties("iClientSideOnClick").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iCssDown", Properties("iCssDown").Title, GetType(System.String), Properties("iCssDown").Category, Properties("iCssDown").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iCssOver", Properties("iCssOver").Title, GetType(System.String), Properties("iCssOver").Category, Properties("iCssOver").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iHeight", Properties("iHeight").Title, GetType(System.String), Properties("iHeight").Category, Properties("iHeight").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            ' GroupID is declared as a String despite its ID suffix, unlike the Int32 specs
            ' ToolBarID, TabID, ElementsID and PortalID.
            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "GroupID", Properties("GroupID").Title, GetType(System.String), Properties("GroupID").Category, Properties("GroupID").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iID", Properties("iID").Title, GetType(System.String), Properties("iID").Category, Properties("iID").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iImage", Properties("iImage").Title, GetType(System.String), Properties("iImage").Category, Properties("iImage").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iImageDown", Properties("iImageDown").Title, GetType(System.String), Properties("iImageDown").Category, Properties("iImageDown").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iImageOver", Properties("iImageOver").Title, GetType(System.String), Properties("iImageOver").Category, Properties("iImageOver").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "iIsDisabled", Properties("iIsDisabled").Title, GetType(System.Boolean), Properties("iIsDisabled").Category, Properties("iIsDisabled").Description)
            pbBag.Properties.Add(pbPropertySpec)

            ' iItemType is an Int32 spec, while iIsDisabled just above is Boolean.
            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "iItemType", Properties("iItemType").Title, GetType(Int32), Properties("iItemType").Category, Properties("iItemType").Description)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iShortCut", Properties("iShortCut").Title, GetType(System.String), Properties("iShortCut").Category, Properties("iShortCut").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iLIcon", Properties("iLIcon").Title, GetType(System.String), Properties("iLIcon").Category, Properties("iLIcon").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iLIconDown", Properties("iLIconDown").Title, GetType(System.String), Properties("iLIconDown").Category, Properties("iLIconDown").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iLIconOver", Properties("iLIconOver").Title, GetType(System.String), Properties("iLIconOver").Category, Properties("iLIconOver").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            ' The width and height specs for iLIcon and iRIcon are Int32, while the icon image
            ' values beside them are text.
            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "iLIconWidth", Properties("iLIconWidth").Title, GetType(Int32), Properties("iLIconWidth").Category, Properties("iLIconWidth").Description)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "iLIconHeight", Properties("iLIconHeight").Title, GetType(Int32), Properties("iLIconHeight").Category, Properties("iLIconHeight").Description)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iRIcon", Properties("iRIcon").Title, GetType(System.String), Properties("iRIcon").Category, Properties("iRIcon").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iRIconDown", Properties("iRIconDown").Title, GetType(System.String), Properties("iRIconDown").Category, Properties("iRIconDown").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iRIconOver", Properties("iRIconOver").Title, GetType(System.String), Properties("iRIconOver").Category, Properties("iRIconOver").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "iRIconWidth", Properties("iRIconWidth").Title, GetType(Int32), Properties("iRIconWidth").Category, Properties("iRIconWidth").Description)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "iRIconHeight", Properties("iRIconHeight").Title, GetType(Int32), Properties("iRIconHeight").Category, Properties("iRIconHeight").Description)
            pbBag.Properties.Add(pbPropertySpec)

            ' NoWrap is a Boolean spec, placed between the icon sizes and the search text.
            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "NoWrap", Properties("NoWrap").Title, GetType(System.Boolean), Properties("NoWrap").Category, Properties("NoWrap").Description)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iSearchText", Properties("iSearchText").Title, GetType(System.String), Properties("iSearchText").Category, Properties("iSearchText").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iSCssDown", Properties("iSCssDown").Title, GetType(System.String), Properties("iSCssDown").Category, Properties("iSCssDown").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iSCssOver", Properties("iSCssOver").Title, GetType(System.String), Properties("iSCssOver").Category, Properties("iSCssOver").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iSImage", Properties("iSImage").Title, GetType(System.String), Properties("iSImage").Category, Properties("iSImage").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iSImageDown", Properties("iSImageDown").Title, GetType(System.String), Properties("iSImageDown").Category, Properties("iSImageDown").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iSImageOver", Properties("iSImageOver").Title, GetType(System.String), Properties("iSImageOver").Category, Properties("iSImageOver").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iSLIcon", Properties("iSLIcon").Title, GetType(System.String), Properties("iSLIcon").Category, Properties("iSLIcon").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iSLIconDown", Properties("iSLIconDown").Title, GetType(System.String), Properties("iSLIconDown").Category, Properties("iSLIconDown").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iSLIconOver", Properties("iSLIconOver").Title, GetType(System.String), Properties("iSLIconOver").Category, Properties("iSLIconOver").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iSRIcon", Properties("iSRIcon").Title, GetType(System.String), Properties("iSRIcon").Category, Properties("iSRIcon").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iSRIconDown", Properties("iSRIconDown").Title, GetType(System.String), Properties("iSRIconDown").Category, Properties("iSRIconDown").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iSRIconOver", Properties("iSRIconOver").Title, GetType(System.String), Properties("iSRIconOver").Category, Properties("iSRIconOver").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iURLTarget", Properties("iURLTarget").Title, GetType(System.String), Properties("iURLTarget").Category, Properties("iURLTarget").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iCss", Properties("iCss").Title, GetType(System.String), Properties("iCss").Category, Properties("iCss").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iSCss", Properties("iSCss").Title, GetType(System.String), Properties("iSCss").Category, Properties("iSCss").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            ' iTextAlign is the only Int32 spec among the closing style values; its neighbours are
            ' all text specs.
            pbPropertySpec = New beldaVan.Core.Support.PropertySpec( "iTextAlign", Properties("iTextAlign").Title, GetType(Int32), Properties("iTextAlign").Category, Properties("iTextAlign").Description)
            pbBag.Properties.Add(pbPropertySpec)

            ' This is the last spec added. A property added here must also be registered in
            ' LoadProperties, because the lookups on this line read its definition.
            pbPropertySpec = New beldaVan.Core.Support.PropertyTextSpec( "iWidth", Properties("iWidth").Title, GetType(System.String), Properties("iWidth").Category, Properties("iWidth").Description, True)
            pbBag.Properties.Add(pbPropertySpec)

            ' Reached only when every spec was added without error. It sets the whole-bag flag
            ' from the caller's argument, which is True unless the caller passes False.
            pbBag.IsReadOnly = IsReadOnly
        Catch ex As Exception
            ' Failures are published through ExceptionManager.Publish and not rethrown, so callers
            ' never see the exception from this method.
            Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
            ' Clearing pbBag also clears the caller's ByRef variable, so a partly filled bag is
            ' never handed back; callers must check for Nothing.
            pbBag = Nothing
        End Try
        ' On success this is the bag built above; after a failure it is Nothing.
        Return pbBag
    End Function

    ''' <summary>
    ''' Registers one PropertyDefinition per ToolItem property in the inherited Properties
    ''' collection, keyed by the names CreatePreviewBag later looks up. It must have run before
    ''' CreatePreviewBag, because every Title, Category and Description that method reads comes from
    ''' these entries.
    ''' </summary>
    Protected Overrides Sub LoadProperties()
        ' Definitions built from the name alone supply no title, description or category text
        ' here; what CreatePreviewBag reads from them for those fields is up to
        ' PropertyDefinition.
        Properties.Add( "IDToolItem", New beldaVan.Core.Support.PropertyDefinition( "IDToolItem"))
        Properties.Add( "ToolBarID", New beldaVan.Core.Support.PropertyDefinition( "ToolBarID"))
        ' The four-argument form passes the name, then a display title, a describing sentence and
        ' a group label. For iName these are "Internal Name", a sentence about it, and "Detailed
        ' Information".
        Properties.Add( "iName", New beldaVan.Core.Support.PropertyDefinition( "iName", "Internal Name", "The internal name of the list", "Detailed Information"))
        Properties.Add( "Title", New beldaVan.Core.Support.PropertyDefinition( "Title", "Title", "The title of the item", "General Information"))
        Properties.Add( "iAlt", New beldaVan.Core.Support.PropertyDefinition( "iAlt"))
        ' Sort gets the display title "Sort Order" and the group "General Information", which it
        ' shares with Title and Release.
        Properties.Add( "Sort", New beldaVan.Core.Support.PropertyDefinition( "Sort", "Sort Order", "The placement compared to other items in this folder", "General Information"))
        Properties.Add( "AppendVars", New beldaVan.Core.Support.PropertyDefinition( "AppendVars", "Append Variables", "The variables to append to the link", "Link Information"))
        Properties.Add( "tabType", New beldaVan.Core.Support.PropertyDefinition( "tabType"))
        Properties.Add( "tabItemID", New beldaVan.Core.Support.PropertyDefinition( "tabItemID"))
        Properties.Add( "Selected", New beldaVan.Core.Support.PropertyDefinition( "Selected"))
        ' Internal, TabID and AppendVars share the "Link Information" group string.
        Properties.Add( "Internal", New beldaVan.Core.Support.PropertyDefinition( "Internal", "Internal", "Whether the link is an internal or external reference", "Link Information"))
        Properties.Add( "TabID", New beldaVan.Core.Support.PropertyDefinition( "TabID", "Tab ID", "The tab to have focus on links", "Link Information"))
        Properties.Add( "ElementsID", New beldaVan.Core.Support.PropertyDefinition( "ElementsID"))
        Properties.Add( "PortalID", New beldaVan.Core.Support.PropertyDefinition( "PortalID", "Portal", "The portal the item applies too", "Detailed Information"))
        Properties.Add( "EnableCounts", New beldaVan.Core.Support.PropertyDefinition( "EnableCounts"))
        Properties.Add( "spCountType", New beldaVan.Core.Support.PropertyDefinition( "spCountType"))
        ' AuthorizedRoles is the only entry in the "Administration" group.
        Properties.Add( "AuthorizedRoles", New beldaVan.Core.Support.PropertyDefinition( "AuthorizedRoles", "Authorized Roles", "The roles permitted to view the product item", "Administration"))
        Properties.Add( "RequireLogin", New beldaVan.Core.Support.PropertyDefinition( "RequireLogin"))
        ' Release is titled "Status", but CreatePreviewBag always finds it by the key "Release",
        ' never by its title.
        Properties.Add( "Release", New beldaVan.Core.Support.PropertyDefinition( "Release", "Status", "The current status for the item", "General Information"))
        ' LastUpdated is the last entry given descriptive text; every definition after it is
        ' registered by name only.
        Properties.Add( "LastUpdated", New beldaVan.Core.Support.PropertyDefinition( "LastUpdated", "Last Updated", "When the record was last updated", "Miscellaneous"))
        Properties.Add( "iURL", New beldaVan.Core.Support.PropertyDefinition( "iURL"))
        Properties.Add( "ShowTitle", New beldaVan.Core.Support.PropertyDefinition( "ShowTitle"))
        Properties.Add( "ShowImage", New beldaVan.Core.Support.PropertyDefinition( "ShowImage"))
        Properties.Add( "gCss", New beldaVan.Core.Support.PropertyDefinition( "gCss"))
        Properties.Add( "gHeight", New beldaVan.Core.Support.PropertyDefinition( "gHeight"))
        Properties.Add( "gItemSpacing", New beldaVan.Core.Support.PropertyDefinition( "gItemSpacing"))
        Properties.Add( "gSelectedCss", New beldaVan.Core.Support.PropertyDefinition( "gSelectedCss"))
        Properties.Add( "gWidth", New beldaVan.Core.Support.PropertyDefinition( "gWidth"))
        Properties.Add( "iCausesValidation", New beldaVan.Core.Support.PropertyDefinition( "iCausesValidation"))
        Properties.Add( "iClientSideOnClick", New beldaVan.Core.Support.PropertyDefinition( "iClientSideOnClick"))
        Properties.Add( "iCssDown", New beldaVan.Core.Support.PropertyDefinition( "iCssDown"))
        Properties.Add( "iCssOver", New beldaVan.Core.Support.PropertyDefinition( "iCssOver"))
        Properties.Add( "iHeight", New beldaVan.Core.Support.PropertyDefinition( "iHeight"))
        Properties.Add( "GroupID", New beldaVan.Core.Support.PropertyDefinition( "GroupID"))
        Properties.Add( "iID", New beldaVan.Core.Support.PropertyDefinition( "iID"))
        Properties.Add( "iImage", New beldaVan.Core.Support.PropertyDefinition( "iImage"))
        Properties.Add( "iImageDown", New beldaVan.Core.Support.PropertyDefinition( "iImageDown"))
        Properties.Add( "iImageOver", New beldaVan.Core.Support.PropertyDefinition( "iImageOver"))
        Properties.Add( "iIsDisabled", New beldaVan.Core.Support.PropertyDefinition( "iIsDisabled"))
        Properties.Add( "iItemType", New beldaVan.Core.Support.PropertyDefinition( "iItemType"))
        Properties.Add( "iShortCut", New beldaVan.Core.Support.PropertyDefinition( "iShortCut"))
        Properties.Add( "iLIcon", New beldaVan.Core.Support.PropertyDefinition( "iLIcon"))
        Properties.Add( "iLIconDown", New beldaVan.Core.Support.PropertyDefinition( "iLIconDown"))
        Properties.Add( "iLIconOver", New beldaVan.Core.Support.PropertyDefinition( "iLIconOver"))
        Properties.Add( "iLIconWidth", New beldaVan.Core.Support.PropertyDefinition( "iLIconWidth"))
        Properties.Add( "iLIconHeight", New beldaVan.Core.Support.PropertyDefinition( "iLIconHeight"))
        Properties.Add( "iRIcon", New beldaVan.Core.Support.PropertyDefinition( "iRIcon"))
        Properties.Add( "iRIconDown", New beldaVan.Core.Support.PropertyDefinition( "iRIconDown"))
        Properties.Add( "iRIconOver", New beldaVan.Core.Support.PropertyDefinition( "iRIconOver"))
        Properties.Add( "iRIconWidth", New beldaVan.Core.Support.PropertyDefinition( "iRIconWidth"))
        Properties.Add( "iRIconHeight", New beldaVan.Core.Support.PropertyDefinition( "iRIconHeight"))
        Properties.Add( "NoWrap", New beldaVan.Core.Support.PropertyDefinition( "NoWrap"))
        Properties.Add( "iSearchText", New beldaVan.Core.Support.PropertyDefinition( "iSearchText"))
        Properties.Add( "iSCssDown", New beldaVan.Core.Support.PropertyDefinition( "iSCssDown"))
        Properties.Add( "iSCssOver", New beldaVan.Core.Support.PropertyDefinition( "iSCssOver"))
        Properties.Add( "iSImage", New beldaVan.Core.Support.PropertyDefinition( "iSImage"))
        Properties.Add( "iSImageDown", New beldaVan.Core.Support.PropertyDefinition( "iSImageDown"))
        Properties.Add( "iSImageOver", New beldaVan.Core.Support.PropertyDefinition( "iSImageOver"))
        Properties.Add( "iSLIcon", New beldaVan.Core.Support.PropertyDefinition( "iSLIcon"))
        Properties.Add( "iSLIconDown", New beldaVan.Core.Support.PropertyDefinition( "iSLIconDown"))
        Properties.Add( "iSLIconOver", New beldaVan.Core.Support.PropertyDefinition( "iSLIconOver"))
        Properties.Add( "iSRIcon", New beldaVan.Core.Support.PropertyDefinition( "iSRIcon"))
        Properties.Add( "iSRIconDown", New beldaVan.Core.Support.PropertyDefinition( "iSRIconDown"))
        Properties.Add( "iSRIconOver", New beldaVan.Core.Support.PropertyDefinition( "iSRIconOver"))
        Properties.Add( "iURLTarget", New beldaVan.Core.Support.PropertyDefinition( "iURLTarget"))
        Properties.Add( "iCss", New beldaVan.Core.Support.PropertyDefinition( "iCss"))
        Properties.Add( "iSCss", New beldaVan.Core.Support.PropertyDefinition( "iSCss"))
        Properties.Add( "iTextAlign", New beldaVan.Core.Support.PropertyDefinition( "iTextAlign"))
        ' iWidth closes the list, matching the last spec that CreatePreviewBag adds.
        Properties.Add( "iWidth", New beldaVan.Core.Support.PropertyDefinition( "iWidth"))
    End Sub

    ''' <summary>
    ''' Reports TypeCode.Object because a ToolItem is not a built-in primitive; each conversion
    ''' below maps the item onto one of its own values.
    ''' </summary>
    Public Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
        Return TypeCode.Object
    End Function

    ''' <summary>
    ''' Returns True only when _IDToolItem is positive: an id of 5 gives True, while 0 or any
    ''' negative id gives False. This member and every conversion below ignore the provider
    ''' argument.
    ''' </summary>
    Public Function ToBoolean( ByVal provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
        If Me._IDToolItem > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Convert.ToByte throws OverflowException outside 0 to 255, so an id of 300 fails and 42
    ''' returns 42.
    ''' </summary>
    Public Function ToByte( ByVal provider As IFormatProvider) As Byte Implements System.IConvertible.ToByte
        Return Convert.ToByte(Me._IDToolItem)
    End Function

    ''' <summary>
    ''' Convert.ToChar returns the character with the id as its code, so 65 gives "A"; ids below 0
    ''' or above 65535 throw OverflowException.
    ''' </summary>
    Public Function ToChar( ByVal provider As IFormatProvider) As Char Implements IConvertible.ToChar
        Return Convert.ToChar(Me._IDToolItem)
    End Function

    ''' <summary>
    ''' This is the only conversion that does not use _IDToolItem; it returns _LastUpdated
    ''' unchanged.
    ''' </summary>
    Public Function ToDateTime( ByVal provider As IFormatProvider) As Date Implements System.IConvertible.ToDateTime
        Return Me._LastUpdated
    End Function

    ''' <summary>
    ''' Widens the id to Decimal; an Int32 id can neither overflow nor round here.
    ''' </summary>
    Public Function ToDecimal( ByVal provider As IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
        Return Convert.ToDecimal(Me._IDToolItem)
    End Function

    ''' <summary>
    ''' Double holds every Int32 value exactly, so an Int32 id converts without rounding.
    ''' </summary>
    Public Function ToDouble( ByVal provider As IFormatProvider) As Double Implements System.IConvertible.ToDouble
        Return Convert.ToDouble(Me._IDToolItem)
    End Function

    ''' <summary>
    ''' Throws OverflowException outside -32768 to 32767, so an id of 40000 fails while 1200 returns
    ''' 1200.
    ''' </summary>
    Public Function ToInt16( ByVal provider As IFormatProvider) As Short Implements System.IConvertible.ToInt16
        Return Convert.ToInt16(Me._IDToolItem)
    End Function

    ''' <summary>
    ''' Returns the id directly without calling Convert, so no range check runs.
    ''' </summary>
    Public Function ToInt32(ByVal provider As IFormatProvider) As Integer Implements System.IConvertible.ToInt32
        Return Me._IDToolItem
    End Function

    ''' <summary>
    ''' Widens to 64 bits, which cannot fail for an Int32 id.
    ''' </summary>
    Public Function ToInt64( ByVal provider As IFormatProvider) As Long Implements System.IConvertible.ToInt64
        Return Convert.ToInt64(Me._IDToolItem)
    End Function

    ''' <summary>
    ''' The SByte range is -128 to 127, so an id of 200 throws OverflowException while 100 returns
    ''' 100.
    ''' </summary>
    Public Function ToSByte( ByVal provider As IFormatProvider) As SByte Implements System.IConvertible.ToSByte
        Return Convert.ToSByte(Me._IDToolItem)
    End Function

    ''' <summary>
    ''' Single keeps 24 significant bits, so large ids round: 16,777,217 comes back as 16,777,216,
    ''' while ids up to 16,777,216 convert exactly.
    ''' </summary>
    Public Function ToSingle( ByVal provider As IFormatProvider) As Single Implements System.IConvertible.ToSingle
        Return Convert.ToSingle(Me._IDToolItem)
    End Function

    ''' <summary>
    ''' The provider is not passed to Convert.ToString, so the id is formatted under the current
    ''' culture; an id of 42 gives "42". Because of Overloads, this version leaves the parameterless
    ''' ToString inherited from the base unchanged.
    ''' </summary>
    Public Overloads Function ToString( ByVal provider As IFormatProvider) As String Implements System.IConvertible.ToString
        Return Convert.ToString(Me._IDToolItem)
    End Function

    ''' <summary>
    ''' Passes the id, not the item, to Convert.ChangeType, so the target is reached from the
    ''' integer. With id 42, GetType(String) gives "42", while GetType(Date) throws
    ''' InvalidCastException and does not return _LastUpdated as ToDateTime does.
    ''' </summary>
    Public Function ToType( ByVal conversionType As System.Type, ByVal provider As IFormatProvider) As Object Implements System.IConvertible.ToType
        Return Convert.ChangeType(Me._IDToolItem, conversionType)
    End Function

    ''' <summary>
    ''' Unsigned targets reject negatives: an id of -1 throws OverflowException, and so does any id
    ''' above 65535.
    ''' </summary>
    Public Function ToUInt16( ByVal provider As IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
        Return Convert.ToUInt16(Me._IDToolItem)
    End Function

    ''' <summary>
    ''' Accepts any non-negative id; a negative one throws OverflowException.
    ''' </summary>
    Public Function ToUInt32( ByVal provider As IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
        Return Convert.ToUInt32(Me._IDToolItem)
    End Function

    ''' <summary>
    ''' Same rule as ToUInt32: only a negative id fails, for example -1 throws OverflowException.
    ''' </summary>
    Public Function ToUInt64( ByVal provider As IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
        Return Convert.ToUInt64(Me._IDToolItem)
    End Function

End Class
End Namespace
