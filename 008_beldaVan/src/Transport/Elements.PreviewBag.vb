' Converts rows of a DataSet table into PropertyBag objects, one row per bag. ToPreviewBag copies
' a single chosen row into a bag prepared by CreatePreviewBag. ToPreviewBags walks every current
' row of a table and collects the bags in a Hashtable, using each bag as the key. The stored value
' comes from an optional lookup or from the row's Title. Both methods read the same fixed list of
' columns by name, so the table must carry every one of them, and both send failures to RaiseError
' or ExceptionManager.Publish depending on ThrowErrors.
Imports System
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Web
Imports Microsoft.Web.Services2.Dime
Imports System.Web.Mail
Imports beldaVan.Core.Support

Namespace Transport

#Region "Elements Class"

    Partial Public Class Elements
        Inherits Base
        Implements IConvertible

#Region "Populate Routine"
        ''' <summary>
        ''' Builds one bag from the row at RowIndex of the table at TableIndex. DefaultProperty and
        ''' DisplayProperty are only handed on to CreatePreviewBag; nothing else here reads them.
        ''' dsElements is passed ByRef but is never reassigned in this method, and the result is
        ''' Nothing when the bag cannot be created or when any step throws.
        ''' </summary>
        Public Function ToPreviewBag(ByRef dsElements As System.Data.DataSet, Optional ByVal RowIndex As Integer = 0, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
            If dsElements Is Nothing Then
                ' With no DataSet the column copy is skipped and the result of CreatePropertyBag
                ' is returned. That call receives Nothing for its last two arguments instead of
                ' DefaultProperty and DisplayProperty. It also runs outside the Try block, so an
                ' exception from it reaches the caller.
                Return CreatePropertyBag(ToPreviewBag, Nothing, Nothing)
            End If
            Dim Success As Boolean = True
            Try
                ' The function's own return variable is handed to CreatePreviewBag, and every copy
                ' below reads ToPreviewBag.Properties. The copy therefore depends on the bag being
                ' set through that first argument. A Nothing result ends the method with Nothing.
                If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If
                ' A DataView with no sort or filter lists the table's rows in stored order, and
                ' its default row-state filter leaves out deleted rows, so RowIndex counts only
                ' current rows. A TableIndex outside the Tables collection throws here and is
                ' handled by the Catch.
                Dim aView As New System.Data.DataView(dsElements.Tables(TableIndex))
                Dim aRowView As System.Data.DataRowView
                ' With 3 current rows, RowIndex 2 reads the third row, while RowIndex 3 gives 3 <=
                ' 3 and exits. Exit Function returns ToPreviewBag as CreatePreviewBag left it,
                ' with none of the columns below copied, so a Nothing check cannot tell a missing
                ' row apart. A negative RowIndex passes this test but fails on the next line,
                ' landing in the Catch.
                If aView.Count <= RowIndex Then
                    Exit Function
                End If
                aRowView = aView(RowIndex)
                'Copy the Column value to the bag property
                ToPreviewBag.Properties("IDElements").InitializeValues(aRowView("IDElements"))
                ' Each property name matches a column name one for one. A column missing from the
                ' table makes the DataRowView indexer throw, which abandons the rest of the copy
                ' and moves control to the Catch. Adding a property therefore needs the column in
                ' the source table as well as a line here and in ToPreviewBags.
                ToPreviewBag.Properties("ElOrder").InitializeValues(aRowView("ElOrder"))
                ToPreviewBag.Properties("TabID").InitializeValues(aRowView("TabID"))
                ToPreviewBag.Properties("ElName").InitializeValues(aRowView("ElName"))
                ToPreviewBag.Properties("MobileElName").InitializeValues(aRowView("MobileElName"))
                ToPreviewBag.Properties("AuthorizedRoles").InitializeValues(aRowView("AuthorizedRoles"))
                ToPreviewBag.Properties("ShowMobile").InitializeValues(aRowView("ShowMobile"))
                ToPreviewBag.Properties("ElImgOff").InitializeValues(aRowView("ElImgOff"))
                ToPreviewBag.Properties("ElImgOn").InitializeValues(aRowView("ElImgOn"))
                ToPreviewBag.Properties("PortalID").InitializeValues(aRowView("PortalID"))
                ToPreviewBag.Properties("Release").InitializeValues(aRowView("Release"))
                ToPreviewBag.Properties("ElColLeft").InitializeValues(aRowView("ElColLeft"))
                ToPreviewBag.Properties("ElColRight").InitializeValues(aRowView("ElColRight"))
                ToPreviewBag.Properties("ElColCenter").InitializeValues(aRowView("ElColCenter"))
                ToPreviewBag.Properties("ElCSSLeft").InitializeValues(aRowView("ElCSSLeft"))
                ToPreviewBag.Properties("ElCSSRight").InitializeValues(aRowView("ElCSSRight"))
                ToPreviewBag.Properties("ElCSSCenter").InitializeValues(aRowView("ElCSSCenter"))
                ToPreviewBag.Properties("ElCSSHeader").InitializeValues(aRowView("ElCSSHeader"))
                ToPreviewBag.Properties("ElCSSFooter").InitializeValues(aRowView("ElCSSFooter"))
                ToPreviewBag.Properties("ElURL").InitializeValues(aRowView("ElURL"))
                ToPreviewBag.Properties("TitleBarID").InitializeValues(aRowView("TitleBarID"))
                ToPreviewBag.Properties("ElType").InitializeValues(aRowView("ElType"))
                ToPreviewBag.Properties("ElItemID").InitializeValues(aRowView("ElItemID"))
                ToPreviewBag.Properties("RequireLogin").InitializeValues(aRowView("RequireLogin"))
                ToPreviewBag.Properties("ReturnTo").InitializeValues(aRowView("ReturnTo"))
                ToPreviewBag.Properties("ElStatus").InitializeValues(aRowView("ElStatus"))
                ToPreviewBag.Properties("Title").InitializeValues(aRowView("Title"))
                ToPreviewBag.Properties("Description").InitializeValues(aRowView("Description"))
                ToPreviewBag.Properties("TabListID").InitializeValues(aRowView("TabListID"))
                ToPreviewBag.Properties("StatusBarID").InitializeValues(aRowView("StatusBarID"))
                ToPreviewBag.Properties("MenuBarID").InitializeValues(aRowView("MenuBarID"))
                ToPreviewBag.Properties("IsSecure").InitializeValues(aRowView("IsSecure"))
                ToPreviewBag.Properties("LinkInternal").InitializeValues(aRowView("LinkInternal"))
                ToPreviewBag.Properties("LinkTabID").InitializeValues(aRowView("LinkTabID"))
                ToPreviewBag.Properties("LinkelID").InitializeValues(aRowView("LinkelID"))
                ToPreviewBag.Properties("LinkPortalID").InitializeValues(aRowView("LinkPortalID"))
                ToPreviewBag.Properties("SearchText").InitializeValues(aRowView("SearchText"))
                ToPreviewBag.Properties("MetaDesc").InitializeValues(aRowView("MetaDesc"))
                ToPreviewBag.Properties("MetaKeyword").InitializeValues(aRowView("MetaKeyword"))
                ToPreviewBag.Properties("MetaAbstract").InitializeValues(aRowView("MetaAbstract"))
                ToPreviewBag.Properties("MetaAuthor").InitializeValues(aRowView("MetaAuthor"))
                ToPreviewBag.Properties("MetaRevisit").InitializeValues(aRowView("MetaRevisit"))
                ToPreviewBag.Properties("MetaRobots").InitializeValues(aRowView("MetaRobots"))
                ToPreviewBag.Properties("MetaCopyright").InitializeValues(aRowView("MetaCopyright"))
                ToPreviewBag.Properties("MetaExpire").InitializeValues(aRowView("MetaExpire"))
                ToPreviewBag.Properties("IsStart").InitializeValues(aRowView("IsStart"))
                ToPreviewBag.Properties("MetaRefresh").InitializeValues(aRowView("MetaRefresh"))
                ToPreviewBag.Properties("MetaLocation").InitializeValues(aRowView("MetaLocation"))
                ToPreviewBag.Properties("PageTop").InitializeValues(aRowView("PageTop"))
                ToPreviewBag.Properties("PageOnLoad").InitializeValues(aRowView("PageOnLoad"))
                ToPreviewBag.Properties("PageOnRefresh").InitializeValues(aRowView("PageOnRefresh"))
                ToPreviewBag.Properties("SkinsID").InitializeValues(aRowView("SkinsID"))
                ToPreviewBag.Properties("FacesID").InitializeValues(aRowView("FacesID"))
                ToPreviewBag.Properties("PageTypeID").InitializeValues(aRowView("PageTypeID"))
                ToPreviewBag.Properties("LastUpdated").InitializeValues(aRowView("LastUpdated"))
                ToPreviewBag.Properties("ElColHeader").InitializeValues(aRowView("ElColHeader"))
                ToPreviewBag.Properties("ElColFooter").InitializeValues(aRowView("ElColFooter"))
                ToPreviewBag.Properties("ElColALeft").InitializeValues(aRowView("ElColALeft"))
                ToPreviewBag.Properties("ElColARight").InitializeValues(aRowView("ElColARight"))
                ToPreviewBag.Properties("ElColACenter").InitializeValues(aRowView("ElColACenter"))
                ToPreviewBag.Properties("ElColAHeader").InitializeValues(aRowView("ElColAHeader"))
                ToPreviewBag.Properties("ElColAFooter").InitializeValues(aRowView("ElColAFooter"))
                ToPreviewBag.Properties("ElColVLeft").InitializeValues(aRowView("ElColVLeft"))
                ToPreviewBag.Properties("ElColVCenter").InitializeValues(aRowView("ElColVCenter"))
                ToPreviewBag.Properties("ElColVRight").InitializeValues(aRowView("ElColVRight"))
                ToPreviewBag.Properties("ElColVHeader").InitializeValues(aRowView("ElColVHeader"))
                ToPreviewBag.Properties("ElColVFooter").InitializeValues(aRowView("ElColVFooter"))
                ToPreviewBag.Properties("lockFormat").InitializeValues(aRowView("lockFormat"))
                ToPreviewBag.Properties("AutoKeyword").InitializeValues(aRowView("AutoKeyword"))
                ' The same list of names appears again in ToPreviewBags, and the two must be kept
                ' in step so both methods fill bags identically.
                ToPreviewBag.Properties("PopupBarID").InitializeValues(aRowView("PopupBarID"))
            Catch ex As Exception

                ' With ThrowErrors set, the error goes to RaiseError. Otherwise it is only
                ' published through ExceptionManager, and the caller just sees Nothing.
                If ThrowErrors = True Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' This runs after either branch, even when RaiseError returns normally. Any partly
                ' filled bag is discarded and the caller gets Nothing.
                ToPreviewBag = Nothing

            End Try
        End Function

        ''' <summary>
        ''' Builds one bag per current row of the table at TableIndex and returns them as Hashtable
        ''' keys. When aHash is given, it maps an IDElements value written as a string to an entry
        ''' whose value becomes the stored value. Rows without such an entry store their Title
        ''' instead. DefaultProperty and DisplayProperty only pass through to CreatePreviewBag.
        ''' </summary>
        Public Function ToPreviewBags(ByRef dsElements As System.Data.DataSet, Optional ByVal aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional ByVal TableIndex As Integer = 0, Optional ByVal DefaultProperty As String = Nothing, Optional ByVal DisplayProperty As String = Nothing) As Hashtable
            ' Assigning the result first means a Nothing DataSet yields an empty Hashtable rather
            ' than Nothing, unlike ToPreviewBag.
            ToPreviewBags = New Hashtable
            If dsElements Is Nothing Then
                Exit Function
            End If
            Try

                ' This is the same default DataView as in ToPreviewBag: rows come in stored order
                ' and deleted rows are skipped. A table holding only deleted rows therefore
                ' returns an empty Hashtable.
                Dim aView As New System.Data.DataView(dsElements.Tables(TableIndex))
                Dim aRowView As System.Data.DataRowView
                Dim aPropertyBag As beldaVan.Core.Support.PropertyBag
                ' aPropertyBag is reused across iterations and passed back into CreatePreviewBag
                ' each time. The previous row's bag is already stored as a key, so each row needs
                ' a distinct bag from that call for the entries to stay separate.
                For Each aRowView In aView
                    ' A failed bag creation on any row returns Nothing and drops the bags already
                    ' built for earlier rows. This differs from the empty Hashtable returned after
                    ' an exception.
                    If CreatePreviewBag(aPropertyBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                        Return Nothing
                    End If
                    'Copy the Column value to the bag property
                    aPropertyBag.Properties("IDElements").InitializeValues(aRowView("IDElements"))
                    ' The copy is identical to the one in ToPreviewBag. A missing column on any
                    ' row ends the whole loop through the Catch, not just that row.
                    aPropertyBag.Properties("ElOrder").InitializeValues(aRowView("ElOrder"))
                    aPropertyBag.Properties("TabID").InitializeValues(aRowView("TabID"))
                    aPropertyBag.Properties("ElName").InitializeValues(aRowView("ElName"))
                    aPropertyBag.Properties("MobileElName").InitializeValues(aRowView("MobileElName"))
                    aPropertyBag.Properties("AuthorizedRoles").InitializeValues(aRowView("AuthorizedRoles"))
                    aPropertyBag.Properties("ShowMobile").InitializeValues(aRowView("ShowMobile"))
                    aPropertyBag.Properties("ElImgOff").InitializeValues(aRowView("ElImgOff"))
                    aPropertyBag.Properties("ElImgOn").InitializeValues(aRowView("ElImgOn"))
                    aPropertyBag.Properties("PortalID").InitializeValues(aRowView("PortalID"))
                    aPropertyBag.Properties("Release").InitializeValues(aRowView("Release"))
                    aPropertyBag.Properties("ElColLeft").InitializeValues(aRowView("ElColLeft"))
                    aPropertyBag.Properties("ElColRight").InitializeValues(aRowView("ElColRight"))
                    aPropertyBag.Properties("ElColCenter").InitializeValues(aRowView("ElColCenter"))
                    aPropertyBag.Properties("ElCSSLeft").InitializeValues(aRowView("ElCSSLeft"))
                    aPropertyBag.Properties("ElCSSRight").InitializeValues(aRowView("ElCSSRight"))
                    aPropertyBag.Properties("ElCSSCenter").InitializeValues(aRowView("ElCSSCenter"))
                    aPropertyBag.Properties("ElCSSHeader").InitializeValues(aRowView("ElCSSHeader"))
                    aPropertyBag.Properties("ElCSSFooter").InitializeValues(aRowView("ElCSSFooter"))
                    aPropertyBag.Properties("ElURL").InitializeValues(aRowView("ElURL"))
                    aPropertyBag.Properties("TitleBarID").InitializeValues(aRowView("TitleBarID"))
                    aPropertyBag.Properties("ElType").InitializeValues(aRowView("ElType"))
                    aPropertyBag.Properties("ElItemID").InitializeValues(aRowView("ElItemID"))
                    aPropertyBag.Properties("RequireLogin").InitializeValues(aRowView("RequireLogin"))
                    aPropertyBag.Properties("ReturnTo").InitializeValues(aRowView("ReturnTo"))
                    aPropertyBag.Properties("ElStatus").InitializeValues(aRowView("ElStatus"))
                    aPropertyBag.Properties("Title").InitializeValues(aRowView("Title"))
                    aPropertyBag.Properties("Description").InitializeValues(aRowView("Description"))
                    aPropertyBag.Properties("TabListID").InitializeValues(aRowView("TabListID"))
                    aPropertyBag.Properties("StatusBarID").InitializeValues(aRowView("StatusBarID"))
                    aPropertyBag.Properties("MenuBarID").InitializeValues(aRowView("MenuBarID"))
                    aPropertyBag.Properties("IsSecure").InitializeValues(aRowView("IsSecure"))
                    aPropertyBag.Properties("LinkInternal").InitializeValues(aRowView("LinkInternal"))
                    aPropertyBag.Properties("LinkTabID").InitializeValues(aRowView("LinkTabID"))
                    aPropertyBag.Properties("LinkelID").InitializeValues(aRowView("LinkelID"))
                    aPropertyBag.Properties("LinkPortalID").InitializeValues(aRowView("LinkPortalID"))
                    aPropertyBag.Properties("SearchText").InitializeValues(aRowView("SearchText"))
                    aPropertyBag.Properties("MetaDesc").InitializeValues(aRowView("MetaDesc"))
                    aPropertyBag.Properties("MetaKeyword").InitializeValues(aRowView("MetaKeyword"))
                    aPropertyBag.Properties("MetaAbstract").InitializeValues(aRowView("MetaAbstract"))
                    aPropertyBag.Properties("MetaAuthor").InitializeValues(aRowView("MetaAuthor"))
                    aPropertyBag.Properties("MetaRevisit").InitializeValues(aRowView("MetaRevisit"))
                    aPropertyBag.Properties("MetaRobots").InitializeValues(aRowView("MetaRobots"))
                    aPropertyBag.Properties("MetaCopyright").InitializeValues(aRowView("MetaCopyright"))
                    aPropertyBag.Properties("MetaExpire").InitializeValues(aRowView("MetaExpire"))
                    aPropertyBag.Properties("IsStart").InitializeValues(aRowView("IsStart"))
                    aPropertyBag.Properties("MetaRefresh").InitializeValues(aRowView("MetaRefresh"))
                    aPropertyBag.Properties("MetaLocation").InitializeValues(aRowView("MetaLocation"))
                    aPropertyBag.Properties("PageTop").InitializeValues(aRowView("PageTop"))
                    aPropertyBag.Properties("PageOnLoad").InitializeValues(aRowView("PageOnLoad"))
                    aPropertyBag.Properties("PageOnRefresh").InitializeValues(aRowView("PageOnRefresh"))
                    aPropertyBag.Properties("SkinsID").InitializeValues(aRowView("SkinsID"))
                    aPropertyBag.Properties("FacesID").InitializeValues(aRowView("FacesID"))
                    aPropertyBag.Properties("PageTypeID").InitializeValues(aRowView("PageTypeID"))
                    aPropertyBag.Properties("LastUpdated").InitializeValues(aRowView("LastUpdated"))
                    aPropertyBag.Properties("ElColHeader").InitializeValues(aRowView("ElColHeader"))
                    aPropertyBag.Properties("ElColFooter").InitializeValues(aRowView("ElColFooter"))
                    aPropertyBag.Properties("ElColALeft").InitializeValues(aRowView("ElColALeft"))
                    aPropertyBag.Properties("ElColARight").InitializeValues(aRowView("ElColARight"))
                    aPropertyBag.Properties("ElColACenter").InitializeValues(aRowView("ElColACenter"))
                    aPropertyBag.Properties("ElColAHeader").InitializeValues(aRowView("ElColAHeader"))
                    aPropertyBag.Properties("ElColAFooter").InitializeValues(aRowView("ElColAFooter"))
                    aPropertyBag.Properties("ElColVLeft").InitializeValues(aRowView("ElColVLeft"))
                    aPropertyBag.Properties("ElColVCenter").InitializeValues(aRowView("ElColVCenter"))
                    aPropertyBag.Properties("ElColVRight").InitializeValues(aRowView("ElColVRight"))
                    aPropertyBag.Properties("ElColVHeader").InitializeValues(aRowView("ElColVHeader"))
                    aPropertyBag.Properties("ElColVFooter").InitializeValues(aRowView("ElColVFooter"))
                    aPropertyBag.Properties("lockFormat").InitializeValues(aRowView("lockFormat"))
                    aPropertyBag.Properties("AutoKeyword").InitializeValues(aRowView("AutoKeyword"))
                    aPropertyBag.Properties("PopupBarID").InitializeValues(aRowView("PopupBarID"))
                    ' AndAlso keeps the lookup and the string conversion from running when no
                    ' aHash is passed. When aHash is given, IDElements is converted to a string
                    ' for the key, so 42 becomes "42". A DBNull IDElements cannot be converted to
                    ' String and throws, ending the loop in the Catch.
                    If Not aHash Is Nothing AndAlso aHash.ContainsKey(CType(aRowView("IDElements"), String)) Then
                        ' The bag itself is the key and the lookup entry's value is what gets
                        ' stored, so callers enumerate the table to get both. Hashtable.Add throws
                        ' on a key already present, and whether that happens depends on how
                        ' PropertyBag compares instances.
                        ToPreviewBags.Add(aPropertyBag, aHash(CType(aRowView("IDElements"), String)).value)
                    Else
                        ' Without a matching entry, the row's Title is stored as it is, which is
                        ' DBNull when the column holds null.
                        ToPreviewBags.Add(aPropertyBag, aRowView("Title"))
                    End If
                Next
            Catch ex As Exception

                ' Errors are routed the same way as in ToPreviewBag, between RaiseError and
                ' ExceptionManager.Publish.
                If ThrowErrors = True Then
                    Me.RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If

                ' This replaces any partly filled table. After an exception the caller receives an
                ' empty Hashtable, never the rows collected before the failure.
                ToPreviewBags = New Hashtable

            End Try
        End Function
#End Region

    End Class

#End Region

End Namespace
