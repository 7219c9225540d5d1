' Builds a fresh PropertyBag that describes a menu item's settings. Each setting gets one spec,
' which carries a key name, a value type, and the title, category and description read from the
' item's Properties collection under that same key. CreatePropertyBag is the only member shown. It
' stores the new bag both in the caller's ByRef variable and in its return value, so on a normal
' return the two refer to the same object. The bag's default and display names are set before any
' spec is added, and the specs are then added in one fixed sequence. An exception raised while
' building is handed to ExceptionManager, and the result becomes Nothing instead of the exception
' propagating.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Xml.Serialization

Namespace Transport

    '' <remarks>MenuItem object is primarly used for non-database application data transfer.</remarks>
    Partial Public Class MenuItem
        Inherits beldaVan.Transport.Base

#Region " Base Class Method "
        ''' <summary>
        ''' The bag is rebuilt from scratch rather than extended, so whatever bag the caller held in
        ''' pbBag is replaced. DefaultProperty and DisplayProperty are key names, and only
        ''' DefaultProperty has a fallback. For example, CreatePropertyBag(b) leaves
        ''' b.DefaultProperty = "IDMenuItem" and b.DisplayProperty = Nothing, while
        ''' CreatePropertyBag(b, "Title", "iName") sets them to "Title" and "iName". Neither name is
        ''' checked against the keys added below.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            ' Everything from creating the bag to the last Add sits in one Try. A failure at any
            ' single spec therefore abandons the whole bag, and the caller never receives a partly
            ' built result.
            Try
                ' Because this assigns straight to the ByRef parameter, the caller's variable
                ' points at the new, still empty bag as soon as this line runs. The Catch below
                ' resets it so that a half-built bag does not escape through the parameter.
                pbBag = New beldaVan.Core.Support.PropertyBag

                ' The first argument is the spec's key, and the same literal is used three more
                ' times to look up Title, Category and Description in Me.Properties. Renaming a
                ' setting means changing all four occurrences on its line; otherwise the key and
                ' its labels come from different entries.
                Dim psp As New beldaVan.Core.Support.PropertySpec("IDMenuItem", Me.Properties("IDMenuItem").Title, GetType(Integer), Me.Properties("IDMenuItem").Category, Me.Properties("IDMenuItem").Description)
                ' IsReadOnly is set only on this spec object. Since psp is reassigned to a new
                ' spec for every later entry, no other entry is marked read-only by this code, and
                ' moving this line below the next assignment to psp would flag a different entry.
                psp.IsReadOnly = True
                ' The value is copied as given, which is Nothing when the caller omits the
                ' argument.
                pbBag.DisplayProperty = DisplayProperty
                ' Only a Nothing argument takes the fallback. Any string the caller supplies is
                ' used as is, even one that matches none of the keys added below.
                If DefaultProperty Is Nothing Then
                    ' The fallback names the identifier entry, which is the first spec added to
                    ' the bag.
                    pbBag.DefaultProperty = "IDMenuItem"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If

                ' The first spec is added only after the bag's names are set. From here down, the
                ' order of the Add calls is the order in which entries enter the bag's Properties
                ' collection.
                pbBag.Properties.Add(psp)
                ' String settings are built as PropertyTextSpec with an extra trailing True.
                ' Integer, Boolean and DateTime settings use the plain five-argument PropertySpec.
                ' A new string setting should follow the text form, as every string entry below
                ' does except AuthorizedRoles.
                psp = New beldaVan.Core.Support.PropertyTextSpec("iName", Me.Properties("iName").Title, GetType(String), Me.Properties("iName").Category, Me.Properties("iName").Description, True)
                pbBag.Properties.Add(psp)
                ' Title is both a key in its own right and the name of the member read from each
                ' Me.Properties entry; these are two separate uses of the same word.
                psp = New beldaVan.Core.Support.PropertyTextSpec("Title", Me.Properties("Title").Title, GetType(String), Me.Properties("Title").Category, Me.Properties("Title").Description, True)
                pbBag.Properties.Add(psp)
                ' The type passed through GetType is the only type information this code gives the
                ' bag for each key, so it has to match the value the setting actually holds.
                psp = New beldaVan.Core.Support.PropertySpec("StartItemID", Me.Properties("StartItemID").Title, GetType(Integer), Me.Properties("StartItemID").Category, Me.Properties("StartItemID").Description)
                pbBag.Properties.Add(psp)
                ' ParentItemID and StartItemID are both declared Integer, like IDMenuItem, and are
                ' built with the plain spec.
                psp = New beldaVan.Core.Support.PropertySpec("ParentItemID", Me.Properties("ParentItemID").Title, GetType(Integer), Me.Properties("ParentItemID").Category, Me.Properties("ParentItemID").Description)
                pbBag.Properties.Add(psp)
                ' Sort is an Integer entry and uses the plain spec.
                psp = New beldaVan.Core.Support.PropertySpec("Sort", Me.Properties("Sort").Title, GetType(Integer), Me.Properties("Sort").Category, Me.Properties("Sort").Description)
                pbBag.Properties.Add(psp)
                ' AppendVars is declared as text, unlike its Integer neighbours, so it is built
                ' with PropertyTextSpec.
                psp = New beldaVan.Core.Support.PropertyTextSpec("AppendVars", Me.Properties("AppendVars").Title, GetType(String), Me.Properties("AppendVars").Category, Me.Properties("AppendVars").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertySpec("tabType", Me.Properties("tabType").Title, GetType(Integer), Me.Properties("tabType").Category, Me.Properties("tabType").Description)
                pbBag.Properties.Add(psp)
                ' tabType and tabItemID are both Integer entries placed between two string ones.
                ' Keeping each setting's spec class in line with its declared type is what decides
                ' which constructor form is used.
                psp = New beldaVan.Core.Support.PropertySpec("tabItemID", Me.Properties("tabItemID").Title, GetType(Integer), Me.Properties("tabItemID").Category, Me.Properties("tabItemID").Description)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertySpec("Selected", Me.Properties("Selected").Title, GetType(Integer), Me.Properties("Selected").Category, Me.Properties("Selected").Description)
                pbBag.Properties.Add(psp)
                ' The Boolean entries here are Internal, ShowTitle, ShowImage, iCausesValidation,
                ' iIsDisabled and NoWrap, and all of them are built with the plain PropertySpec.
                psp = New beldaVan.Core.Support.PropertySpec("Internal", Me.Properties("Internal").Title, GetType(Boolean), Me.Properties("Internal").Category, Me.Properties("Internal").Description)
                pbBag.Properties.Add(psp)
                ' TabID, ElementsID and PortalID are three consecutive Integer identifiers, all
                ' declared with the plain spec.
                psp = New beldaVan.Core.Support.PropertySpec("TabID", Me.Properties("TabID").Title, GetType(Integer), Me.Properties("TabID").Category, Me.Properties("TabID").Description)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertySpec("ElementsID", Me.Properties("ElementsID").Title, GetType(Integer), Me.Properties("ElementsID").Category, Me.Properties("ElementsID").Description)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(Integer), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
                pbBag.Properties.Add(psp)
                ' EnableCounts is declared Integer, not Boolean, so it is given to the bag as a
                ' number.
                psp = New beldaVan.Core.Support.PropertySpec("EnableCounts", Me.Properties("EnableCounts").Title, GetType(Integer), Me.Properties("EnableCounts").Category, Me.Properties("EnableCounts").Description)
                pbBag.Properties.Add(psp)
                ' spCountType is a string setting, so it uses the text spec with the trailing
                ' True.
                psp = New beldaVan.Core.Support.PropertyTextSpec("spCountType", Me.Properties("spCountType").Title, GetType(String), Me.Properties("spCountType").Category, Me.Properties("spCountType").Description, True)
                pbBag.Properties.Add(psp)
                ' AuthorizedRoles is the only entry built as PropertyRoleSpec. It still takes
                ' GetType(String) and the same trailing True as the text specs, and it goes into
                ' the PropertySpec-typed variable psp and through the same Add as every other
                ' entry.
                psp = New beldaVan.Core.Support.PropertyRoleSpec("AuthorizedRoles", Me.Properties("AuthorizedRoles").Title, GetType(String), Me.Properties("AuthorizedRoles").Category, Me.Properties("AuthorizedRoles").Description, True)
                pbBag.Properties.Add(psp)
                ' Release is declared Integer and uses the plain spec.
                psp = New beldaVan.Core.Support.PropertySpec("Release", Me.Properties("Release").Title, GetType(Integer), Me.Properties("Release").Category, Me.Properties("Release").Description)
                pbBag.Properties.Add(psp)
                ' LastUpdated is the only DateTime entry, and it is built with the plain
                ' PropertySpec like the numeric ones.
                psp = New beldaVan.Core.Support.PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
                pbBag.Properties.Add(psp)
                ' RequireLogin is declared Integer, as are Selected and EnableCounts, whereas
                ' ShowTitle and ShowImage just below are Boolean. The type chosen on each line
                ' must match what that setting really stores.
                psp = New beldaVan.Core.Support.PropertySpec("RequireLogin", Me.Properties("RequireLogin").Title, GetType(Integer), Me.Properties("RequireLogin").Category, Me.Properties("RequireLogin").Description)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertySpec("ShowTitle", Me.Properties("ShowTitle").Title, GetType(Boolean), Me.Properties("ShowTitle").Category, Me.Properties("ShowTitle").Description)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertySpec("ShowImage", Me.Properties("ShowImage").Title, GetType(Boolean), Me.Properties("ShowImage").Category, Me.Properties("ShowImage").Description)
                pbBag.Properties.Add(psp)
                ' From here the g-prefixed and i-prefixed entries are interleaved rather than
                ' grouped by prefix. The order of entries in the bag follows this listing, not the
                ' prefixes.
                psp = New beldaVan.Core.Support.PropertyTextSpec("gChildSelectedCss", Me.Properties("gChildSelectedCss").Title, GetType(String), Me.Properties("gChildSelectedCss").Category, Me.Properties("gChildSelectedCss").Description, True)
                pbBag.Properties.Add(psp)
                ' The four gExpand entries and gOrientation are all declared Integer and built
                ' with the plain spec.
                psp = New beldaVan.Core.Support.PropertySpec("gExpandDirection", Me.Properties("gExpandDirection").Title, GetType(Integer), Me.Properties("gExpandDirection").Category, Me.Properties("gExpandDirection").Description)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertySpec("gExpandEffect", Me.Properties("gExpandEffect").Title, GetType(Integer), Me.Properties("gExpandEffect").Category, Me.Properties("gExpandEffect").Description)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertySpec("gExpandOffsetX", Me.Properties("gExpandOffsetX").Title, GetType(Integer), Me.Properties("gExpandOffsetX").Category, Me.Properties("gExpandOffsetX").Description)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertySpec("gExpandOffsetY", Me.Properties("gExpandOffsetY").Title, GetType(Integer), Me.Properties("gExpandOffsetY").Category, Me.Properties("gExpandOffsetY").Description)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertySpec("gOrientation", Me.Properties("gOrientation").Title, GetType(Integer), Me.Properties("gOrientation").Category, Me.Properties("gOrientation").Description)
                pbBag.Properties.Add(psp)
                ' The iChild block falls into two groups. The Expanded Css, Image, LIcon and RIcon
                ' entries have no Down or Over variants. The Selected Css, Image, RSelectedIcon
                ' and LSelectedIcon entries each come with Down and Over variants. Adding a
                ' variant takes both a spec line and its own Add call.
                psp = New beldaVan.Core.Support.PropertyTextSpec("iChildExpandedCss", Me.Properties("iChildExpandedCss").Title, GetType(String), Me.Properties("iChildExpandedCss").Category, Me.Properties("iChildExpandedCss").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iChildExpandedImage", Me.Properties("iChildExpandedImage").Title, GetType(String), Me.Properties("iChildExpandedImage").Category, Me.Properties("iChildExpandedImage").Description, True)
                pbBag.Properties.Add(psp)
                ' The left and right Expanded icons are separate string keys, each with its own
                ' lookups in Me.Properties.
                psp = New beldaVan.Core.Support.PropertyTextSpec("iChildExpandedLIcon", Me.Properties("iChildExpandedLIcon").Title, GetType(String), Me.Properties("iChildExpandedLIcon").Category, Me.Properties("iChildExpandedLIcon").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iChildExpandedRIcon", Me.Properties("iChildExpandedRIcon").Title, GetType(String), Me.Properties("iChildExpandedRIcon").Category, Me.Properties("iChildExpandedRIcon").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iChildSelectedCss", Me.Properties("iChildSelectedCss").Title, GetType(String), Me.Properties("iChildSelectedCss").Category, Me.Properties("iChildSelectedCss").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iChildSelectedCssDown", Me.Properties("iChildSelectedCssDown").Title, GetType(String), Me.Properties("iChildSelectedCssDown").Category, Me.Properties("iChildSelectedCssDown").Description, True)
                pbBag.Properties.Add(psp)
                ' The Over variant follows the Down variant in every Selected family of this
                ' block.
                psp = New beldaVan.Core.Support.PropertyTextSpec("iChildSelectedCssOver", Me.Properties("iChildSelectedCssOver").Title, GetType(String), Me.Properties("iChildSelectedCssOver").Category, Me.Properties("iChildSelectedCssOver").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iChildSelectedImage", Me.Properties("iChildSelectedImage").Title, GetType(String), Me.Properties("iChildSelectedImage").Category, Me.Properties("iChildSelectedImage").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iChildSelectedImageDown", Me.Properties("iChildSelectedImageDown").Title, GetType(String), Me.Properties("iChildSelectedImageDown").Category, Me.Properties("iChildSelectedImageDown").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iChildSelectedImageOver", Me.Properties("iChildSelectedImageOver").Title, GetType(String), Me.Properties("iChildSelectedImageOver").Category, Me.Properties("iChildSelectedImageOver").Description, True)
                pbBag.Properties.Add(psp)
                ' Right-side selected icons come before the left-side ones here, which is the
                ' reverse of the Expanded icons above.
                psp = New beldaVan.Core.Support.PropertyTextSpec("iChildRSelectedIcon", Me.Properties("iChildRSelectedIcon").Title, GetType(String), Me.Properties("iChildRSelectedIcon").Category, Me.Properties("iChildRSelectedIcon").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iChildRSelectedIconDown", Me.Properties("iChildRSelectedIconDown").Title, GetType(String), Me.Properties("iChildRSelectedIconDown").Category, Me.Properties("iChildRSelectedIconDown").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iChildRSelectedIconOver", Me.Properties("iChildRSelectedIconOver").Title, GetType(String), Me.Properties("iChildRSelectedIconOver").Category, Me.Properties("iChildRSelectedIconOver").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iChildLSelectedIcon", Me.Properties("iChildLSelectedIcon").Title, GetType(String), Me.Properties("iChildLSelectedIcon").Category, Me.Properties("iChildLSelectedIcon").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iChildLSelectedIconDown", Me.Properties("iChildLSelectedIconDown").Title, GetType(String), Me.Properties("iChildLSelectedIconDown").Category, Me.Properties("iChildLSelectedIconDown").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iChildLSelectedIconOver", Me.Properties("iChildLSelectedIconOver").Title, GetType(String), Me.Properties("iChildLSelectedIconOver").Category, Me.Properties("iChildLSelectedIconOver").Description, True)
                pbBag.Properties.Add(psp)
                ' gCss starts a second run of g entries after the iChild block.
                psp = New beldaVan.Core.Support.PropertyTextSpec("gCss", Me.Properties("gCss").Title, GetType(String), Me.Properties("gCss").Category, Me.Properties("gCss").Description, True)
                pbBag.Properties.Add(psp)
                ' gHeight is declared String, as are gWidth, iHeight and iWidth. By contrast,
                ' iLIconWidth, iLIconHeight, iRIconWidth and iRIconHeight are Integer, so the two
                ' kinds of size use different spec classes.
                psp = New beldaVan.Core.Support.PropertyTextSpec("gHeight", Me.Properties("gHeight").Title, GetType(String), Me.Properties("gHeight").Category, Me.Properties("gHeight").Description, True)
                pbBag.Properties.Add(psp)
                ' GroupID has neither prefix, yet it is a string like its neighbours and uses the
                ' text spec. Unlike most ID-named entries, which are Integer, it is declared
                ' String, as iID is.
                psp = New beldaVan.Core.Support.PropertyTextSpec("GroupID", Me.Properties("GroupID").Title, GetType(String), Me.Properties("GroupID").Category, Me.Properties("GroupID").Description, True)
                pbBag.Properties.Add(psp)
                ' gItemSpacing sits among string settings but is Integer, so it uses the plain
                ' spec.
                psp = New beldaVan.Core.Support.PropertySpec("gItemSpacing", Me.Properties("gItemSpacing").Title, GetType(Integer), Me.Properties("gItemSpacing").Category, Me.Properties("gItemSpacing").Description)
                pbBag.Properties.Add(psp)
                ' gSelectedCss and gWidth finish the second g run. Both are strings built with the
                ' text spec.
                psp = New beldaVan.Core.Support.PropertyTextSpec("gSelectedCss", Me.Properties("gSelectedCss").Title, GetType(String), Me.Properties("gSelectedCss").Category, Me.Properties("gSelectedCss").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("gWidth", Me.Properties("gWidth").Title, GetType(String), Me.Properties("gWidth").Category, Me.Properties("gWidth").Description, True)
                pbBag.Properties.Add(psp)
                ' iAlt begins the long run of plain i entries, which continues to the end of the
                ' method.
                psp = New beldaVan.Core.Support.PropertyTextSpec("iAlt", Me.Properties("iAlt").Title, GetType(String), Me.Properties("iAlt").Category, Me.Properties("iAlt").Description, True)
                pbBag.Properties.Add(psp)
                ' iCausesValidation is Boolean and is built with the plain five-argument spec.
                psp = New beldaVan.Core.Support.PropertySpec("iCausesValidation", Me.Properties("iCausesValidation").Title, GetType(Boolean), Me.Properties("iCausesValidation").Category, Me.Properties("iCausesValidation").Description)
                pbBag.Properties.Add(psp)
                ' iClientSideOnClick is held as a string and built with the text spec.
                psp = New beldaVan.Core.Support.PropertyTextSpec("iClientSideOnClick", Me.Properties("iClientSideOnClick").Title, GetType(String), Me.Properties("iClientSideOnClick").Category, Me.Properties("iClientSideOnClick").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iCss", Me.Properties("iCss").Title, GetType(String), Me.Properties("iCss").Category, Me.Properties("iCss").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iCssDown", Me.Properties("iCssDown").Title, GetType(String), Me.Properties("iCssDown").Category, Me.Properties("iCssDown").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iCssOver", Me.Properties("iCssOver").Title, GetType(String), Me.Properties("iCssOver").Category, Me.Properties("iCssOver").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iHeight", Me.Properties("iHeight").Title, GetType(String), Me.Properties("iHeight").Category, Me.Properties("iHeight").Description, True)
                pbBag.Properties.Add(psp)
                ' iID is declared String, unlike the Integer identifier IDMenuItem added first.
                psp = New beldaVan.Core.Support.PropertyTextSpec("iID", Me.Properties("iID").Title, GetType(String), Me.Properties("iID").Category, Me.Properties("iID").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iImage", Me.Properties("iImage").Title, GetType(String), Me.Properties("iImage").Category, Me.Properties("iImage").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iImageDown", Me.Properties("iImageDown").Title, GetType(String), Me.Properties("iImageDown").Category, Me.Properties("iImageDown").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iImageOver", Me.Properties("iImageOver").Title, GetType(String), Me.Properties("iImageOver").Category, Me.Properties("iImageOver").Description, True)
                pbBag.Properties.Add(psp)
                ' iIsDisabled is Boolean and iItemType, below it, is Integer. Both use the plain
                ' spec in the middle of the string entries.
                psp = New beldaVan.Core.Support.PropertySpec("iIsDisabled", Me.Properties("iIsDisabled").Title, GetType(Boolean), Me.Properties("iIsDisabled").Category, Me.Properties("iIsDisabled").Description)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertySpec("iItemType", Me.Properties("iItemType").Title, GetType(Integer), Me.Properties("iItemType").Category, Me.Properties("iItemType").Description)
                pbBag.Properties.Add(psp)
                ' iShortCut is held as a string and uses the text spec.
                psp = New beldaVan.Core.Support.PropertyTextSpec("iShortCut", Me.Properties("iShortCut").Title, GetType(String), Me.Properties("iShortCut").Category, Me.Properties("iShortCut").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iLIcon", Me.Properties("iLIcon").Title, GetType(String), Me.Properties("iLIcon").Category, Me.Properties("iLIcon").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iLIconDown", Me.Properties("iLIconDown").Title, GetType(String), Me.Properties("iLIconDown").Category, Me.Properties("iLIconDown").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iLIconOver", Me.Properties("iLIconOver").Title, GetType(String), Me.Properties("iLIconOver").Category, Me.Properties("iLIconOver").Description, True)
                pbBag.Properties.Add(psp)
                ' The left and right icons mirror each other: three strings (base, Down, Over)
                ' followed by Integer width and height. A change to one side usually needs the
                ' matching change on the other.
                psp = New beldaVan.Core.Support.PropertySpec("iLIconWidth", Me.Properties("iLIconWidth").Title, GetType(Integer), Me.Properties("iLIconWidth").Category, Me.Properties("iLIconWidth").Description)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertySpec("iLIconHeight", Me.Properties("iLIconHeight").Title, GetType(Integer), Me.Properties("iLIconHeight").Category, Me.Properties("iLIconHeight").Description)
                pbBag.Properties.Add(psp)
                ' The right-icon block repeats the left-icon pattern key for key.
                psp = New beldaVan.Core.Support.PropertyTextSpec("iRIcon", Me.Properties("iRIcon").Title, GetType(String), Me.Properties("iRIcon").Category, Me.Properties("iRIcon").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iRIconDown", Me.Properties("iRIconDown").Title, GetType(String), Me.Properties("iRIconDown").Category, Me.Properties("iRIconDown").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iRIconOver", Me.Properties("iRIconOver").Title, GetType(String), Me.Properties("iRIconOver").Category, Me.Properties("iRIconOver").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertySpec("iRIconWidth", Me.Properties("iRIconWidth").Title, GetType(Integer), Me.Properties("iRIconWidth").Category, Me.Properties("iRIconWidth").Description)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertySpec("iRIconHeight", Me.Properties("iRIconHeight").Title, GetType(Integer), Me.Properties("iRIconHeight").Category, Me.Properties("iRIconHeight").Description)
                pbBag.Properties.Add(psp)
                ' NoWrap is Boolean and has no prefix, and it sits between the icon block and the
                ' iS entries.
                psp = New beldaVan.Core.Support.PropertySpec("NoWrap", Me.Properties("NoWrap").Title, GetType(Boolean), Me.Properties("NoWrap").Category, Me.Properties("NoWrap").Description)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iSearchText", Me.Properties("iSearchText").Title, GetType(String), Me.Properties("iSearchText").Category, Me.Properties("iSearchText").Description, True)
                pbBag.Properties.Add(psp)
                ' The iS entries mirror the plain i entries, with Css, Image, LIcon and RIcon each
                ' having Down and Over variants. Unlike the plain icons, they have no Integer
                ' width or height entries.
                psp = New beldaVan.Core.Support.PropertyTextSpec("iSCss", Me.Properties("iSCss").Title, GetType(String), Me.Properties("iSCss").Category, Me.Properties("iSCss").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iSCssDown", Me.Properties("iSCssDown").Title, GetType(String), Me.Properties("iSCssDown").Category, Me.Properties("iSCssDown").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iSCssOver", Me.Properties("iSCssOver").Title, GetType(String), Me.Properties("iSCssOver").Category, Me.Properties("iSCssOver").Description, True)
                pbBag.Properties.Add(psp)
                ' iSImage, iSImageDown and iSImageOver follow the same base, Down, Over order used
                ' throughout.
                psp = New beldaVan.Core.Support.PropertyTextSpec("iSImage", Me.Properties("iSImage").Title, GetType(String), Me.Properties("iSImage").Category, Me.Properties("iSImage").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iSImageDown", Me.Properties("iSImageDown").Title, GetType(String), Me.Properties("iSImageDown").Category, Me.Properties("iSImageDown").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iSImageOver", Me.Properties("iSImageOver").Title, GetType(String), Me.Properties("iSImageOver").Category, Me.Properties("iSImageOver").Description, True)
                pbBag.Properties.Add(psp)
                ' The left iS icons come before the right ones, the same order as the plain icons.
                psp = New beldaVan.Core.Support.PropertyTextSpec("iSLIcon", Me.Properties("iSLIcon").Title, GetType(String), Me.Properties("iSLIcon").Category, Me.Properties("iSLIcon").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iSLIconDown", Me.Properties("iSLIconDown").Title, GetType(String), Me.Properties("iSLIconDown").Category, Me.Properties("iSLIconDown").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iSLIconOver", Me.Properties("iSLIconOver").Title, GetType(String), Me.Properties("iSLIconOver").Category, Me.Properties("iSLIconOver").Description, True)
                pbBag.Properties.Add(psp)
                ' iSRIcon and its Down and Over variants close the iS group.
                psp = New beldaVan.Core.Support.PropertyTextSpec("iSRIcon", Me.Properties("iSRIcon").Title, GetType(String), Me.Properties("iSRIcon").Category, Me.Properties("iSRIcon").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iSRIconDown", Me.Properties("iSRIconDown").Title, GetType(String), Me.Properties("iSRIconDown").Category, Me.Properties("iSRIconDown").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iSRIconOver", Me.Properties("iSRIconOver").Title, GetType(String), Me.Properties("iSRIconOver").Category, Me.Properties("iSRIconOver").Description, True)
                pbBag.Properties.Add(psp)
                ' iTextAlign is the last Integer entry and uses the plain spec.
                psp = New beldaVan.Core.Support.PropertySpec("iTextAlign", Me.Properties("iTextAlign").Title, GetType(Integer), Me.Properties("iTextAlign").Category, Me.Properties("iTextAlign").Description)
                pbBag.Properties.Add(psp)
                ' iURL and iURLTarget are separate string keys, both using the text spec.
                psp = New beldaVan.Core.Support.PropertyTextSpec("iURL", Me.Properties("iURL").Title, GetType(String), Me.Properties("iURL").Category, Me.Properties("iURL").Description, True)
                pbBag.Properties.Add(psp)
                psp = New beldaVan.Core.Support.PropertyTextSpec("iURLTarget", Me.Properties("iURLTarget").Title, GetType(String), Me.Properties("iURLTarget").Category, Me.Properties("iURLTarget").Description, True)
                pbBag.Properties.Add(psp)
                ' iWidth is the final entry. Anything added after this Add but before the Catch
                ' would fall under the same error handling and the same all-or-nothing result.
                psp = New beldaVan.Core.Support.PropertyTextSpec("iWidth", Me.Properties("iWidth").Title, GetType(String), Me.Properties("iWidth").Category, Me.Properties("iWidth").Description, True)
                pbBag.Properties.Add(psp)
            Catch ex As Exception
                ' ExceptionManager.Publish comes from the Exception Management Application Block
                ' and reports the exception. The method then carries on instead of rethrowing, so
                ' callers learn of a failure only by getting Nothing back.
                ExceptionManager.Publish(ex)
                ' Clears the ByRef variable so that the caller does not keep the half-filled bag
                ' assigned at the top of the Try.
                pbBag = Nothing
            End Try

            ' On success, the returned bag is the same object now held in the caller's variable.
            ' After a handled failure both are Nothing, so callers may check either one.
            Return pbBag
        End Function
#End Region
    End Class
End Namespace
