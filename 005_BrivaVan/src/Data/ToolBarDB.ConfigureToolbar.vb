' Reads toolbar and tool sub-item records through stored procedures and applies a toolbar row's
' settings to an ASPnetMenu control. The sub-item methods return an open data reader, a filled
' DataSet, or a new ID taken from an output parameter, and the two order methods store a new sort
' position. ConfigureToolbar uses a dataset from the caller or loads one with GetSingleToolBarDS,
' then copies alignment, CSS classes, sizing, shadow and style columns from its first row onto the
' menu. Failures in the Try blocks go to RaiseError when ThrowErrors is set and to
' ExceptionManager.Publish otherwise, after which a fallback value of 0, Nothing, a blank DataSet
' or False is returned.
Imports beldaVan.Support
Imports Microsoft.Practices.EnterpriseLibrary.Configuration
Imports Microsoft.Practices.EnterpriseLibrary.Caching
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports Xheo.Licensing
Imports ALSARO.WebControls.Navigation

Namespace Data
Partial Public Class ToolBarDB
    Inherits beldaVan.Data.Base

#Region " Tool Sub Item "

    Public Function CopyToolSubItem(ByVal IDToolSubItem As Integer) As Integer
        Try
            Using cn2 As New SqlConnection(mConnection)
            Dim cmd2 As New SqlCommand("lgk_CopyToolSubItem", cn2)
            cmd2.CommandType = CommandType.StoredProcedure
            Dim param3 As New SqlParameter("@IDToolSubItem", SqlDbType.Int, 4)
            param3.Value = IDToolSubItem
            cmd2.Parameters.Add(param3)
            Dim paramR3 As New SqlParameter("@New_IDToolSubItem", SqlDbType.Int, 4)
            paramR3.Direction = ParameterDirection.Output
            cmd2.Parameters.Add(paramR3)
            cn2.Open()
            cmd2.ExecuteNonQuery()
            Return CInt(paramR3.Value)
            End Using
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' The connection is not wrapped in Using because the returned reader still reads through it
    ''' after this method ends. The caller must close the reader. On error the result is Nothing, so
    ''' callers need a null check before reading.
    ''' </summary>
    Public Function GetToolSubItemSR(ByVal ToolItemID As Integer) As SqlDataReader
        Try
            Dim cn As New SqlConnection(mConnection)

            Dim cmd As New SqlCommand("lgk_GetToolSubItem", cn)
            cmd.CommandType = CommandType.StoredProcedure
            Dim param7 As New SqlParameter("@ToolItemID", SqlDbType.Int, 4)
            param7.Value = ToolItemID
            cmd.Parameters.Add(param7)
            cn.Open()
            Return ExecuteReaderOrClose(cmd)
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Runs the same procedure as GetToolSubItemSR but buffers the rows into a DataSet, so no
    ''' connection stays with the caller. SqlDataAdapter.Fill opens and closes a closed connection
    ''' by itself.
    ''' </summary>
    Public Function GetToolSubItemDS(ByVal ToolItemID As Integer) As DataSet
        Try
            Dim cn As New SqlConnection(mConnection)
            Dim da As New SqlDataAdapter("lgk_GetToolSubItem", cn)
            da.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim param7 As New SqlParameter("@ToolItemID", SqlDbType.Int, 4)
            param7.Value = ToolItemID
            da.SelectCommand.Parameters.Add(param7)
            Dim ds As New DataSet
            da.Fill(ds)
            cn.Close()
            Return ds
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            ' The fallback holds one empty table named "blank", so a caller that reads Tables(0)
            ' gets zero rows rather than an index error.
            Dim dsReturn As New DataSet
            dsReturn.Tables.Add(New DataTable("blank"))
            Return dsReturn
        End Try

    End Function


    ''' <summary>
    ''' Same reader pattern as GetToolSubItemSR, keyed by the sub-item's own ID rather than its
    ''' parent tool item. The caller owns and must close the returned reader.
    ''' </summary>
    Public Function GetSingleToolSubItem(ByVal IDToolSubItem As Integer) As SqlDataReader
        Try
            Dim cn As New SqlConnection(mConnection)

            Dim cmd As New SqlCommand("lgk_GetSingleToolSubItem", cn)
            cmd.CommandType = CommandType.StoredProcedure
            Dim param7 As New SqlParameter("@IDToolSubItem", SqlDbType.Int, 4)
            param7.Value = IDToolSubItem
            cmd.Parameters.Add(param7)
            cn.Open()
            Return ExecuteReaderOrClose(cmd)
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return Nothing
        End Try

    End Function

#End Region

    ''' <summary>
    ''' This method has no Try, so database errors reach the caller directly instead of going
    ''' through ThrowErrors.
    ''' </summary>
    Public Sub UpdateToolItemOrder(ByVal IDToolItem As Integer, ByVal SortOrder As Integer)
        Dim cn2 As New SqlConnection(mConnection)
        Dim cmd2 As New SqlCommand("lgk_UpdateToolItemOrder", cn2)
        cmd2.CommandType = CommandType.StoredProcedure
        Dim param6 As New SqlParameter("@IDToolItem", SqlDbType.Int, 4)
        param6.Value = IDToolItem
        cmd2.Parameters.Add(param6)
        Dim param7 As New SqlParameter("@SortOrder", SqlDbType.Int, 4)
        param7.Value = SortOrder
        cmd2.Parameters.Add(param7)
        cn2.Open()
        ExecuteNonQueryAndClose(cmd2)
    End Sub

    ''' <summary>
    ''' Sub-item counterpart of UpdateToolItemOrder, with the same lack of error handling, so
    ''' failures propagate to the caller.
    ''' </summary>
    Public Sub UpdateToolSubItemOrder(ByVal IDToolSubItem As Integer, ByVal SortOrder As Integer)
        Dim cn2 As New SqlConnection(mConnection)
        Dim cmd2 As New SqlCommand("lgk_UpdateToolSubItemOrder", cn2)
        cmd2.CommandType = CommandType.StoredProcedure
        Dim param6 As New SqlParameter("@IDToolSubItem", SqlDbType.Int, 4)
        param6.Value = IDToolSubItem
        cmd2.Parameters.Add(param6)
        Dim param7 As New SqlParameter("@SortOrder", SqlDbType.Int, 4)
        param7.Value = SortOrder
        cmd2.Parameters.Add(param7)
        cn2.Open()
        ExecuteNonQueryAndClose(cmd2)
    End Sub

    ''' <summary>
    ''' The result starts as True, so a Nothing menu leaves the method at once with True. aDataset
    ''' is ByRef, so a dataset loaded here is handed back to the caller for reuse. Settings applied
    ''' before a failure stay on the menu even though False is returned.
    ''' </summary>
    Public Function ConfigureToolbar(ByVal IsParent As Boolean, ByRef TheMenu As ASPnetMenu, ByVal TheID As Integer, ByRef objPageUtils As beldaVan.Support.Utilities, Optional ByRef aDataset As DataSet = Nothing, Optional ByRef overrideCSS As String = Nothing) As Boolean
        'returns false if no row is returned 

        ConfigureToolbar = True
        If TheMenu IsNot Nothing Then

            Try

                If aDataset Is Nothing Then
                    aDataset = Me.GetSingleToolBarDS(TheID)
                End If
                ' An empty table makes Rows(0) throw, and the Catch then turns that into False.
                Dim row As DataRow = aDataset.Tables(0).Rows(0)
                If row IsNot Nothing Then
                    ' Numeric codes map to alignments; for example 4 gives Right, and 0 or any
                    ' code above 6 gives None.
                    Select Case row("Alignment")
                        Case 1
                            TheMenu.Alignment = ASPnetMenuAlignment.Bottom
                        Case 2
                            TheMenu.Alignment = ASPnetMenuAlignment.Center
                        Case 3
                            TheMenu.Alignment = ASPnetMenuAlignment.Left
                        Case 4
                            TheMenu.Alignment = ASPnetMenuAlignment.Right
                        Case 5
                            TheMenu.Alignment = ASPnetMenuAlignment.Top
                        Case 6
                            TheMenu.Alignment = ASPnetMenuAlignment.TopLeft
                        Case Else
                            TheMenu.Alignment = ASPnetMenuAlignment.None
                    End Select

                    ' A non-empty script path stored in the request's Context.Items overrides the
                    ' menu's client script location for this request.
                    If objPageUtils.Context.Items("Common.MenuScripts") IsNot Nothing AndAlso objPageUtils.Context.Items("Common.MenuScripts") <> "" Then
                        TheMenu.ClientScriptLocation = objPageUtils.Context.Items("Common.MenuScripts")
                    End If

                    ' For these text columns an empty value leaves the menu's current property
                    ' unchanged rather than clearing it.
                    If row("CssClass") <> "" Then TheMenu.CssClass = row("CssClass")
                    If row("DefaultGroupSelectedCss") <> "" Then TheMenu.DefaultGroupChildSelectedCssClass = row("DefaultGroupSelectedCss")
                    If row("DefaultGroupCss") <> "" Then
                        ' A caller passing a non-Nothing overrideCSS receives the group class
                        ' through that ByRef string, and the menu's DefaultGroupCssClass is not
                        ' set.
                        If overrideCSS Is Nothing Then
                            TheMenu.DefaultGroupCssClass = row("DefaultGroupCss")
                        Else
                            overrideCSS = row("DefaultGroupCss")
                        End If
                    End If
                    If row("DefaultISelectedCssDown") <> "" Then TheMenu.DefaultItemChildSelectedCssClassDown = row("DefaultISelectedCssDown")
                    If row("DefaultISelectedCssOver") <> "" Then TheMenu.DefaultItemChildSelectedCssClassOver = row("DefaultISelectedCssOver")
                    If row("DefaultItemCss") <> "" Then TheMenu.DefaultItemCssClass = row("DefaultItemCss")
                    If row("DefaultItemCssDown") <> "" Then TheMenu.DefaultItemCssClassDown = row("DefaultItemCssDown")
                    If row("DefaultItemCssOver") <> "" Then TheMenu.DefaultItemCssClassOver = row("DefaultItemCssOver")
                    If row("DefaultISelectCss") <> "" Then TheMenu.DefaultItemSelectedCssClass = row("DefaultISelectCss")
                    If row("DefaultISelectCssDown") <> "" Then TheMenu.DefaultItemSelectedCssClassDown = row("DefaultISelectCssDown")
                    If row("DefaultISelectCssOver") <> "" Then TheMenu.DefaultItemSelectedCssClassOver = row("DefaultISelectCssOver")
                    TheMenu.DefaultItemSpacing = row("DefaultItemSpacing")
                    If row("DefaultTarget") <> "" Then TheMenu.DefaultTarget = row("DefaultTarget")
                    ' Uses the same code table as Alignment above.
                    Select Case row("FloatingAlignment")
                        Case 1
                            TheMenu.FloatingAlignment = ASPnetMenuAlignment.Bottom
                        Case 2
                            TheMenu.FloatingAlignment = ASPnetMenuAlignment.Center
                        Case 3
                            TheMenu.FloatingAlignment = ASPnetMenuAlignment.Left
                        Case 4
                            TheMenu.FloatingAlignment = ASPnetMenuAlignment.Right
                        Case 5
                            TheMenu.FloatingAlignment = ASPnetMenuAlignment.Top
                        Case 6
                            TheMenu.FloatingAlignment = ASPnetMenuAlignment.TopLeft
                        Case Else
                            TheMenu.FloatingAlignment = ASPnetMenuAlignment.None
                    End Select
                    TheMenu.FloatingOffsetX = row("FloatingOffsetX")
                    TheMenu.FloatingOffsetY = row("FloatingOffsetY")
                    Dim mWidth As Unit
                    ' The height is applied only for a numeric value other than "0", so the inner
                    ' IsNumeric test always takes the CInt branch. For example "30" builds a
                    ' 30-pixel Unit, and "30" is kept in MenuHeight. The variable mWidth holds
                    ' this height.
                    If (IsNumeric(row("mHeight")) AndAlso row("mHeight") <> "0") Then
                        If IsNumeric(row("mHeight")) Then
                            mWidth = New Unit(CInt(row("mHeight")))
                        Else
                            mWidth = New Unit(CStr(row("mHeight")))
                        End If


                        MenuHeight = CStr(row("mHeight"))
                        TheMenu.Height = mWidth
                    End If

                    TheMenu.HideSelectElements = row("HideSelectElements")
                    TheMenu.HighlightExpandedPath = row("HighlightExpandPath")
                    TheMenu.HighlightSelectedPath = row("HighlightSelectedPath")
                    TheMenu.IsContextMenu = row("IsContextMenu")
                    TheMenu.IsMovable = row("IsMovable")

                    ' MenuData sits in its own Try, so a failure here is ignored and configuration
                    ' goes on with the remaining columns.
                    Try
                        If row("MenuData") <> "" Then TheMenu.MenuData = row("MenuData")
                    Catch ex As Exception

                    End Try
                    ' There is no Case Else, so a code outside 0 to 2 keeps the menu's existing
                    ' style.
                    Select Case row("MenuStyle")
                        Case 0
                            TheMenu.MenuStyle = ASPnetMenuStyle.Dynamic
                        Case 1
                            TheMenu.MenuStyle = ASPnetMenuStyle.Icons
                        Case 2
                            TheMenu.MenuStyle = ASPnetMenuStyle.TreeView

                    End Select
                    ' AppendVars is saved on this object rather than on the menu, for use by other
                    ' members of the class.
                    Me._AppendPath = CStr(row("AppendVars"))
                    TheMenu.OffsetX = row("OffsetX")
                    TheMenu.OffsetY = row("OffsetY")
                    TheMenu.RenderSearchEngineStructure = True
                    ' The shadow colour text is handed to SetWebColor along with the menu's
                    ' ShadowColor property.
                    beldaVan.Core.Support.Utilities.SetWebColor(CStr(row("ShadowColor")), TheMenu.ShadowColor)
                    TheMenu.ShadowEnabled = row("ShadowEnabled")
                    TheMenu.ShadowOffset = row("ShadowOffset")
                    Dim mWidth2 As Unit
                    ' Same rule as the height: a numeric, non-"0" value such as "150" becomes a
                    ' 150-pixel width, but no width is recorded on this object.
                    If (IsNumeric(row("mWidth")) AndAlso row("mWidth") <> "0") Then
                        If IsNumeric(row("mWidth")) Then
                            mWidth2 = New Unit(CInt(row("mWidth")))
                        Else
                            mWidth2 = New Unit(CStr(row("mWidth")))
                        End If

                        TheMenu.Width = mWidth2
                    End If
                Else
                    Return False
                End If
            Catch ex As Exception
                ' Any failure while reading the row, including a missing column or a failed
                ' conversion, reports the error and returns False.
                If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
                Return False
            End Try
        End If
    End Function

End Class
End Namespace
