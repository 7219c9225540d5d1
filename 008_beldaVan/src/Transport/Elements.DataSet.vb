' Converts Elements objects to and from an ADO.NET DataSet, with one column per field. ToDataSet
' builds rows in a table named "Elements", either from this instance's own fields or from each
' item of a passed array. FromDataSet does the reverse: it reads a table chosen by position either
' into this instance's fields (first row only) or into a newly sized array of fresh Elements
' filled through Fill. Both methods handle exceptions the same way, using ThrowErrors to choose
' between RaiseError and ExceptionManager.Publish, and then report failure through their return
' value. The column names written here and read back must match the table's schema.
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Transport

    Partial Public Class Elements
        Inherits Base

        ''' <summary>
        ''' Has two modes, chosen by whether an array is passed. With no array, it writes one row
        ''' from this instance's fields. With an array, it writes one row per item and ignores this
        ''' instance's fields. It returns the filled DataSet, or Nothing when CreateDataset reports
        ''' False or an exception is handled below. The array is taken ByRef but is only read, never
        ''' reassigned.
        ''' </summary>
        Public Function ToDataSet(Optional ByRef objElements() As Elements = Nothing) As DataSet
            Dim oItem As Elements

            ' Left unassigned here; CreateDataset receives it ByRef and must supply a DataSet that
            ' already holds an "Elements" table with every column named below.
            Dim objDs As DataSet
            Dim objRow As DataRow

            Try
                ' If this returns False, no row is built and execution drops to the final Return
                ' Nothing without any error being raised or published.
                If CreateDataset(objDs) Then

                    ' Only Nothing selects single-instance mode. A zero-length array takes the
                    ' other branch, runs the loop zero times, and returns a DataSet whose table
                    ' has no rows.
                    If objElements Is Nothing Then
                        ' NewRow gives a detached row carrying the table's columns; it is not part
                        ' of the table until Rows.Add. Naming a column the table lacks throws
                        ' ArgumentException, which ends in the catch block.
                        objRow = objDs.Tables("Elements").NewRow
                        ' The private field is read directly here, while the array branch reads
                        ' the public ID property for the same column, so both paths must agree on
                        ' what ID exposes.
                        objRow("IDElements") = _IDElements
                        objRow("ElOrder") = _ElOrder
                        objRow("TabID") = _TabID
                        objRow("ElName") = _ElName
                        objRow("MobileElName") = _MobileElName
                        objRow("AuthorizedRoles") = _AuthorizedRoles
                        objRow("ShowMobile") = _ShowMobile
                        objRow("ElImgOff") = _ElImgOff
                        objRow("ElImgOn") = _ElImgOn
                        objRow("PortalID") = _PortalID
                        objRow("Release") = _Release
                        objRow("ElColLeft") = _ElColLeft
                        objRow("ElColRight") = _ElColRight
                        objRow("ElColCenter") = _ElColCenter
                        objRow("ElCSSLeft") = _ElCSSLeft
                        objRow("ElCSSRight") = _ElCSSRight
                        objRow("ElCSSCenter") = _ElCSSCenter
                        objRow("ElCSSHeader") = _ElCSSHeader
                        objRow("ElCSSFooter") = _ElCSSFooter
                        objRow("ElURL") = _ElURL
                        objRow("TitleBarID") = _TitleBarID
                        objRow("ElType") = _ElType
                        objRow("ElItemID") = _ElItemID
                        objRow("RequireLogin") = _RequireLogin
                        objRow("ReturnTo") = _ReturnTo
                        objRow("ElStatus") = _ElStatus
                        objRow("Title") = _Title
                        objRow("Description") = _Description
                        objRow("TabListID") = _TabListID
                        objRow("StatusBarID") = _StatusBarID
                        objRow("MenuBarID") = _MenuBarID
                        objRow("IsSecure") = _IsSecure
                        objRow("LinkInternal") = _LinkInternal
                        objRow("LinkTabID") = _LinkTabID
                        objRow("LinkelID") = _LinkelID
                        objRow("LinkPortalID") = _LinkPortalID
                        objRow("SearchText") = _SearchText
                        objRow("MetaDesc") = _MetaDesc
                        objRow("MetaKeyword") = _MetaKeyword
                        objRow("MetaAbstract") = _MetaAbstract
                        objRow("MetaAuthor") = _MetaAuthor
                        objRow("MetaRevisit") = _MetaRevisit
                        objRow("MetaRobots") = _MetaRobots
                        objRow("MetaCopyright") = _MetaCopyright
                        objRow("MetaExpire") = _MetaExpire
                        objRow("IsStart") = _IsStart
                        objRow("MetaRefresh") = _MetaRefresh
                        objRow("MetaLocation") = _MetaLocation
                        objRow("PageTop") = _PageTop
                        objRow("PageOnLoad") = _PageOnLoad
                        objRow("PageOnRefresh") = _PageOnRefresh
                        objRow("SkinsID") = _SkinsID
                        objRow("FacesID") = _FacesID
                        objRow("PageTypeID") = _PageTypeID
                        objRow("LastUpdated") = _LastUpdated
                        objRow("ElColHeader") = _ElColHeader
                        objRow("ElColFooter") = _ElColFooter
                        objRow("ElColALeft") = _ElColALeft
                        objRow("ElColARight") = _ElColARight
                        objRow("ElColACenter") = _ElColACenter
                        objRow("ElColAHeader") = _ElColAHeader
                        objRow("ElColAFooter") = _ElColAFooter
                        objRow("ElColVLeft") = _ElColVLeft
                        objRow("ElColVCenter") = _ElColVCenter
                        objRow("ElColVRight") = _ElColVRight
                        objRow("ElColVHeader") = _ElColVHeader
                        objRow("ElColVFooter") = _ElColVFooter
                        objRow("lockFormat") = _lockFormat
                        objRow("AutoKeyword") = _AutoKeyword
                        objRow("PopupBarID") = _PopupBarID
                        ' Attaches the single row, so the returned table holds exactly one row in
                        ' this mode.
                        objDs.Tables("Elements").Rows.Add(objRow)
                    Else
                        ' Items are read in array order, so row N of the table corresponds to
                        ' objElements(N). A Nothing entry throws on its first property read, and
                        ' the half-built DataSet is then discarded in favour of Nothing.
                        For Each oItem In objElements
                            objRow = objDs.Tables("Elements").NewRow
                            ' Uses the ID property rather than a field, because oItem is another
                            ' instance whose private state is reached through its public members
                            ' here.
                            objRow("IDElements") = oItem.ID
                            objRow("ElOrder") = oItem.ElOrder
                            objRow("TabID") = oItem.TabID
                            objRow("ElName") = oItem.ElName
                            objRow("MobileElName") = oItem.MobileElName
                            objRow("AuthorizedRoles") = oItem.AuthorizedRoles
                            objRow("ShowMobile") = oItem.ShowMobile
                            objRow("ElImgOff") = oItem.ElImgOff
                            objRow("ElImgOn") = oItem.ElImgOn
                            objRow("PortalID") = oItem.PortalID
                            objRow("Release") = oItem.Release
                            objRow("ElColLeft") = oItem.ElColLeft
                            objRow("ElColRight") = oItem.ElColRight
                            objRow("ElColCenter") = oItem.ElColCenter
                            objRow("ElCSSLeft") = oItem.ElCSSLeft
                            objRow("ElCSSRight") = oItem.ElCSSRight
                            objRow("ElCSSCenter") = oItem.ElCSSCenter
                            objRow("ElCSSHeader") = oItem.ElCSSHeader
                            objRow("ElCSSFooter") = oItem.ElCSSFooter
                            objRow("ElURL") = oItem.ElURL
                            objRow("TitleBarID") = oItem.TitleBarID
                            objRow("ElType") = oItem.ElType
                            objRow("ElItemID") = oItem.ElItemID
                            objRow("RequireLogin") = oItem.RequireLogin
                            objRow("ReturnTo") = oItem.ReturnTo
                            objRow("ElStatus") = oItem.ElStatus
                            objRow("Title") = oItem.Title
                            objRow("Description") = oItem.Description
                            objRow("TabListID") = oItem.TabListID
                            objRow("StatusBarID") = oItem.StatusBarID
                            objRow("MenuBarID") = oItem.MenuBarID
                            objRow("IsSecure") = oItem.IsSecure
                            objRow("LinkInternal") = oItem.LinkInternal
                            objRow("LinkTabID") = oItem.LinkTabID
                            objRow("LinkelID") = oItem.LinkelID
                            objRow("LinkPortalID") = oItem.LinkPortalID
                            objRow("SearchText") = oItem.SearchText
                            objRow("MetaDesc") = oItem.MetaDesc
                            objRow("MetaKeyword") = oItem.MetaKeyword
                            objRow("MetaAbstract") = oItem.MetaAbstract
                            objRow("MetaAuthor") = oItem.MetaAuthor
                            objRow("MetaRevisit") = oItem.MetaRevisit
                            objRow("MetaRobots") = oItem.MetaRobots
                            objRow("MetaCopyright") = oItem.MetaCopyright
                            objRow("MetaExpire") = oItem.MetaExpire
                            objRow("IsStart") = oItem.IsStart
                            objRow("MetaRefresh") = oItem.MetaRefresh
                            objRow("MetaLocation") = oItem.MetaLocation
                            objRow("PageTop") = oItem.PageTop
                            objRow("PageOnLoad") = oItem.PageOnLoad
                            objRow("PageOnRefresh") = oItem.PageOnRefresh
                            objRow("SkinsID") = oItem.SkinsID
                            objRow("FacesID") = oItem.FacesID
                            objRow("PageTypeID") = oItem.PageTypeID
                            objRow("LastUpdated") = oItem.LastUpdated
                            objRow("ElColHeader") = oItem.ElColHeader
                            objRow("ElColFooter") = oItem.ElColFooter
                            objRow("ElColALeft") = oItem.ElColALeft
                            objRow("ElColARight") = oItem.ElColARight
                            objRow("ElColACenter") = oItem.ElColACenter
                            objRow("ElColAHeader") = oItem.ElColAHeader
                            objRow("ElColAFooter") = oItem.ElColAFooter
                            objRow("ElColVLeft") = oItem.ElColVLeft
                            objRow("ElColVCenter") = oItem.ElColVCenter
                            objRow("ElColVRight") = oItem.ElColVRight
                            objRow("ElColVHeader") = oItem.ElColVHeader
                            objRow("ElColVFooter") = oItem.ElColVFooter
                            objRow("lockFormat") = oItem.lockFormat
                            objRow("AutoKeyword") = oItem.AutoKeyword
                            objRow("PopupBarID") = oItem.PopupBarID
                            ' Adding inside the loop keeps row order equal to array order; for an
                            ' array of three items, rows 0, 1 and 2 hold items 0, 1 and 2.
                            objDs.Tables("Elements").Rows.Add(objRow)
                        Next oItem
                    End If

                    ' The only successful exit; every other path falls through to the final Return
                    ' Nothing.
                    Return objDs

                End If

            Catch Exp As Exception
                ' ThrowErrors picks the error policy: hand the exception to RaiseError, or publish
                ' it through the Exception Management block and carry on.
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, Exp)
                Else
                    ' After publishing, control leaves the catch and reaches Return Nothing, so
                    ' callers must check for Nothing rather than expect an exception.
                    ExceptionManager.Publish(Exp)
                End If
            End Try

            ' Reached both when CreateDataset returns False and after a handled exception, so
            ' Nothing does not tell the caller which of the two occurred.
            Return Nothing

        End Function

        ''' <summary>
        ''' Returns True only when the chosen table has at least one visible row and every value
        ''' loads without an exception. TableIndex is a position in Tables, not a name, so the table
        ''' read need not be the one ToDataSet calls "Elements". objElements is ByRef because this
        ''' method replaces it with a new array or with Nothing.
        ''' </summary>
        Public Function FromDataSet(ByRef dsElements As DataSet, Optional ByRef objElements() As Elements = Nothing, Optional ByVal TableIndex As Integer = 0) As Boolean

            ' A missing DataSet returns False before the Try block, so nothing is raised or
            ' published, and the caller's array is left untouched.
            If dsElements Is Nothing Then Return False

            Dim drwItem As DataRowView
            Dim dvwItems As DataView
            Dim intPosition As Integer
            Dim blnResult As Boolean = True

            Try
                ' A TableIndex outside the Tables collection throws here and is handled by the
                ' catch. A new DataView shows current rows by default, so rows marked Deleted are
                ' not counted or read.
                dvwItems = New DataView(dsElements.Tables(TableIndex))

                ' An empty view goes straight to the Else branch, which clears the caller's array
                ' and returns False.
                If dvwItems.Count > 0 Then
                    intPosition = 0
                    ' Single-instance mode loads this object from the first visible row; any
                    ' further rows in the table are ignored.
                    If objElements Is Nothing Then
                        ' Index 0 follows the view's order, which here is the table's row order
                        ' because no sort or filter is set.
                        drwItem = dvwItems.Item(0)
                        ' Each value comes back as Object and is converted to the field's declared
                        ' type. If a conversion throws partway down this list, the fields already
                        ' assigned keep their new values while the rest keep their old ones, so
                        ' the instance ends up mixed.
                        _IDElements = drwItem.Item("IDElements")
                        _ElOrder = drwItem.Item("ElOrder")
                        _TabID = drwItem.Item("TabID")
                        _ElName = drwItem.Item("ElName")
                        _MobileElName = drwItem.Item("MobileElName")
                        _AuthorizedRoles = drwItem.Item("AuthorizedRoles")
                        _ShowMobile = drwItem.Item("ShowMobile")
                        _ElImgOff = drwItem.Item("ElImgOff")
                        _ElImgOn = drwItem.Item("ElImgOn")
                        _PortalID = drwItem.Item("PortalID")
                        _Release = drwItem.Item("Release")
                        _ElColLeft = drwItem.Item("ElColLeft")
                        _ElColRight = drwItem.Item("ElColRight")
                        _ElColCenter = drwItem.Item("ElColCenter")
                        _ElCSSLeft = drwItem.Item("ElCSSLeft")
                        _ElCSSRight = drwItem.Item("ElCSSRight")
                        _ElCSSCenter = drwItem.Item("ElCSSCenter")
                        _ElCSSHeader = drwItem.Item("ElCSSHeader")
                        _ElCSSFooter = drwItem.Item("ElCSSFooter")
                        _ElURL = drwItem.Item("ElURL")
                        _TitleBarID = drwItem.Item("TitleBarID")
                        _ElType = drwItem.Item("ElType")
                        _ElItemID = drwItem.Item("ElItemID")
                        _RequireLogin = drwItem.Item("RequireLogin")
                        _ReturnTo = drwItem.Item("ReturnTo")
                        _ElStatus = drwItem.Item("ElStatus")
                        _Title = drwItem.Item("Title")
                        _Description = drwItem.Item("Description")
                        _TabListID = drwItem.Item("TabListID")
                        _StatusBarID = drwItem.Item("StatusBarID")
                        _MenuBarID = drwItem.Item("MenuBarID")
                        _IsSecure = drwItem.Item("IsSecure")
                        _LinkInternal = drwItem.Item("LinkInternal")
                        _LinkTabID = drwItem.Item("LinkTabID")
                        _LinkelID = drwItem.Item("LinkelID")
                        _LinkPortalID = drwItem.Item("LinkPortalID")
                        _SearchText = drwItem.Item("SearchText")
                        _MetaDesc = drwItem.Item("MetaDesc")
                        _MetaKeyword = drwItem.Item("MetaKeyword")
                        _MetaAbstract = drwItem.Item("MetaAbstract")
                        _MetaAuthor = drwItem.Item("MetaAuthor")
                        _MetaRevisit = drwItem.Item("MetaRevisit")
                        _MetaRobots = drwItem.Item("MetaRobots")
                        _MetaCopyright = drwItem.Item("MetaCopyright")
                        _MetaExpire = drwItem.Item("MetaExpire")
                        _IsStart = drwItem.Item("IsStart")
                        _MetaRefresh = drwItem.Item("MetaRefresh")
                        _MetaLocation = drwItem.Item("MetaLocation")
                        _PageTop = drwItem.Item("PageTop")
                        _PageOnLoad = drwItem.Item("PageOnLoad")
                        _PageOnRefresh = drwItem.Item("PageOnRefresh")
                        _SkinsID = drwItem.Item("SkinsID")
                        _FacesID = drwItem.Item("FacesID")
                        _PageTypeID = drwItem.Item("PageTypeID")
                        _LastUpdated = drwItem.Item("LastUpdated")
                        _ElColHeader = drwItem.Item("ElColHeader")
                        _ElColFooter = drwItem.Item("ElColFooter")
                        _ElColALeft = drwItem.Item("ElColALeft")
                        _ElColARight = drwItem.Item("ElColARight")
                        _ElColACenter = drwItem.Item("ElColACenter")
                        _ElColAHeader = drwItem.Item("ElColAHeader")
                        _ElColAFooter = drwItem.Item("ElColAFooter")
                        _ElColVLeft = drwItem.Item("ElColVLeft")
                        _ElColVCenter = drwItem.Item("ElColVCenter")
                        _ElColVRight = drwItem.Item("ElColVRight")
                        _ElColVHeader = drwItem.Item("ElColVHeader")
                        _ElColVFooter = drwItem.Item("ElColVFooter")
                        _lockFormat = drwItem.Item("lockFormat")
                        _AutoKeyword = drwItem.Item("AutoKeyword")
                        _PopupBarID = drwItem.Item("PopupBarID")
                    Else
                        ' ReDim without Preserve discards whatever the caller's array held and
                        ' sizes it to the view count; for 4 rows, slots 0 to 3 are allocated.
                        ReDim objElements(dvwItems.Count - 1)
                        ' intPosition was reset to 0 above and moves in step with this loop, so
                        ' each row lands in the slot matching its position in the view.
                        For Each drwItem In dvwItems
                            ' A new object per row; this instance's own fields are never touched
                            ' in array mode.
                            objElements(intPosition) = New Elements()
                            ' All values are passed positionally, so their order must line up
                            ' exactly with Fill's parameter order; a column missing from the table
                            ' throws before Fill runs.
                            objElements(intPosition).Fill(drwItem.Item("IDElements"), drwItem.Item("ElOrder"), drwItem.Item("TabID"), drwItem.Item("ElName"), drwItem.Item("MobileElName"), drwItem.Item("AuthorizedRoles"), drwItem.Item("ShowMobile"), drwItem.Item("ElImgOff"), drwItem.Item("ElImgOn"), drwItem.Item("PortalID"), drwItem.Item("Release"), drwItem.Item("ElColLeft"), drwItem.Item("ElColRight"), drwItem.Item("ElColCenter"), drwItem.Item("ElCSSLeft"), drwItem.Item("ElCSSRight"), drwItem.Item("ElCSSCenter"), drwItem.Item("ElCSSHeader"), drwItem.Item("ElCSSFooter"), drwItem.Item("ElURL"), drwItem.Item("TitleBarID"), drwItem.Item("ElType"), drwItem.Item("ElItemID"), drwItem.Item("RequireLogin"), drwItem.Item("ReturnTo"), drwItem.Item("ElStatus"), drwItem.Item("Title"), drwItem.Item("Description"), drwItem.Item("TabListID"), drwItem.Item("StatusBarID"), drwItem.Item("MenuBarID"), drwItem.Item("IsSecure"), drwItem.Item("LinkInternal"), drwItem.Item("LinkTabID"), drwItem.Item("LinkelID"), drwItem.Item("LinkPortalID"), drwItem.Item("SearchText"), drwItem.Item("MetaDesc"), drwItem.Item("MetaKeyword"), drwItem.Item("MetaAbstract"), drwItem.Item("MetaAuthor"), drwItem.Item("MetaRevisit"), drwItem.Item("MetaRobots"), drwItem.Item("MetaCopyright"), drwItem.Item("MetaExpire"), drwItem.Item("IsStart"), drwItem.Item("MetaRefresh"), drwItem.Item("MetaLocation"), drwItem.Item("PageTop"), drwItem.Item("PageOnLoad"), drwItem.Item("PageOnRefresh"), drwItem.Item("SkinsID"), drwItem.Item("FacesID"), drwItem.Item("PageTypeID"), drwItem.Item("LastUpdated"), drwItem.Item("ElColHeader"), drwItem.Item("ElColFooter"), drwItem.Item("ElColALeft"), drwItem.Item("ElColARight"), drwItem.Item("ElColACenter"), drwItem.Item("ElColAHeader"), drwItem.Item("ElColAFooter"), drwItem.Item("ElColVLeft"), drwItem.Item("ElColVCenter"), drwItem.Item("ElColVRight"), drwItem.Item("ElColVHeader"), drwItem.Item("ElColVFooter"), drwItem.Item("lockFormat"), drwItem.Item("AutoKeyword"), drwItem.Item("PopupBarID"))
                            ' Advanced only after a successful Fill, so when a row fails, the
                            ' earlier slots stay filled and that slot keeps its unfilled new
                            ' object.
                            intPosition += 1
                        Next drwItem
                    End If
                Else
                    ' Clears the caller's array even if it held items before, so an empty table
                    ' and a missing array both look like Nothing to the caller.
                    objElements = Nothing
                    blnResult = False
                End If

            Catch Exp As Exception
                ' Same error policy as in ToDataSet.
                If Me.ThrowErrors Then
                    Me.RaiseError(Me, Exp)
                Else
                    ExceptionManager.Publish(Exp)
                End If
                ' Marks failure after the error is handled. In array mode, the caller's array
                ' remains as allocated; if row 3 of 5 fails, slots 0 and 1 are filled, slot 2
                ' holds an unfilled object, and slots 3 and 4 are Nothing.
                blnResult = False
            End Try

            ' A single exit, so the null-DataSet case is the only path that returns without
            ' passing through here.
            Return blnResult

        End Function

    End Class

End Namespace
