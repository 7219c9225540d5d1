' Builds a property bag that describes the editable fields of a ToolSubItem for a property-grid
' style editor. Each entry pairs a field name and a CLR type with the Title, Category and
' Description looked up from the class's Properties collection under that same name. The spec
' class depends on the field: PropertySpec for integers, booleans and the date; PropertyTextSpec
' for strings; PropertyRoleSpec for the roles field. The new bag goes back to the caller both
' through the ByRef argument and as the return value. If anything fails, the exception is
' published and both carry Nothing instead.
Imports System.Xml.Serialization
Imports System.Data.SqlClient
Imports beldaVan.Core.Utility.Generic
Imports beldaVan.Transport
Imports beldaVan.Transport.Base
Imports BrivaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core.Support
Imports beldaVan.Core.Reflection
Imports beldaVan.Core.Utility.Web
Imports Infragistics.WebUI.UltraWebMenu


Namespace Transport
    Partial Public Class ToolSubItem
        Inherits Base

#Region " Methods "

        ''' <summary>
        ''' Whatever object the caller passes in pbBag is discarded and replaced by a fresh bag, so
        ''' the argument works purely as an output. DefaultProperty falls back to "IDToolSubItem"
        ''' when omitted. DisplayProperty is copied through as given, including Nothing. The result
        ''' is one IDToolSubItem entry plus 62 field entries, 63 in all, added in the order written.
        ''' </summary>
        Public Function CreatePropertyBag(ByRef pbBag As PropertyBag, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As PropertyBag

            ' A single Try covers the whole build, so a failure on any one entry discards the
            ' half-filled bag rather than handing back a partial list.
            Try
                ' The caller's variable is rebound to this new bag at once. After a failure it
                ' ends up Nothing, not holding the object that was passed in.
                pbBag = New PropertyBag
                ' One variable is reused for every entry. Each assignment creates a new spec
                ' object, so reassigning after Add does not disturb the spec already stored in the
                ' bag.
                Dim ps As PropertySpec

                'Object Properties
                ps = New PropertySpec("IDToolSubItem", Properties("IDToolSubItem").Title, GetType(Integer), Properties("IDToolSubItem").Category, Properties("IDToolSubItem").Description)
                ' IDToolSubItem is the only entry this method marks read-only; every later spec is
                ' left editable.
                ps.IsReadOnly = True
                ' The display property is set on the bag before any entries exist, so it does not
                ' depend on the named field having been added yet.
                pbBag.DisplayProperty = DisplayProperty
                ' Example: CreatePropertyBag(bag) sets DefaultProperty to "IDToolSubItem", while
                ' CreatePropertyBag(bag, "Title") sets it to "Title". Only a value of Nothing
                ' triggers the fallback.
                If DefaultProperty Is Nothing Then
                    pbBag.DefaultProperty = "IDToolSubItem"
                Else
                    pbBag.DefaultProperty = DefaultProperty
                End If
                ' Entries enter the Properties collection in the order of these Add calls, so
                ' reordering the lines reorders the collection.
                pbBag.Properties.Add(ps)
                ' Each field name appears four times on its line: once as the spec name and three
                ' times as the lookup key. Adding or renaming a field means keeping all four
                ' identical to the key used in Properties.
                ps = New PropertySpec("ToolItemID", Properties("ToolItemID").Title, GetType(Integer), Properties("ToolItemID").Category, Properties("ToolItemID").Description)
                pbBag.Properties.Add(ps)
                ' String fields use PropertyTextSpec with a trailing True argument. Non-string
                ' fields use PropertySpec with no such argument.
                ps = New PropertyTextSpec("iName", Properties("iName").Title, GetType(String), Properties("iName").Category, Properties("iName").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("Title", Properties("Title").Title, GetType(String), Properties("Title").Category, Properties("Title").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iAlt", Properties("iAlt").Title, GetType(String), Properties("iAlt").Category, Properties("iAlt").Description, True)
                pbBag.Properties.Add(ps)
                ' Sort is declared as an Integer, so the spec advertises a whole number for this
                ' field.
                ps = New PropertySpec("Sort", Properties("Sort").Title, GetType(Integer), Properties("Sort").Category, Properties("Sort").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("AppendVars", Properties("AppendVars").Title, GetType(String), Properties("AppendVars").Category, Properties("AppendVars").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("tabType", Properties("tabType").Title, GetType(Integer), Properties("tabType").Category, Properties("tabType").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("tabItemID", Properties("tabItemID").Title, GetType(Integer), Properties("tabItemID").Category, Properties("tabItemID").Description)
                pbBag.Properties.Add(ps)
                ' The type given here is the one the spec declares. Selected, RequireLogin,
                ' EnableCounts and Release are Integer, while Internal, ShowTitle, ShowImage and
                ' NoWrap are Boolean. A change to a field's type belongs here too.
                ps = New PropertySpec("Selected", Properties("Selected").Title, GetType(Integer), Properties("Selected").Category, Properties("Selected").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("Internal", Properties("Internal").Title, GetType(Boolean), Properties("Internal").Category, Properties("Internal").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("TabID", Properties("TabID").Title, GetType(Integer), Properties("TabID").Category, Properties("TabID").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("ElementsID", Properties("ElementsID").Title, GetType(Integer), Properties("ElementsID").Category, Properties("ElementsID").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("PortalID", Properties("PortalID").Title, GetType(Integer), Properties("PortalID").Category, Properties("PortalID").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("EnableCounts", Properties("EnableCounts").Title, GetType(Integer), Properties("EnableCounts").Category, Properties("EnableCounts").Description)
                pbBag.Properties.Add(ps)
                ' spCountType follows EnableCounts and is held as free text.
                ps = New PropertyTextSpec("spCountType", Properties("spCountType").Title, GetType(String), Properties("spCountType").Category, Properties("spCountType").Description, True)
                pbBag.Properties.Add(ps)
                ' AuthorizedRoles is the only entry built with PropertyRoleSpec. It keeps the
                ' String type and the trailing True argument used by the text specs.
                ps = New PropertyRoleSpec("AuthorizedRoles", Properties("AuthorizedRoles").Title, GetType(String), Properties("AuthorizedRoles").Category, Properties("AuthorizedRoles").Description, True)
                pbBag.Properties.Add(ps)
                ' RequireLogin is declared as an Integer rather than a Boolean, matching the other
                ' integer-typed switches above.
                ps = New PropertySpec("RequireLogin", Properties("RequireLogin").Title, GetType(Integer), Properties("RequireLogin").Category, Properties("RequireLogin").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("Release", Properties("Release").Title, GetType(Integer), Properties("Release").Category, Properties("Release").Description)
                pbBag.Properties.Add(ps)
                ' LastUpdated is the only DateTime entry. Like every field except the ID, it is
                ' not marked read-only here.
                ps = New PropertySpec("LastUpdated", Properties("LastUpdated").Title, GetType(System.DateTime), Properties("LastUpdated").Category, Properties("LastUpdated").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iURL", Properties("iURL").Title, GetType(String), Properties("iURL").Category, Properties("iURL").Description, True)
                pbBag.Properties.Add(ps)
                ' GetType(System.Boolean) names the same type as GetType(Boolean), and
                ' System.String and System.Int32 likewise match String and Integer. The mixed
                ' spellings make no difference to the specs.
                ps = New PropertySpec("ShowTitle", Properties("ShowTitle").Title, GetType(System.Boolean), Properties("ShowTitle").Category, Properties("ShowTitle").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("ShowImage", Properties("ShowImage").Title, GetType(System.Boolean), Properties("ShowImage").Category, Properties("ShowImage").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("iCausesValidation", Properties("iCausesValidation").Title, GetType(System.Boolean), Properties("iCausesValidation").Category, Properties("iCausesValidation").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iClientSideOnClick", Properties("iClientSideOnClick").Title, GetType(System.String), Properties("iClientSideOnClick").Category, Properties("iClientSideOnClick").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iCssDown", Properties("iCssDown").Title, GetType(System.String), Properties("iCssDown").Category, Properties("iCssDown").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iCssOver", Properties("iCssOver").Title, GetType(System.String), Properties("iCssOver").Category, Properties("iCssOver").Description, True)
                pbBag.Properties.Add(ps)
                ' iHeight, and iWidth at the end, are declared as strings. The icon sizes further
                ' down are Int32.
                ps = New PropertyTextSpec("iHeight", Properties("iHeight").Title, GetType(System.String), Properties("iHeight").Category, Properties("iHeight").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iID", Properties("iID").Title, GetType(System.String), Properties("iID").Category, Properties("iID").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iImage", Properties("iImage").Title, GetType(System.String), Properties("iImage").Category, Properties("iImage").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iImageDown", Properties("iImageDown").Title, GetType(System.String), Properties("iImageDown").Category, Properties("iImageDown").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iImageOver", Properties("iImageOver").Title, GetType(System.String), Properties("iImageOver").Category, Properties("iImageOver").Description, True)
                pbBag.Properties.Add(ps)
                ' iIsDisabled is a Boolean and iItemType an Integer, amid a run of string-typed
                ' item settings.
                ps = New PropertySpec("iIsDisabled", Properties("iIsDisabled").Title, GetType(System.Boolean), Properties("iIsDisabled").Category, Properties("iIsDisabled").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("iItemType", Properties("iItemType").Title, GetType(Integer), Properties("iItemType").Category, Properties("iItemType").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iShortCut", Properties("iShortCut").Title, GetType(System.String), Properties("iShortCut").Category, Properties("iShortCut").Description, True)
                pbBag.Properties.Add(ps)
                ' The iLIcon entries form a group: three image strings followed by two Int32
                ' sizes. The iRIcon group below repeats the same shape.
                ps = New PropertyTextSpec("iLIcon", Properties("iLIcon").Title, GetType(System.String), Properties("iLIcon").Category, Properties("iLIcon").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iLIconDown", Properties("iLIconDown").Title, GetType(System.String), Properties("iLIconDown").Category, Properties("iLIconDown").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iLIconOver", Properties("iLIconOver").Title, GetType(System.String), Properties("iLIconOver").Category, Properties("iLIconOver").Description, True)
                pbBag.Properties.Add(ps)
                ' The icon width and height are typed Int32, unlike the string-typed overall
                ' iHeight and iWidth.
                ps = New PropertySpec("iLIconWidth", Properties("iLIconWidth").Title, GetType(System.Int32), Properties("iLIconWidth").Category, Properties("iLIconWidth").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("iLIconHeight", Properties("iLIconHeight").Title, GetType(System.Int32), Properties("iLIconHeight").Category, Properties("iLIconHeight").Description)
                pbBag.Properties.Add(ps)
                ' The iRIcon group mirrors the iLIcon group entry for entry.
                ps = New PropertyTextSpec("iRIcon", Properties("iRIcon").Title, GetType(System.String), Properties("iRIcon").Category, Properties("iRIcon").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iRIconDown", Properties("iRIconDown").Title, GetType(System.String), Properties("iRIconDown").Category, Properties("iRIconDown").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iRIconOver", Properties("iRIconOver").Title, GetType(System.String), Properties("iRIconOver").Category, Properties("iRIconOver").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("iRIconWidth", Properties("iRIconWidth").Title, GetType(System.Int32), Properties("iRIconWidth").Category, Properties("iRIconWidth").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertySpec("iRIconHeight", Properties("iRIconHeight").Title, GetType(System.Int32), Properties("iRIconHeight").Category, Properties("iRIconHeight").Description)
                pbBag.Properties.Add(ps)
                ' NoWrap is a plain Boolean placed between the icon groups and the search text.
                ps = New PropertySpec("NoWrap", Properties("NoWrap").Title, GetType(System.Boolean), Properties("NoWrap").Category, Properties("NoWrap").Description)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iSearchText", Properties("iSearchText").Title, GetType(System.String), Properties("iSearchText").Category, Properties("iSearchText").Description, True)
                pbBag.Properties.Add(ps)
                ' The iS-prefixed entries from here on repeat the style, image and left/right icon
                ' strings as a second parallel set. They have no width or height entries of their
                ' own.
                ps = New PropertyTextSpec("iSCssDown", Properties("iSCssDown").Title, GetType(System.String), Properties("iSCssDown").Category, Properties("iSCssDown").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iSCssOver", Properties("iSCssOver").Title, GetType(System.String), Properties("iSCssOver").Category, Properties("iSCssOver").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iSImage", Properties("iSImage").Title, GetType(System.String), Properties("iSImage").Category, Properties("iSImage").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iSImageDown", Properties("iSImageDown").Title, GetType(System.String), Properties("iSImageDown").Category, Properties("iSImageDown").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iSImageOver", Properties("iSImageOver").Title, GetType(System.String), Properties("iSImageOver").Category, Properties("iSImageOver").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iSLIcon", Properties("iSLIcon").Title, GetType(System.String), Properties("iSLIcon").Category, Properties("iSLIcon").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iSLIconDown", Properties("iSLIconDown").Title, GetType(System.String), Properties("iSLIconDown").Category, Properties("iSLIconDown").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iSLIconOver", Properties("iSLIconOver").Title, GetType(System.String), Properties("iSLIconOver").Category, Properties("iSLIconOver").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iSRIcon", Properties("iSRIcon").Title, GetType(System.String), Properties("iSRIcon").Category, Properties("iSRIcon").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iSRIconDown", Properties("iSRIconDown").Title, GetType(System.String), Properties("iSRIconDown").Category, Properties("iSRIconDown").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iSRIconOver", Properties("iSRIconOver").Title, GetType(System.String), Properties("iSRIconOver").Category, Properties("iSRIconOver").Description, True)
                pbBag.Properties.Add(ps)
                ' iURLTarget is stored as free text alongside iURL.
                ps = New PropertyTextSpec("iURLTarget", Properties("iURLTarget").Title, GetType(System.String), Properties("iURLTarget").Category, Properties("iURLTarget").Description, True)
                pbBag.Properties.Add(ps)
                ' iCss and iSCss complete the plain and iS-prefixed style strings whose Down and
                ' Over variants appear above.
                ps = New PropertyTextSpec("iCss", Properties("iCss").Title, GetType(System.String), Properties("iCss").Category, Properties("iCss").Description, True)
                pbBag.Properties.Add(ps)
                ps = New PropertyTextSpec("iSCss", Properties("iSCss").Title, GetType(System.String), Properties("iSCss").Category, Properties("iSCss").Description, True)
                pbBag.Properties.Add(ps)
                ' iTextAlign is an Integer, so alignment is held as a number rather than as text.
                ps = New PropertySpec("iTextAlign", Properties("iTextAlign").Title, GetType(Integer), Properties("iTextAlign").Category, Properties("iTextAlign").Description)
                pbBag.Properties.Add(ps)
                ' iWidth is the last entry added, so it sits at the end of the Properties
                ' collection.
                ps = New PropertyTextSpec("iWidth", Properties("iWidth").Title, GetType(System.String), Properties("iWidth").Category, Properties("iWidth").Description, True)
                pbBag.Properties.Add(ps)
            Catch ex As Exception
                ' The exception is published and then swallowed, not rethrown. Callers learn of a
                ' failure only from the Nothing result.
                ExceptionManager.Publish(ex)
                ' Clearing the ByRef argument keeps it consistent with the return value, so a
                ' caller checking either one sees Nothing after a failure.
                pbBag = Nothing
            End Try

            ' On success this is the same bag now held in the caller's ByRef variable. On failure
            ' it is Nothing. Callers must test for Nothing before using Properties.
            Return pbBag

        End Function
#End Region
    End Class
End Namespace
