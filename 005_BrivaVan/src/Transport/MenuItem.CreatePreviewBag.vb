Imports beldaVan
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.ComponentModel

Namespace Transport


#Region " Menu Structure "


    Partial Public Class MenuItem
        Inherits beldaVan.Transport.Base

#Region " Factory Method "
        ''' <summary>
        ''' Builds a new property bag listing every setting of this menu item, stores it in pbBag
        ''' and also returns it. Any bag the caller passes in is replaced, never filled, so the
        ''' argument serves only as an output. On failure both the caller's variable and the return
        ''' value are Nothing, so callers must check for Nothing before using either.
        ''' </summary>
        Public Overloads Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal IsReadOnly As Boolean = True, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            ' Every step sits inside this Try, including creating the bag and each Properties
            ' lookup. If anything throws, control goes to the handler and the caller's variable
            ' ends as Nothing in every case. Before the new bag exists it still holds whatever the
            ' caller passed, and afterwards it holds the partly filled bag, but the handler
            ' overwrites both alike.
            Try
                ' One local holds each spec in turn. It is declared with the base spec type, yet
                ' it is also given PropertyTextSpec and PropertyRoleSpec instances, so every kind
                ' of spec reaches Properties.Add through this same variable.
                Dim psItem As beldaVan.Core.Support.PropertySpec

                ' A new bag is created on every call, so two calls never share one.
                pbBag = New beldaVan.Core.Support.PropertyBag

                ' Each spec takes its title, category and description from the Properties entry
                ' whose key matches the spec's name. The two strings must stay identical when a
                ' setting is renamed or added, or the spec and its texts will refer to different
                ' settings.
                psItem = New beldaVan.Core.Support.PropertySpec("IDMenuItem", Properties("IDMenuItem").Title, GetType(Integer), Properties("IDMenuItem").Category, Properties("IDMenuItem").Description)
                ' The identifier spec is read-only no matter what the caller passes as IsReadOnly.
                ' That argument only sets the flag on the whole bag at the end.
                psItem.IsReadOnly = True
                ' DisplayProperty has no fallback and is copied as given, so an omitted argument
                ' leaves the bag's DisplayProperty as Nothing.
                pbBag.DisplayProperty = DisplayProperty
                ' Only Nothing selects the fallback. Any other value is used as given, even one
                ' that names no spec in the bag.
                If IsNothing(DefaultProperty) Then
                    ' The fallback names the identifier spec built just above. A call that omits
                    ' DefaultProperty, such as CreatePreviewBag(bag), ends with
                    ' bag.DefaultProperty equal to "IDMenuItem", so the bag's default points at
                    ' the read-only identifier rather than at an editable setting.
                    pbBag.DefaultProperty = "IDMenuItem"
                Else
                    ' A caller can choose any setting as the default by giving its spec name. For
                    ' example, passing "Title" makes the bag's DefaultProperty "Title", which
                    ' matches the third spec added below. Nothing in this method compares the
                    ' value with the names added later.
                    pbBag.DefaultProperty = DefaultProperty
                End If
                ' At this point DisplayProperty and DefaultProperty have already been set on a bag
                ' whose Properties list is still empty. The identifier is the first spec added,
                ' and the name chosen by the fallback above becomes present in the bag only with
                ' this Add.
                pbBag.Properties.Add(psItem)

                ' From here on, psItem is reused for every spec. Each spec must be added before
                ' the variable is pointed at the next one, so every Add has to follow its
                ' constructor directly. Free-text settings use PropertyTextSpec, while numbers,
                ' flags and dates use PropertySpec with the matching type.
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iName", Properties("iName").Title, GetType(String), Properties("iName").Category, Properties("iName").Description, True)
                ' The iName spec just built shows the second constructor shape. PropertySpec takes
                ' five arguments: the spec name, the title, the type, the category and the
                ' description. PropertyTextSpec, and PropertyRoleSpec further down, take the same
                ' five plus a sixth, and every such call in this method passes True for it. A new
                ' text setting should copy that shape, including the trailing True.
                pbBag.Properties.Add(psItem)
                ' The setting named "Title" reads its texts through the Title member of its own
                ' Properties entry, so Properties("Title").Title is the display title of this one
                ' setting, and the first use of the word is the key while the second is the
                ' member.
                psItem = New beldaVan.Core.Support.PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
                pbBag.Properties.Add(psItem)
                ' IDMenuItem is the only spec given its own read-only flag. StartItemID,
                ' ParentItemID and every later spec are left as their constructors set them, and
                ' the only other read-only setting applied here is the bag-wide flag at the end.
                psItem = New beldaVan.Core.Support.PropertySpec("StartItemID", Properties("StartItemID").Title, GetType(Integer), Properties("StartItemID").Category, Properties("StartItemID").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("ParentItemID", Properties("ParentItemID").Title, GetType(Integer), Properties("ParentItemID").Category, Properties("ParentItemID").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("Sort", Properties("Sort").Title, GetType(Integer), Properties("Sort").Category, Properties("Sort").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("AppendVars", Properties("AppendVars").Title, GetType(String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("tabType", Properties("tabType").Title, GetType(Integer), Properties("tabType").Category, Properties("tabType").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("tabItemID", Properties("tabItemID").Title, GetType(Integer), Properties("tabItemID").Category, Properties("tabItemID").Description)
                pbBag.Properties.Add(psItem)
                ' Selected is declared as Integer, not Boolean, as are EnableCounts and
                ' RequireLogin further down. Changing the type passed here changes the type the
                ' bag reports for that setting.
                psItem = New beldaVan.Core.Support.PropertySpec("Selected", Properties("Selected").Title, GetType(Integer), Properties("Selected").Category, Properties("Selected").Description)
                pbBag.Properties.Add(psItem)
                ' Internal is the first Boolean spec. In the whole list only six settings are
                ' typed Boolean: Internal, ShowTitle, ShowImage, iCausesValidation, iIsDisabled
                ' and NoWrap.
                psItem = New beldaVan.Core.Support.PropertySpec("Internal", Properties("Internal").Title, GetType(Boolean), Properties("Internal").Category, Properties("Internal").Description)
                pbBag.Properties.Add(psItem)
                ' TabID is a separate setting from tabType and tabItemID above, and the three
                ' differ in letter case. Each name string is used unchanged as both the spec name
                ' and the Properties key, so the spelling and case in a line must match the
                ' Properties entry for that line.
                psItem = New beldaVan.Core.Support.PropertySpec("TabID", Properties("TabID").Title, GetType(Integer), Properties("TabID").Category, Properties("TabID").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(Integer), Properties("ElementsID").Category, Properties("ElementsID").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("EnableCounts", Properties("EnableCounts").Title, GetType(Integer), Properties("EnableCounts").Category, Properties("EnableCounts").Description)
                pbBag.Properties.Add(psItem)
                ' spCountType is a String text spec, placed between EnableCounts and
                ' AuthorizedRoles. Its value is described to the bag as text, not as a number.
                psItem = New beldaVan.Core.Support.PropertyTextSpec("spCountType", Properties("spCountType").Title, GetType(String), Properties("spCountType").Category, Properties("spCountType").Description, True)
                pbBag.Properties.Add(psItem)
                ' AuthorizedRoles is the only setting built as a PropertyRoleSpec, and it is still
                ' typed as String.
                psItem = New beldaVan.Core.Support.PropertyRoleSpec("AuthorizedRoles", Properties("AuthorizedRoles").Title, GetType(String), Properties("AuthorizedRoles").Category, Properties("AuthorizedRoles").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(psItem)
                ' LastUpdated is the only DateTime setting in the bag.
                psItem = New beldaVan.Core.Support.PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("RequireLogin", Properties("RequireLogin").Title, GetType(Integer), Properties("RequireLogin").Category, Properties("RequireLogin").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("ShowTitle", Properties("ShowTitle").Title, GetType(Boolean), Properties("ShowTitle").Category, Properties("ShowTitle").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("ShowImage", Properties("ShowImage").Title, GetType(Boolean), Properties("ShowImage").Category, Properties("ShowImage").Description)
                pbBag.Properties.Add(psItem)
                ' The settings are not added in alphabetical order, nor strictly grouped by
                ' prefix. gChildSelectedCss and the gExpand settings come before the iChild block,
                ' while gCss, gHeight, gWidth, gItemSpacing and gSelectedCss come after it.
                ' Nothing in this method depends on where a spec sits, so a new setting can go
                ' anywhere between the first Add and the read-only flag.
                psItem = New beldaVan.Core.Support.PropertyTextSpec("gChildSelectedCss", Properties("gChildSelectedCss").Title, GetType(String), Properties("gChildSelectedCss").Category, Properties("gChildSelectedCss").Description, True)
                pbBag.Properties.Add(psItem)
                ' gExpandDirection, gExpandEffect and gOrientation are declared Integer, so the
                ' bag reports each of them as a number. The offsets gExpandOffsetX and
                ' gExpandOffsetY that follow are Integer as well.
                psItem = New beldaVan.Core.Support.PropertySpec("gExpandDirection", Properties("gExpandDirection").Title, GetType(Integer), Properties("gExpandDirection").Category, Properties("gExpandDirection").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("gExpandEffect", Properties("gExpandEffect").Title, GetType(Integer), Properties("gExpandEffect").Category, Properties("gExpandEffect").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("gExpandOffsetX", Properties("gExpandOffsetX").Title, GetType(Integer), Properties("gExpandOffsetX").Category, Properties("gExpandOffsetX").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("gExpandOffsetY", Properties("gExpandOffsetY").Title, GetType(Integer), Properties("gExpandOffsetY").Category, Properties("gExpandOffsetY").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("gOrientation", Properties("gOrientation").Title, GetType(Integer), Properties("gOrientation").Category, Properties("gOrientation").Description)
                pbBag.Properties.Add(psItem)
                ' The four iChildExpanded settings are all text specs. Unlike the iChildSelected
                ' settings that follow, they have no Down or Over variants.
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iChildExpandedCss", Properties("iChildExpandedCss").Title, GetType(String), Properties("iChildExpandedCss").Category, Properties("iChildExpandedCss").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iChildExpandedImage", Properties("iChildExpandedImage").Title, GetType(String), Properties("iChildExpandedImage").Category, Properties("iChildExpandedImage").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iChildExpandedLIcon", Properties("iChildExpandedLIcon").Title, GetType(String), Properties("iChildExpandedLIcon").Category, Properties("iChildExpandedLIcon").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iChildExpandedRIcon", Properties("iChildExpandedRIcon").Title, GetType(String), Properties("iChildExpandedRIcon").Category, Properties("iChildExpandedRIcon").Description, True)
                pbBag.Properties.Add(psItem)
                ' Many visual settings come in threes: a plain name, then the same name with Down,
                ' then with Over, as in iChildSelectedCss, iChildSelectedCssDown and
                ' iChildSelectedCssOver. Each of the three is its own spec with its own Properties
                ' entry, so adding a new styled setting of this kind takes three constructor and
                ' Add pairs, not one.
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iChildSelectedCss", Properties("iChildSelectedCss").Title, GetType(String), Properties("iChildSelectedCss").Category, Properties("iChildSelectedCss").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iChildSelectedCssDown", Properties("iChildSelectedCssDown").Title, GetType(String), Properties("iChildSelectedCssDown").Category, Properties("iChildSelectedCssDown").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iChildSelectedCssOver", Properties("iChildSelectedCssOver").Title, GetType(String), Properties("iChildSelectedCssOver").Category, Properties("iChildSelectedCssOver").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iChildSelectedImage", Properties("iChildSelectedImage").Title, GetType(String), Properties("iChildSelectedImage").Category, Properties("iChildSelectedImage").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iChildSelectedImageDown", Properties("iChildSelectedImageDown").Title, GetType(String), Properties("iChildSelectedImageDown").Category, Properties("iChildSelectedImageDown").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iChildSelectedImageOver", Properties("iChildSelectedImageOver").Title, GetType(String), Properties("iChildSelectedImageOver").Category, Properties("iChildSelectedImageOver").Description, True)
                pbBag.Properties.Add(psItem)
                ' In these child icon names the letter R or L comes after "iChild" and before
                ' "Selected", as in iChildRSelectedIcon. The iChildExpanded icons put it at the
                ' end, as in iChildExpandedLIcon. Each key must be typed exactly as it stands,
                ' since it serves as both the spec name and the Properties lookup.
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iChildRSelectedIcon", Properties("iChildRSelectedIcon").Title, GetType(String), Properties("iChildRSelectedIcon").Category, Properties("iChildRSelectedIcon").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iChildRSelectedIconDown", Properties("iChildRSelectedIconDown").Title, GetType(String), Properties("iChildRSelectedIconDown").Category, Properties("iChildRSelectedIconDown").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iChildRSelectedIconOver", Properties("iChildRSelectedIconOver").Title, GetType(String), Properties("iChildRSelectedIconOver").Category, Properties("iChildRSelectedIconOver").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iChildLSelectedIcon", Properties("iChildLSelectedIcon").Title, GetType(String), Properties("iChildLSelectedIcon").Category, Properties("iChildLSelectedIcon").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iChildLSelectedIconDown", Properties("iChildLSelectedIconDown").Title, GetType(String), Properties("iChildLSelectedIconDown").Category, Properties("iChildLSelectedIconDown").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iChildLSelectedIconOver", Properties("iChildLSelectedIconOver").Title, GetType(String), Properties("iChildLSelectedIconOver").Category, Properties("iChildLSelectedIconOver").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("gCss", Properties("gCss").Title, GetType(String), Properties("gCss").Category, Properties("gCss").Description, True)
                pbBag.Properties.Add(psItem)
                ' gHeight and gWidth are text specs, like iHeight and iWidth. The icon sizes
                ' iLIconWidth, iLIconHeight, iRIconWidth and iRIconHeight are Integer instead.
                psItem = New beldaVan.Core.Support.PropertyTextSpec("gHeight", Properties("gHeight").Title, GetType(String), Properties("gHeight").Category, Properties("gHeight").Description, True)
                pbBag.Properties.Add(psItem)
                ' GroupID is a String text spec, unlike the other identifiers in this list, which
                ' are all Integer.
                psItem = New beldaVan.Core.Support.PropertyTextSpec("GroupID", Properties("GroupID").Title, GetType(String), Properties("GroupID").Category, Properties("GroupID").Description, True)
                pbBag.Properties.Add(psItem)
                ' gItemSpacing is the only g setting after gOrientation that is typed Integer.
                ' gCss, gHeight, gSelectedCss and gWidth around it are all text.
                psItem = New beldaVan.Core.Support.PropertySpec("gItemSpacing", Properties("gItemSpacing").Title, GetType(Integer), Properties("gItemSpacing").Category, Properties("gItemSpacing").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("gSelectedCss", Properties("gSelectedCss").Title, GetType(String), Properties("gSelectedCss").Category, Properties("gSelectedCss").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("gWidth", Properties("gWidth").Title, GetType(String), Properties("gWidth").Category, Properties("gWidth").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iAlt", Properties("iAlt").Title, GetType(String), Properties("iAlt").Category, Properties("iAlt").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("iCausesValidation", Properties("iCausesValidation").Title, GetType(Boolean), Properties("iCausesValidation").Category, Properties("iCausesValidation").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iClientSideOnClick", Properties("iClientSideOnClick").Title, GetType(String), Properties("iClientSideOnClick").Category, Properties("iClientSideOnClick").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iCss", Properties("iCss").Title, GetType(String), Properties("iCss").Category, Properties("iCss").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iCssDown", Properties("iCssDown").Title, GetType(String), Properties("iCssDown").Category, Properties("iCssDown").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iCssOver", Properties("iCssOver").Title, GetType(String), Properties("iCssOver").Category, Properties("iCssOver").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iHeight", Properties("iHeight").Title, GetType(String), Properties("iHeight").Category, Properties("iHeight").Description, True)
                pbBag.Properties.Add(psItem)
                ' iID is a String text spec. It is a different setting from IDMenuItem, the
                ' Integer identifier that is marked read-only and becomes the default property
                ' when none is given.
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iID", Properties("iID").Title, GetType(String), Properties("iID").Category, Properties("iID").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iImage", Properties("iImage").Title, GetType(String), Properties("iImage").Category, Properties("iImage").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iImageDown", Properties("iImageDown").Title, GetType(String), Properties("iImageDown").Category, Properties("iImageDown").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iImageOver", Properties("iImageOver").Title, GetType(String), Properties("iImageOver").Category, Properties("iImageOver").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("iIsDisabled", Properties("iIsDisabled").Title, GetType(Boolean), Properties("iIsDisabled").Category, Properties("iIsDisabled").Description)
                pbBag.Properties.Add(psItem)
                ' iItemType, like iTextAlign further down, is an Integer spec placed among text
                ' settings, so its value is described to the bag as a number.
                psItem = New beldaVan.Core.Support.PropertySpec("iItemType", Properties("iItemType").Title, GetType(Integer), Properties("iItemType").Category, Properties("iItemType").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iShortCut", Properties("iShortCut").Title, GetType(String), Properties("iShortCut").Category, Properties("iShortCut").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iLIcon", Properties("iLIcon").Title, GetType(String), Properties("iLIcon").Category, Properties("iLIcon").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iLIconDown", Properties("iLIconDown").Title, GetType(String), Properties("iLIconDown").Category, Properties("iLIconDown").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iLIconOver", Properties("iLIconOver").Title, GetType(String), Properties("iLIconOver").Category, Properties("iLIconOver").Description, True)
                pbBag.Properties.Add(psItem)
                ' Each icon triple is followed by a pair of Integer size settings, width before
                ' height. iLIconWidth and iLIconHeight come after iLIcon, iLIconDown and
                ' iLIconOver, and iRIconWidth and iRIconHeight come after the iRIcon triple in the
                ' same way. There is one size pair per triple, not one per variant.
                psItem = New beldaVan.Core.Support.PropertySpec("iLIconWidth", Properties("iLIconWidth").Title, GetType(Integer), Properties("iLIconWidth").Category, Properties("iLIconWidth").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("iLIconHeight", Properties("iLIconHeight").Title, GetType(Integer), Properties("iLIconHeight").Category, Properties("iLIconHeight").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iRIcon", Properties("iRIcon").Title, GetType(String), Properties("iRIcon").Category, Properties("iRIcon").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iRIconDown", Properties("iRIconDown").Title, GetType(String), Properties("iRIconDown").Category, Properties("iRIconDown").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iRIconOver", Properties("iRIconOver").Title, GetType(String), Properties("iRIconOver").Category, Properties("iRIconOver").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("iRIconWidth", Properties("iRIconWidth").Title, GetType(Integer), Properties("iRIconWidth").Category, Properties("iRIconWidth").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("iRIconHeight", Properties("iRIconHeight").Title, GetType(Integer), Properties("iRIconHeight").Category, Properties("iRIconHeight").Description)
                pbBag.Properties.Add(psItem)
                ' NoWrap is the last Boolean setting in the list, and unlike its neighbours it has
                ' no g or i prefix.
                psItem = New beldaVan.Core.Support.PropertySpec("NoWrap", Properties("NoWrap").Title, GetType(Boolean), Properties("NoWrap").Category, Properties("NoWrap").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iSearchText", Properties("iSearchText").Title, GetType(String), Properties("iSearchText").Category, Properties("iSearchText").Description, True)
                pbBag.Properties.Add(psItem)
                ' The iS settings repeat the triples of iCss, iImage, iLIcon and iRIcon, each with
                ' Down and Over. Unlike the iLIcon and iRIcon groups, they have no width or height
                ' specs of their own.
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iSCss", Properties("iSCss").Title, GetType(String), Properties("iSCss").Category, Properties("iSCss").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iSCssDown", Properties("iSCssDown").Title, GetType(String), Properties("iSCssDown").Category, Properties("iSCssDown").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iSCssOver", Properties("iSCssOver").Title, GetType(String), Properties("iSCssOver").Category, Properties("iSCssOver").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iSImage", Properties("iSImage").Title, GetType(String), Properties("iSImage").Category, Properties("iSImage").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iSImageDown", Properties("iSImageDown").Title, GetType(String), Properties("iSImageDown").Category, Properties("iSImageDown").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iSImageOver", Properties("iSImageOver").Title, GetType(String), Properties("iSImageOver").Category, Properties("iSImageOver").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iSLIcon", Properties("iSLIcon").Title, GetType(String), Properties("iSLIcon").Category, Properties("iSLIcon").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iSLIconDown", Properties("iSLIconDown").Title, GetType(String), Properties("iSLIconDown").Category, Properties("iSLIconDown").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iSLIconOver", Properties("iSLIconOver").Title, GetType(String), Properties("iSLIconOver").Category, Properties("iSLIconOver").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iSRIcon", Properties("iSRIcon").Title, GetType(String), Properties("iSRIcon").Category, Properties("iSRIcon").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iSRIconDown", Properties("iSRIconDown").Title, GetType(String), Properties("iSRIconDown").Category, Properties("iSRIconDown").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iSRIconOver", Properties("iSRIconOver").Title, GetType(String), Properties("iSRIconOver").Category, Properties("iSRIconOver").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertySpec("iTextAlign", Properties("iTextAlign").Title, GetType(Integer), Properties("iTextAlign").Category, Properties("iTextAlign").Description)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iURL", Properties("iURL").Title, GetType(String), Properties("iURL").Category, Properties("iURL").Description, True)
                pbBag.Properties.Add(psItem)
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iURLTarget", Properties("iURLTarget").Title, GetType(String), Properties("iURLTarget").Category, Properties("iURLTarget").Description, True)
                pbBag.Properties.Add(psItem)
                ' iWidth is the last spec. A run with no error ends with 92 specs: IDMenuItem and
                ' the 91 added after it. Counting them is a quick check after editing, since each
                ' name should appear once. This method does not look for repeats, so whether a
                ' second spec with the same name is accepted depends on Properties.Add.
                psItem = New beldaVan.Core.Support.PropertyTextSpec("iWidth", Properties("iWidth").Title, GetType(String), Properties("iWidth").Category, Properties("iWidth").Description, True)
                pbBag.Properties.Add(psItem)

                ' This is applied only after every spec has been added, so the flag covers the
                ' complete list. If any step above throws, this line is skipped and the bag is
                ' discarded in the handler.
                pbBag.IsReadOnly = IsReadOnly
            Catch ex As Exception
                ' Every error raised while building is published here and not rethrown. That
                ' includes errors from a Properties lookup or from a spec constructor.
                ExceptionManager.Publish(ex)
                ' Clearing the ByRef argument keeps a partly built bag from reaching the caller.
                ' Without it, the caller's variable would still hold the half-filled bag created
                ' at the start, even though the function returns Nothing.
                pbBag = Nothing
            End Try
            ' On success this returns the same bag that was just stored in pbBag, so the caller's
            ' variable and the return value are one object. If the caller passes a function result
            ' or another expression instead of a plain variable, Visual Basic passes a temporary
            ' for the ByRef argument. In that case the return value is the only way the new bag
            ' reaches the caller.
            Return pbBag
        End Function
#End Region

    End Class

#End Region

End Namespace
