' Reads tab items through the lgk_GetTabItemByTabList stored procedure and applies a tab list's
' stored appearance settings to a Coalesys PanelBar. ConfigureTabs takes one settings row, from
' the page cache or from GetSingleTabListDS. It converts the row's colour and alignment columns
' with formatColor and formatAlign and copies the other columns straight onto the control. When no
' row exists it applies fixed defaults instead. The data-access and configuration methods handle
' errors the same way: ThrowErrors chooses between RaiseError and ExceptionManager.Publish, and
' the method then returns a fallback value.
Imports System.Data
Imports System.Data.SqlClient
Imports beldaVan.Data
Imports beldaVan.Core
Imports beldaVan.Support
Imports Telerik.WebControls
Imports Coalesys.PanelBar
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Data

    Partial Public Class TabsDB
        Inherits beldaVan.Data.Base

#Region " Properties "

#End Region

#Region " Delegates "

#End Region

#Region " Methods "
        ''' <summary>
        ''' Returns an open SqlDataReader over the tab items of one tab list, so the caller reads
        ''' rows while the connection stays open.
        ''' </summary>
        Public Function GetTabItemByTabListSR(ByVal TabListID As Integer, Optional ByVal ShowAll As Boolean = False) As SqlDataReader
            Dim cn As SqlConnection = Nothing
            Try
                cn = New SqlConnection(mConnection)
                Dim cmd As New SqlCommand("lgk_GetTabItemByTabList", cn)
                cmd.CommandType = CommandType.StoredProcedure

                Dim paramTabListID As New SqlParameter("@TabListID", SqlDbType.Int, 4)
                paramTabListID.Value = TabListID
                cmd.Parameters.Add(paramTabListID)

                Dim paramShowAll As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
                ' In VB, CInt(True) is -1 and CInt(False) is 0, so Math.Abs sends the procedure 1
                ' when ShowAll is set and 0 otherwise.
                paramShowAll.Value = Math.Abs(CInt(ShowAll))
                cmd.Parameters.Add(paramShowAll)

                cn.Open()

                ' CommandBehavior.CloseConnection ties the connection's lifetime to the reader.
                ' The caller must close the reader, or the connection stays open.
                Return cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Catch ex As Exception
                ' On failure no reader exists to own the connection, so it is closed here if it
                ' was created. The check covers a failure in the SqlConnection constructor itself.
                If Not cn Is Nothing Then cn.Close()
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' If control comes back from the error handling, callers get Nothing instead of a
                ' reader and must test for it before reading.
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Same query as GetTabItemByTabListSR, but the results are fully buffered into a DataSet,
        ''' so no connection stays open after the method returns.
        ''' </summary>
        Public Function GetTabItemByTabListDS(ByVal TabListID As Integer, Optional ByVal ShowAll As Boolean = False) As DataSet
            Try
                Dim cn As New SqlConnection(mConnection)
                Dim da As New SqlDataAdapter("lgk_GetTabItemByTabList", cn)
                da.SelectCommand.CommandType = CommandType.StoredProcedure

                Dim paramTabListID As New SqlParameter("@TabListID", SqlDbType.Int, 4)
                paramTabListID.Value = TabListID
                da.SelectCommand.Parameters.Add(paramTabListID)

                Dim paramShowAll As New SqlParameter("@ShowAll", SqlDbType.Int, 4)
                paramShowAll.Value = Math.Abs(CInt(ShowAll))
                da.SelectCommand.Parameters.Add(paramShowAll)

                Dim ds As New DataSet
                ' The data adapter opens a closed connection for Fill and closes it again
                ' afterwards, so the connection is already closed before the explicit Close.
                da.Fill(ds)
                cn.Close()

                Return ds
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' The fallback DataSet holds one empty table named "blank", so callers that read
                ' Tables(0) get zero rows instead of a null reference.
                Dim ds As New DataSet : ds.Tables.Add(New DataTable("blank"))
                Return ds
            End Try
        End Function

        ''' <summary>
        ''' Normalises a colour value, usually a database field, to a string. For example, "ff0000"
        ''' becomes "#ff0000", "#ff0000" is unchanged, and a null or DBNull value with the default
        ''' "000000" gives "#000000". With UseHTML False, the value or the default is returned
        ''' untouched.
        ''' </summary>
        Public Function formatColor(ByVal inColor As Object, Optional ByVal DefaultColor As String = "000000", Optional ByVal UseHTML As Boolean = True) As String
            ' An explicit Nothing passed for DefaultColor would otherwise fail on the Length check
            ' below, so it is reset to the usual default.
            If DefaultColor Is Nothing Then DefaultColor = "000000"
            Try
                ' AndAlso short-circuits, so CStr and Length run only after Nothing and DBNull are
                ' ruled out. An empty string falls through to the default, like a missing value.
                If Not inColor Is Nothing AndAlso Not inColor Is System.DBNull.Value AndAlso CStr(inColor).Length > 0 Then
                    If Not UseHTML Then
                        Return CStr(inColor)
                    Else
                        If CStr(inColor).StartsWith("#") Then
                            Return CStr(inColor)
                        Else
                            Return "#" & CStr(inColor)
                        End If
                    End If
                Else
                    If Not UseHTML Then
                        Return DefaultColor
                    Else
                        ' Only a six-character default gets a "#" prefix. Any other length, such
                        ' as "#000000" or "red", is returned exactly as given.
                        If DefaultColor.Length = 6 Then
                            Return "#" & DefaultColor
                        Else
                            Return DefaultColor
                        End If
                    End If
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' The catch path returns DefaultColor without the "#" prefix, even when UseHTML is
                ' True.
                Return DefaultColor
            End Try
        End Function

        ''' <summary>
        ''' Maps a stored alignment code to a text value: 1 gives "Right" and 2 gives "Center". Any
        ''' other code, including 0 or a negative number, gives "Left".
        ''' </summary>
        Public Function formatAlign(ByVal Index As Integer) As String
            Select Case Index
                Case 1 : Return "Right"
                Case 2 : Return "Center"
                Case Else : Return "Left"
            End Select
        End Function

        ''' <summary>
        ''' Styles TheNav from the tab list with ID TheID. It returns True when the settings or the
        ''' defaults were applied, or when there is no control to style.
        ''' </summary>
        Public Function ConfigureTabs(ByRef TheNav As PanelBar, ByVal TheID As Integer, ByRef objPageUtils As beldaVan.Support.Utilities, ByRef aTabSupport As TabSupport) As Boolean
            ' aTabSupport is ByRef, so a caller that passed Nothing receives the new TabSupport
            ' instance.
            If aTabSupport Is Nothing Then aTabSupport = New TabSupport
            ' The four default CSS fields are cleared before the Nothing check, so even an early
            ' return leaves no values from an earlier call.
            dTcssOn = "" : dTcssOff = "" : dIcssOn = "" : dIcssOff = ""
            If TheNav Is Nothing Then Return True
            Try
                TheNav.UserData = "YOUR_LICENSEE:YOUR_COMPANY:YOUR_LICENSE_KEY"
                Dim mTabLists As DataSet
                ' The cache key is built from the ID; for example, TheID 7 gives "TabBar:7". When
                ' ReadCache reports a miss, the list is loaded from the database and stored under
                ' the same key, so later calls with that ID reuse the DataSet.
                If Not objPageUtils.ReadCache("TabBar:" & CStr(TheID), mTabLists, -1) Then
                    mTabLists = GetSingleTabListDS(TheID)
                    objPageUtils.StoreCache("TabBar:" & CStr(TheID), mTabLists, -1, 0, False, Nothing)
                End If
                ' Only the first row of the first table is used. A DataView built with New is
                ' never Nothing, so the Count test is what chooses between the stored settings and
                ' the defaults.
                Dim dv As New DataView(mTabLists.Tables(0))
                If Not dv Is Nothing AndAlso dv.Count > 0 Then
                    Dim dr As DataRowView = dv(0)
                    ' Colour columns go through formatColor, so a null colour becomes a default
                    ' such as "#000000" instead of failing.
                    TheNav.BackgroundColor = formatColor(dr("BackgroundColor"), "000000")
                    ' Image columns are converted to paths by objPageUtils.BuildImagePath. A
                    ' DBNull image column makes CStr throw, and the catch block then ends the
                    ' configuration.
                    TheNav.BackgroundImage = objPageUtils.BuildImagePath(CStr(dr("BackgroundImage")), False, Support.NothingTypes.None, False, "")
                    TheNav.AutoSizeToFrame = CBool(dr("AutoSizeToFrame"))
                    TheNav.ScrollMode = CInt(dr("ScrollMode"))
                    ' These CSS class names are kept in class-level fields, not set on TheNav, so
                    ' they stay available after this method returns.
                    dTcssOn = CStr(dr("DefaultTabCssOn"))
                    dTcssOff = CStr(dr("DefaultTabCssOff"))
                    dIcssOn = CStr(dr("DefaultItemCssOn"))
                    dIcssOff = CStr(dr("DefaultItemCssOff"))
                    TheNav.CssClass = CStr(dr("CssClass"))
                    TheNav.Effect = CInt(dr("Effect"))
                    TheNav.ExpandMode = CInt(dr("ExpandMode"))
                    TheNav.ButtonBackgroundImage = objPageUtils.BuildImagePath(CStr(dr("ButtonBackgroundImage")), False, Support.NothingTypes.None, False, "")
                    TheNav.SelectedButtonBackgroundImage = objPageUtils.BuildImagePath(CStr(dr("SelectButtonBackgroundImage")), False, Support.NothingTypes.None, False, "")
                    TheNav.SectionHeight = CInt(dr("SectionHeight"))
                    TheNav.FollowYScroll = CBool(dr("FollowYScroll"))
                    TheNav.BorderSize = CInt(dr("BorderSize"))
                    TheNav.ButtonBorderSize = CInt(dr("ButtonBorderSize"))
                    TheNav.ButtonColor = formatColor(dr("ButtonColor"))
                    ' Alignment columns hold integer codes, which formatAlign turns into Left,
                    ' Right or Center.
                    TheNav.ButtonFont.Alignment = formatAlign(CInt(dr("ButtonFontAlign")))
                    TheNav.ButtonFont.Color = formatColor(dr("ButtonFontColor"))
                    TheNav.ButtonFont.Family = CStr(dr("ButtonFontFamily"))
                    TheNav.ButtonFont.PaddingLeft = CInt(dr("ButtonFontPadLeft"))
                    TheNav.ButtonFont.PaddingRight = CInt(dr("ButtonFontPadRight"))
                    TheNav.ButtonFont.Size = CStr(dr("ButtonFontSize"))
                    TheNav.ButtonFont.Style = CStr(dr("ButtonFontStyle"))
                    TheNav.ButtonFont.Weight = CStr(dr("ButtonFontWeight"))
                    TheNav.ButtonHoverFont.Alignment = formatAlign(CInt(dr("BHoverFontAlign")))
                    TheNav.ButtonHoverFont.Color = formatColor(dr("BHoverFontColor"))
                    TheNav.ButtonHoverFont.Family = CStr(dr("BHoverFontFamily"))
                    TheNav.ButtonHoverFont.PaddingLeft = CInt(dr("BHoverFontPadLeft"))
                    TheNav.ButtonHoverFont.PaddingRight = CInt(dr("BHoverFontPadRight"))
                    TheNav.ButtonHoverFont.Size = CStr(dr("BHoverFontSize"))
                    TheNav.ButtonHoverFont.Style = CStr(dr("BHoverFontStyle"))
                    TheNav.ButtonHoverFont.Weight = CStr(dr("BHoverFontWeight"))
                    TheNav.ButtonHeight = CInt(dr("ButtonHeight"))
                    TheNav.ButtonInnerHighlightColor = formatColor(dr("ButtonInnerHighlightColor"))
                    TheNav.ButtonInnerShadowColor = formatColor(dr("ButtonInnerShadowColor"))
                    TheNav.ButtonOuterHighlightColor = formatColor(dr("ButtonOuterHighlightColor"))
                    TheNav.ButtonOuterShadowColor = formatColor(dr("ButtonOuterShadowColor"))
                    TheNav.ClearPixelImage = objPageUtils.BuildImagePath(CStr(dr("ClearPixelImage")), False, Support.NothingTypes.None, False, "")
                    TheNav.GeneratedPrefix = CStr(dr("GenPrefix"))
                    ' A numeric PanelHeight such as "250" becomes a pixel Unit. Text such as "80%"
                    ' is parsed by the Unit string constructor, so percentages and other CSS units
                    ' also work.
                    If IsNumeric(dr("PanelHeight")) Then
                        TheNav.Height = New Web.UI.WebControls.Unit(CInt(dr("PanelHeight")))
                    Else
                        TheNav.Height = New Web.UI.WebControls.Unit(CStr(dr("PanelHeight")))
                    End If
                    TheNav.IconHeight = CInt(dr("IconHeight"))
                    TheNav.IconWidth = CInt(dr("IconWidth"))
                    TheNav.InnerHighlightColor = formatColor(dr("InnerHighlightColor"))
                    TheNav.InnerShadowColor = formatColor(dr("InnerShadowColor"))
                    TheNav.ItemSpacing = CInt(dr("ItemSpacing"))
                    TheNav.IconPosition = CInt(dr("IconPosition"))
                    TheNav.ItemFont.Alignment = formatAlign(CInt(dr("ItemFontAlign")))
                    TheNav.ItemFont.Color = formatColor(dr("ItemFontColor"))
                    TheNav.ItemFont.Family = CStr(dr("ItemFontFamily"))
                    TheNav.ItemFont.PaddingLeft = CInt(dr("ItemFontPadLeft"))
                    TheNav.ItemFont.PaddingRight = CInt(dr("ItemFontPadRight"))
                    TheNav.ItemFont.Size = CStr(dr("ItemFontSize"))
                    TheNav.ItemFont.Style = CStr(dr("ItemFontStyle"))
                    TheNav.ItemFont.Weight = CStr(dr("ItemFontWeight"))
                    TheNav.ItemHoverFont.Alignment = formatAlign(CInt(dr("HoverFontAlign")))
                    TheNav.ItemHoverFont.Color = formatColor(dr("HoverFontColor"))
                    TheNav.ItemHoverFont.Family = CStr(dr("HoverFontFamily"))
                    TheNav.ItemHoverFont.PaddingLeft = CInt(dr("HoverFontPadLeft"))
                    TheNav.ItemHoverFont.PaddingRight = CInt(dr("HoverFontPadRight"))
                    TheNav.ItemHoverFont.Size = CStr(dr("HoverFontSize"))
                    TheNav.ItemHoverFont.Style = CStr(dr("HoverFontStyle"))
                    TheNav.ItemHoverFont.Weight = CStr(dr("HoverFontWeight"))
                    TheNav.LoadingText = CStr(dr("LoadingText"))
                    TheNav.OuterHighlightColor = formatColor(dr("OuterHighlightColor"))
                    TheNav.OuterShadowColor = formatColor(dr("OuterShadowColor"))
                    TheNav.ScrollDownActiveImage = objPageUtils.BuildImagePath(CStr(dr("ScrollDownActiveImage")), False, Support.NothingTypes.None, False, "")
                    TheNav.ScrollDownDisabledImage = objPageUtils.BuildImagePath(CStr(dr("ScrollDownDisabledImage")), False, Support.NothingTypes.None, False, "")
                    TheNav.ScrollDownEnabledImage = objPageUtils.BuildImagePath(CStr(dr("ScrollDownEnabledImage")), False, Support.NothingTypes.None, False, "")
                    TheNav.ScrollUpActiveImage = objPageUtils.BuildImagePath(CStr(dr("ScrollUpActiveImage")), False, Support.NothingTypes.None, False, "")
                    TheNav.ScrollUpDisabledImage = objPageUtils.BuildImagePath(CStr(dr("ScrollUpDisabledImage")), False, Support.NothingTypes.None, False, "")
                    TheNav.ScrollUpEnabledImage = objPageUtils.BuildImagePath(CStr(dr("ScrollUpEnabledImage")), False, Support.NothingTypes.None, False, "")
                    TheNav.SectionHeight = CInt(dr("SectionHeight"))
                    TheNav.Top = CInt(dr("PanelTop"))
                    ' PanelWidth follows the same rule as PanelHeight: plain numbers are pixels,
                    ' and other text is parsed as a CSS unit.
                    If IsNumeric(dr("PanelWidth")) Then
                        TheNav.Width = New Web.UI.WebControls.Unit(CInt(dr("PanelWidth")))
                    Else
                        TheNav.Width = New Web.UI.WebControls.Unit(CStr(dr("PanelWidth")))
                    End If
                    TheNav.GroupSpacing = CInt(dr("DividerHeight"))
                    TheNav.GroupSpacingColor = formatColor(dr("DividerColor"))
                Else
                    ' No stored settings exist for this ID, so a fixed look is applied: a
                    ' 32-pixel-high panel, grey bevel colours, Arial fonts and the panel/ scroll
                    ' images. The four default CSS fields stay empty in this case.
                    TheNav.GroupSelected = ""
                    TheNav.Height = Web.UI.WebControls.Unit.Pixel(32)
                    TheNav.OuterHighlightColor = "#d4d0c8"
                    TheNav.OuterShadowColor = "#d4d0c8"
                    TheNav.BackgroundColor = "#FFFFFF"
                    TheNav.ButtonBorderSize = 1
                    TheNav.BackgroundColor = "#FFFFFF"
                    TheNav.BorderSize = 1
                    TheNav.ButtonInnerHighlightColor = "#d4d0c8"
                    TheNav.ButtonInnerShadowColor = "#d4d0c8"
                    TheNav.ButtonOuterShadowColor = "#d4d0c8"
                    TheNav.ClearPixelImage = "/ClearPixel.gif"
                    TheNav.LoadingText = "Loading Editors..."
                    TheNav.OuterHighlightColor = "#d4d0c8"
                    TheNav.OuterShadowColor = "#d4d0c8"
                    TheNav.IconPosition = IconPositionConstants.Left
                    TheNav.ButtonBackgroundImage = ""
                    TheNav.ButtonHeight = 18
                    ' This assignment replaces the "/ClearPixel.gif" value set a few lines
                    ' earlier, so the path from BuildImagePath is the one the control keeps.
                    TheNav.ClearPixelImage = objPageUtils.BuildImagePath("panel/clearpixel.gif", False, Support.NothingTypes.None, False, "")
                    TheNav.ScrollDownActiveImage = objPageUtils.BuildImagePath("panel/scrolldownactive.gif", False, Support.NothingTypes.None, False, "")
                    TheNav.ScrollDownDisabledImage = objPageUtils.BuildImagePath("panel/scrolldowndisabled.gif", False, Support.NothingTypes.None, False, "")
                    TheNav.ScrollDownEnabledImage = objPageUtils.BuildImagePath("panel/scrolldownenabled.gif", False, Support.NothingTypes.None, False, "")
                    TheNav.ScrollUpActiveImage = objPageUtils.BuildImagePath("panel/scrollupactive.gif", False, Support.NothingTypes.None, False, "")
                    TheNav.ScrollUpDisabledImage = objPageUtils.BuildImagePath("panel/scrollupdisabled.gif", False, Support.NothingTypes.None, False, "")
                    TheNav.ScrollUpEnabledImage = objPageUtils.BuildImagePath("panel/scrollupenabled.gif", False, Support.NothingTypes.None, False, "")
                    TheNav.ItemFont.Family = "Arial, Helvetica, Sans-Serif"
                    TheNav.ItemFont.Color = "#000000"
                    TheNav.ItemFont.Size = "11px"
                    TheNav.ItemHoverFont.Family = "Arial, Helvetica, Sans-Serif"
                    TheNav.ItemHoverFont.Color = "#000000"
                    TheNav.ItemHoverFont.Size = "11px"
                    TheNav.ItemHoverFont.Weight = "bold"
                    TheNav.ButtonFont.Family = "Arial, Helvetica, Sans-Serif"
                    TheNav.ButtonFont.Color = "#222222"
                    TheNav.ButtonFont.Size = "12px"
                    TheNav.ButtonFont.Weight = "bold"
                    TheNav.GroupSpacing = 0
                    TheNav.GroupSpacingColor = "#787F95"
                End If
                ' True is returned only after every assignment in the chosen branch has succeeded.
                Return True
            Catch ex As Exception
                ' Any failure stops the assignments at that point, so TheNav may be only partly
                ' styled. If control returns from the handler, the function ends without a Return
                ' and yields False, the Boolean default.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
        End Function

#End Region

    End Class

End Namespace
