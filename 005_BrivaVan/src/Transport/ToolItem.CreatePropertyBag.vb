' Builds a property bag that describes the editable fields of a ToolItem so a property grid can
' show them when module actions are configured. The single method creates a fresh bag and then
' adds one spec per field, in a fixed order. For each field, the same name string is used both as
' the spec name and as the key into the inherited Properties lookup, which supplies the title,
' category and description. Only metadata is read; no field values of the instance are copied into
' the bag. On any exception the error is published and Nothing is handed back, both through the
' ByRef argument and as the return value.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.Practices.EnterpriseLibrary.Caching
Imports Microsoft.Practices.EnterpriseLibrary.Caching.Configuration
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.Common.Configuration
Imports System.Xml.Serialization

Namespace Transport

Partial Public Class ToolItem
    Inherits beldaVan.Transport.Base
    Implements IConvertible

#Region "Methods"

    ''' <summary>
    ''' Convert the properties of the current instance into a property bag to be used with 
    ''' a property grid used to configure module actions.
    ''' </summary>
    ''' <param name="pbBag">The property bag to use.</param>
    ''' <param name="DefaultProperty">The default property name.</param>
    ''' <param name="DisplayProperty">The display property name.</param>
    ''' <returns>A property bag.</returns>
    Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag,Optional DefaultProperty as String = NOTHING,Optional DisplayProperty as String= Nothing) as beldaVan.Core.Support.PropertyBag
        ' A single Try wraps the whole build, so if any Properties lookup or spec construction
        ' throws partway through, none of the entries added so far survive; control jumps straight
        ' to the Catch, which discards the bag.
        Try
            ' Whatever object the caller passed in is ignored and replaced. Because the parameter
            ' is ByRef, the caller's variable points at this new bag from here on, and it becomes
            ' Nothing if the Catch runs.
            pbBag = new beldaVan.Core.Support.PropertyBag()
            ' The identifier is the first of 69 entries. The first argument is the spec name and
            ' must equal the key used in each of the four Properties lookups on this line. A
            ' mismatch between them would pair a spec with another field's metadata or make the
            ' lookup fail.
            Dim psSpec as beldaVan.Core.Support.PropertySpec = new beldaVan.Core.Support.PropertySpec("IDToolItem",Properties("IDToolItem").Title,gettype(Integer),Properties("IDToolItem").Category,Properties("IDToolItem").Description)
        ' This is the only entry marked read-only, so the grid shows the identifier but does not
        ' let it be edited. Every later spec keeps its default read-only setting.
        psSpec.IsReadOnly = True
        ' DisplayProperty is stored exactly as passed and has no fallback. When the argument is
        ' omitted, the bag's DisplayProperty is Nothing.
        pbBag.DisplayProperty=DisplayProperty
            ' Only Nothing triggers the fallback. Calling with no optional arguments gives
            ' DefaultProperty = "IDToolItem", while CreatePropertyBag(bag, "Title") gives
            ' DefaultProperty = "Title". The name is not checked against the specs added below.
            if DefaultProperty is Nothing Then pbBag.DefaultProperty="IDToolItem" else pbBag.DefaultProperty = DefaultProperty
            ' Entries enter Properties in the order of these Add calls, so the identifier is
            ' always the first item in the collection.
            pbBag.Properties.Add(psSpec)
            ' Plain PropertySpec entries carry only the five constructor arguments (name, title,
            ' type, category, description). Integer, Boolean and Date fields all use this form.
            psSpec = new beldaVan.Core.Support.PropertySpec("ToolBarID",Properties("ToolBarID").Title,gettype(Integer),Properties("ToolBarID").Category,Properties("ToolBarID").Description)
            pbBag.Properties.Add(psSpec)
            ' String fields use PropertyTextSpec with an extra trailing True argument, and the
            ' object is stored in the same psSpec variable before being added. Every text entry in
            ' this method passes True.
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iName",Properties("iName").Title,gettype(String),Properties("iName").Category,Properties("iName").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("Title",Properties("Title").Title,gettype(String),Properties("Title").Category,Properties("Title").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iAlt",Properties("iAlt").Title,gettype(String),Properties("iAlt").Category,Properties("iAlt").Description,true)
            pbBag.Properties.Add(psSpec)
            ' Sort is declared Integer, so the grid edits it as a number rather than as text.
            psSpec = new beldaVan.Core.Support.PropertySpec("Sort",Properties("Sort").Title,gettype(Integer),Properties("Sort").Category,Properties("Sort").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("AppendVars",Properties("AppendVars").Title,gettype(String),Properties("AppendVars").Category,Properties("AppendVars").Description,true)
            pbBag.Properties.Add(psSpec)
            ' tabType and tabItemID form a pair of Integer fields, added one after the other.
            psSpec = new beldaVan.Core.Support.PropertySpec("tabType",Properties("tabType").Title,gettype(Integer),Properties("tabType").Category,Properties("tabType").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertySpec("tabItemID",Properties("tabItemID").Title,gettype(Integer),Properties("tabItemID").Category,Properties("tabItemID").Description)
            pbBag.Properties.Add(psSpec)
            ' Selected is declared Integer here, while Internal on the next entry is declared
            ' Boolean. The Type argument is what the grid uses to edit each entry, so it has to
            ' match the field's real type.
            psSpec = new beldaVan.Core.Support.PropertySpec("Selected",Properties("Selected").Title,gettype(Integer),Properties("Selected").Category,Properties("Selected").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertySpec("Internal",Properties("Internal").Title,gettype(Boolean),Properties("Internal").Category,Properties("Internal").Description)
            pbBag.Properties.Add(psSpec)
            ' TabID, ElementsID and PortalID are each declared Integer.
            psSpec = new beldaVan.Core.Support.PropertySpec("TabID",Properties("TabID").Title,gettype(Integer),Properties("TabID").Category,Properties("TabID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertySpec("ElementsID",Properties("ElementsID").Title,gettype(Integer),Properties("ElementsID").Category,Properties("ElementsID").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertySpec("PortalID",Properties("PortalID").Title,gettype(Integer),Properties("PortalID").Category,Properties("PortalID").Description)
            pbBag.Properties.Add(psSpec)
            ' EnableCounts is an Integer entry and spCountType, which follows, is a text entry.
            psSpec = new beldaVan.Core.Support.PropertySpec("EnableCounts",Properties("EnableCounts").Title,gettype(Integer),Properties("EnableCounts").Category,Properties("EnableCounts").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("spCountType",Properties("spCountType").Title,gettype(String),Properties("spCountType").Category,Properties("spCountType").Description,true)
            pbBag.Properties.Add(psSpec)
            ' AuthorizedRoles is the only entry built with PropertyRoleSpec. It takes the same
            ' arguments as the text specs, including the trailing True, and is typed String.
            psSpec = new beldaVan.Core.Support.PropertyRoleSpec("AuthorizedRoles",Properties("AuthorizedRoles").Title,gettype(String),Properties("AuthorizedRoles").Category,Properties("AuthorizedRoles").Description,true)
            pbBag.Properties.Add(psSpec)
            ' RequireLogin and Release are both declared Integer.
            psSpec = new beldaVan.Core.Support.PropertySpec("RequireLogin",Properties("RequireLogin").Title,gettype(Integer),Properties("RequireLogin").Category,Properties("RequireLogin").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertySpec("Release",Properties("Release").Title,gettype(Integer),Properties("Release").Category,Properties("Release").Description)
            pbBag.Properties.Add(psSpec)
            ' LastUpdated is the only Date-typed entry in the bag, and like the others apart from
            ' the identifier it is not marked read-only.
            psSpec = new beldaVan.Core.Support.PropertySpec("LastUpdated",Properties("LastUpdated").Title,gettype(Date),Properties("LastUpdated").Category,Properties("LastUpdated").Description)
            pbBag.Properties.Add(psSpec)
            ' iURL is a text entry. The related iURLTarget is added much later, so the grid's
            ' grouping relies on the Category from Properties rather than on the order of the Add
            ' calls.
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iURL",Properties("iURL").Title,gettype(String),Properties("iURL").Category,Properties("iURL").Description,true)
            pbBag.Properties.Add(psSpec)
            ' ShowTitle and ShowImage are Boolean entries that sit next to each other.
            psSpec = new beldaVan.Core.Support.PropertySpec("ShowTitle",Properties("ShowTitle").Title,gettype(Boolean),Properties("ShowTitle").Category,Properties("ShowTitle").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertySpec("ShowImage",Properties("ShowImage").Title,gettype(Boolean),Properties("ShowImage").Category,Properties("ShowImage").Description)
            pbBag.Properties.Add(psSpec)
            ' The g-prefixed fields are gCss, gHeight, gItemSpacing, gSelectedCss and gWidth.
            ' Height and width are typed String, while gItemSpacing on a later entry is Integer.
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("gCss",Properties("gCss").Title,gettype(String),Properties("gCss").Category,Properties("gCss").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("gHeight",Properties("gHeight").Title,gettype(String),Properties("gHeight").Category,Properties("gHeight").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertySpec("gItemSpacing",Properties("gItemSpacing").Title,gettype(Integer),Properties("gItemSpacing").Category,Properties("gItemSpacing").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("gSelectedCss",Properties("gSelectedCss").Title,gettype(String),Properties("gSelectedCss").Category,Properties("gSelectedCss").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("gWidth",Properties("gWidth").Title,gettype(String),Properties("gWidth").Category,Properties("gWidth").Description,true)
            pbBag.Properties.Add(psSpec)
            ' iCausesValidation is Boolean, and the iClientSideOnClick text entry follows it.
            psSpec = new beldaVan.Core.Support.PropertySpec("iCausesValidation",Properties("iCausesValidation").Title,gettype(Boolean),Properties("iCausesValidation").Category,Properties("iCausesValidation").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iClientSideOnClick",Properties("iClientSideOnClick").Title,gettype(String),Properties("iClientSideOnClick").Category,Properties("iClientSideOnClick").Description,true)
            pbBag.Properties.Add(psSpec)
            ' The Down and Over variants of the item CSS are separate String entries. The base
            ' iCss is added near the end of the method.
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iCssDown",Properties("iCssDown").Title,gettype(String),Properties("iCssDown").Category,Properties("iCssDown").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iCssOver",Properties("iCssOver").Title,gettype(String),Properties("iCssOver").Category,Properties("iCssOver").Description,true)
            pbBag.Properties.Add(psSpec)
            ' iHeight is typed String here, whereas the icon sizes further down (iLIconWidth,
            ' iLIconHeight and their right-side counterparts) are typed Integer.
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iHeight",Properties("iHeight").Title,gettype(String),Properties("iHeight").Category,Properties("iHeight").Description,true)
            pbBag.Properties.Add(psSpec)
            ' GroupID is a text entry typed String, unlike the other ID fields in this bag, which
            ' are Integer.
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("GroupID",Properties("GroupID").Title,gettype(String),Properties("GroupID").Category,Properties("GroupID").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iID",Properties("iID").Title,gettype(String),Properties("iID").Category,Properties("iID").Description,true)
            pbBag.Properties.Add(psSpec)
            ' The item image comes as three text entries for the base, Down and Over variants,
            ' added in that order.
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iImage",Properties("iImage").Title,gettype(String),Properties("iImage").Category,Properties("iImage").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iImageDown",Properties("iImageDown").Title,gettype(String),Properties("iImageDown").Category,Properties("iImageDown").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iImageOver",Properties("iImageOver").Title,gettype(String),Properties("iImageOver").Category,Properties("iImageOver").Description,true)
            pbBag.Properties.Add(psSpec)
            ' iIsDisabled is Boolean and iItemType, which follows, is Integer.
            psSpec = new beldaVan.Core.Support.PropertySpec("iIsDisabled",Properties("iIsDisabled").Title,gettype(Boolean),Properties("iIsDisabled").Category,Properties("iIsDisabled").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertySpec("iItemType",Properties("iItemType").Title,gettype(Integer),Properties("iItemType").Category,Properties("iItemType").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iShortCut",Properties("iShortCut").Title,gettype(String),Properties("iShortCut").Category,Properties("iShortCut").Description,true)
            pbBag.Properties.Add(psSpec)
            ' The left-icon block has three text entries (base, Down, Over) followed by Integer
            ' width and height. The right-icon block starting at iRIcon repeats the same
            ' five-entry pattern.
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iLIcon",Properties("iLIcon").Title,gettype(String),Properties("iLIcon").Category,Properties("iLIcon").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iLIconDown",Properties("iLIconDown").Title,gettype(String),Properties("iLIconDown").Category,Properties("iLIconDown").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iLIconOver",Properties("iLIconOver").Title,gettype(String),Properties("iLIconOver").Category,Properties("iLIconOver").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertySpec("iLIconWidth",Properties("iLIconWidth").Title,gettype(Integer),Properties("iLIconWidth").Category,Properties("iLIconWidth").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertySpec("iLIconHeight",Properties("iLIconHeight").Title,gettype(Integer),Properties("iLIconHeight").Category,Properties("iLIconHeight").Description)
            pbBag.Properties.Add(psSpec)
            ' The right-icon block has the same shape and types as the left-icon block above, so a
            ' change to one block usually needs the same change in the other.
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iRIcon",Properties("iRIcon").Title,gettype(String),Properties("iRIcon").Category,Properties("iRIcon").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iRIconDown",Properties("iRIconDown").Title,gettype(String),Properties("iRIconDown").Category,Properties("iRIconDown").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iRIconOver",Properties("iRIconOver").Title,gettype(String),Properties("iRIconOver").Category,Properties("iRIconOver").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertySpec("iRIconWidth",Properties("iRIconWidth").Title,gettype(Integer),Properties("iRIconWidth").Category,Properties("iRIconWidth").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertySpec("iRIconHeight",Properties("iRIconHeight").Title,gettype(Integer),Properties("iRIconHeight").Category,Properties("iRIconHeight").Description)
            pbBag.Properties.Add(psSpec)
            ' NoWrap is a Boolean entry placed between the icon blocks and the iS-prefixed
            ' entries.
            psSpec = new beldaVan.Core.Support.PropertySpec("NoWrap",Properties("NoWrap").Title,gettype(Boolean),Properties("NoWrap").Category,Properties("NoWrap").Description)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iSearchText",Properties("iSearchText").Title,gettype(String),Properties("iSearchText").Category,Properties("iSearchText").Description,true)
            pbBag.Properties.Add(psSpec)
            ' The iS-prefixed entries mirror names already added with the plain i prefix
            ' (iCssDown, iCssOver, iImage, iLIcon, iRIcon and their variants). All of them are
            ' text entries typed String, including the icon entries, which have no width or height
            ' counterparts here.
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iSCssDown",Properties("iSCssDown").Title,gettype(String),Properties("iSCssDown").Category,Properties("iSCssDown").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iSCssOver",Properties("iSCssOver").Title,gettype(String),Properties("iSCssOver").Category,Properties("iSCssOver").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iSImage",Properties("iSImage").Title,gettype(String),Properties("iSImage").Category,Properties("iSImage").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iSImageDown",Properties("iSImageDown").Title,gettype(String),Properties("iSImageDown").Category,Properties("iSImageDown").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iSImageOver",Properties("iSImageOver").Title,gettype(String),Properties("iSImageOver").Category,Properties("iSImageOver").Description,true)
            pbBag.Properties.Add(psSpec)
            ' The iS left-icon entries come only as base, Down and Over text specs.
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iSLIcon",Properties("iSLIcon").Title,gettype(String),Properties("iSLIcon").Category,Properties("iSLIcon").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iSLIconDown",Properties("iSLIconDown").Title,gettype(String),Properties("iSLIconDown").Category,Properties("iSLIconDown").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iSLIconOver",Properties("iSLIconOver").Title,gettype(String),Properties("iSLIconOver").Category,Properties("iSLIconOver").Description,true)
            pbBag.Properties.Add(psSpec)
            ' The iS right-icon entries follow the same three-entry pattern as the iS left-icon
            ' entries.
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iSRIcon",Properties("iSRIcon").Title,gettype(String),Properties("iSRIcon").Category,Properties("iSRIcon").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iSRIconDown",Properties("iSRIconDown").Title,gettype(String),Properties("iSRIconDown").Category,Properties("iSRIconDown").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iSRIconOver",Properties("iSRIconOver").Title,gettype(String),Properties("iSRIconOver").Category,Properties("iSRIconOver").Description,true)
            pbBag.Properties.Add(psSpec)
            ' iURLTarget, iCss and iSCss are the last text entries before the alignment and width
            ' fields.
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iURLTarget",Properties("iURLTarget").Title,gettype(String),Properties("iURLTarget").Category,Properties("iURLTarget").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iCss",Properties("iCss").Title,gettype(String),Properties("iCss").Category,Properties("iCss").Description,true)
            pbBag.Properties.Add(psSpec)
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iSCss",Properties("iSCss").Title,gettype(String),Properties("iSCss").Category,Properties("iSCss").Description,true)
            pbBag.Properties.Add(psSpec)
            ' iTextAlign is declared Integer, so the grid edits it as a number.
            psSpec = new beldaVan.Core.Support.PropertySpec("iTextAlign",Properties("iTextAlign").Title,gettype(Integer),Properties("iTextAlign").Category,Properties("iTextAlign").Description)
            pbBag.Properties.Add(psSpec)
            ' iWidth is the final entry. A new field is added by appending another
            ' construct-then-Add pair here, with a matching key present in Properties.
            psSpec = new beldaVan.Core.Support.PropertyTextSpec("iWidth",Properties("iWidth").Title,gettype(String),Properties("iWidth").Category,Properties("iWidth").Description,true)
            pbBag.Properties.Add(psSpec)
        Catch exc as exception
            ' The exception is passed to the Exception Management Application Block's publisher
            ' and is not rethrown. Callers therefore see a failure only as a Nothing result, not
            ' as an exception.
            ExceptionManager.Publish(exc)
            ' Clearing the bag means a partly filled bag never reaches the caller. Because the
            ' parameter is ByRef, the caller's argument variable is also set to Nothing.
            pbBag = Nothing
        end try

        ' The returned object is the same one left in the ByRef argument, so callers can use
        ' either. Both must be checked for Nothing before the bag is handed to a property grid.
        return pbBag
    End Function
#End Region

End Class


End Namespace
