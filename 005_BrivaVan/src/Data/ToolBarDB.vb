' Reads and writes toolbar records in SQL Server through stored procedures, using the connection
' string held in the base class as mConnection. Most methods share one error pattern: when
' ThrowErrors is set the exception goes to RaiseError, otherwise it is published through the
' Exception Management Application Block, and the method then returns a fallback value such as
' Nothing, 0, False or an empty DataSet. SaveAllToolBar calls SaveToolBar for each toolbar, and
' SaveToolBar chooses between AddToolBar and UpdateToolBar based on the toolbar's ID.
' GetToolBarOBJ turns the rows from GetToolBarDS into ToolBar objects. The constructor checks for
' a license, and Dispose releases it.
Imports System.ComponentModel
Imports BrivaVan.Transport
Imports System.Data.SqlClient

Namespace Data
    <System.ComponentModel.LicenseProviderAttribute(GetType(Xheo.Licensing.ExtendedLicenseProvider))> Partial Public Class ToolBarDB
        Inherits beldaVan.Data.Base

        ''' <summary>
        ''' Holds the license granted in the constructor so that Dispose can release it.
        ''' </summary>
        Private _license As License = Nothing
        Private objPageUtils As beldaVan.Support.Utilities
        ''' <summary>
        ''' Releases the license only when disposing is True. Setting the field to Nothing
        ''' afterwards means a second call skips the release instead of disposing the license again.
        ''' </summary>
        Protected Overloads Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (_license Is Nothing) Then
                    _license.Dispose()
                    _license = Nothing
                End If
            End If
        End Sub


        Private MenuHeight As String = ""
        Private selPItem As ALSARO.WebControls.Navigation.MenuItem
        Private selCItem As ALSARO.WebControls.Navigation.MenuItem
        Private _AppendPath As String = ""
        Private groupHeight As String = ""
        Private groupWidth As String = ""

        'global vars for each toolbar comp.
        Private SelectedToolID As Integer = 0
        Private SelectedSubToolID As Integer = 0
        Private _topHash As New Collections.Hashtable
        Private _linkHash As New Collections.Hashtable
        Private _bottomHash As New Collections.Hashtable


        Sub New(ByVal theConnection As String)
            MyBase.New(theConnection)
            ' LicenseManager.Validate throws a LicenseException when no valid license can be
            ' granted, so in that case no instance is created.
            _license = LicenseManager.Validate(GetType(ToolBarDB), Me)
        End Sub

        ''' <summary>
        ''' Returns an open reader over the toolbar details. Because of CloseConnection, the
        ''' connection stays open until the caller closes the reader, so the caller must always
        ''' close it. On failure the connection is closed here, the error is reported, and Nothing
        ''' is returned, so callers must check for Nothing before reading.
        ''' </summary>
        Public Function GetToolBarDetailsSR(ByVal IDToolbar As Integer) As SqlDataReader
            Dim DDLCon As SqlConnection = Nothing
            Try
                DDLCon = New SqlConnection(mConnection)
                Dim DDLCmd As New SqlCommand("lgk_GetToolBarDetails", DDLCon)
                DDLCmd.CommandType = CommandType.StoredProcedure
                Dim param1 As New SqlParameter("@IDToolbar", SqlDbType.Int, 4)
                param1.Value = IDToolbar
                DDLCmd.Parameters.Add(param1)
                DDLCon.Open()
                Return DDLCmd.ExecuteReader(CommandBehavior.CloseConnection)
            Catch ex As Exception
                ' DDLCon is Nothing when the SqlConnection constructor itself threw, so the check
                ' prevents a second exception inside the handler.
                If Not (DDLCon Is Nothing) Then DDLCon.Close()
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Runs the same procedure as GetToolBarDetailsSR but buffers the rows in a DataSet, so no
        ''' connection outlives the call. SqlDataAdapter.Fill opens a closed connection and closes
        ''' it again itself.
        ''' </summary>
        Public Function GetToolBarDetailsDS(ByVal IDToolbar As Integer) As DataSet
            Try
                Dim DDLCon As New SqlConnection(mConnection)
                Dim DDLAdapter As New SqlDataAdapter("lgk_GetToolBarDetails", DDLCon)
                DDLAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim param1 As New SqlParameter("@IDToolbar", SqlDbType.Int, 4)
                param1.Value = IDToolbar
                DDLAdapter.SelectCommand.Parameters.Add(param1)
                Dim ds As New DataSet
                DDLAdapter.Fill(ds)
                DDLCon.Close()
                Return ds
            Catch ex As Exception
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                ' On failure the method returns a DataSet holding one empty table named "blank"
                ' instead of Nothing. Callers that read Tables(0) then get zero rows rather than
                ' an exception.
                Dim ds As New DataSet
                Dim dt As New DataTable("blank")
                ds.Tables.Add(dt)
                Return ds
            End Try
        End Function

        ''' <summary>
        ''' This method catches no errors, so connection and procedure errors reach the caller
        ''' directly, whatever ThrowErrors is set to. A result of 0 means the procedure returned no
        ''' toolbar ID.
        ''' </summary>
        Public Function GetToolBarByToolItem(ByVal ToolItemID As Integer) As Integer

            Dim cmd As SqlCommand
            Dim conn As New SqlConnection(mConnection)

            cmd = New SqlCommand("lgk_GetToolBarByToolItem", conn)
            With cmd
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlParameter("@ToolItemID", SqlDbType.Int))
                .Parameters("@ToolItemID").Value = ToolItemID
                ' The procedure reports the toolbar through this output parameter, which is read
                ' after the command runs.
                .Parameters.Add(New SqlParameter("@ToolBarID", SqlDbType.Int, 4)).Direction = ParameterDirection.Output
            End With
            conn.Open()
            ExecuteNonQueryAndClose(cmd)
            ' Both tests use And, which does not short-circuit, so both are always evaluated. For
            ' example, if the procedure leaves @ToolBarID NULL, the value is DBNull and the method
            ' returns 0.
            If Not (cmd.Parameters("@ToolBarID").Value Is Nothing) And Not (cmd.Parameters("@ToolBarID").Value Is System.DBNull.Value) Then
                Return CInt(cmd.Parameters("@ToolBarID").Value)
            Else
                Return 0
            End If

        End Function

        ''' <summary>
        ''' Returns True whenever the procedure runs without an exception. It does not show whether
        ''' a row with that ID existed, so deleting ID 999 when no such row exists still returns
        ''' True. Any failure returns False after the error is reported.
        ''' </summary>
        Public Function DeleteToolBar(ByVal IDToolBar As Integer) As Boolean
            Dim success As Boolean = True
            Dim DDLCon As SqlConnection = Nothing
            Try
                DDLCon = New SqlConnection(mConnection)
                Dim DDLCmd As New SqlCommand("lgk_DeleteToolBar", DDLCon)
                DDLCmd.CommandType = CommandType.StoredProcedure

                Dim param0 As New SqlParameter("@IDToolBar", SqlDbType.Int, 4)
                param0.Value = IDToolBar
                DDLCmd.Parameters.Add(param0)
                DDLCon.Open()
                DDLCmd.ExecuteNonQuery()
                DDLCon.Close()
            Catch ex As Exception
                If Not (DDLCon Is Nothing) Then DDLCon.Close()
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                success = False
            End Try
            Return success
        End Function

        ''' <summary>
        ''' Returns -1 when the array itself is Nothing and otherwise the number of toolbars whose
        ''' save produced a positive ID. For example, for three toolbars where one update fails, the
        ''' result is 2. An empty array returns 0. Because objects are passed by reference, new
        ''' toolbars in the array get their IDs filled in.
        ''' </summary>
        Public Function SaveAllToolBar(ByRef objToolBar() As ToolBar) As Integer

            If objToolBar Is Nothing Then
                Return -1
            Else
                Dim savedCount As Integer = 0
                Dim currToolBar As ToolBar
                Try
                    For Each currToolBar In objToolBar
                        ' SaveToolBar handles its own errors and returns 0 on failure, so one
                        ' failed toolbar does not stop the loop from saving the rest.
                        If SaveToolBar(currToolBar) > 0 Then
                            savedCount += 1
                        End If
                    Next
                Catch ex As Exception
                    If Me.ThrowErrors Then
                        RaiseError(Me, ex)
                    Else
                        Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                    End If
                End Try
                Return savedCount
            End If
        End Function

        ''' <summary>
        ''' Reads only the first row the procedure returns. If there is no row the result is
        ''' Nothing, and a failure also gives Nothing. Each column is assigned straight to its
        ''' property, so a value that can't convert to the property's type throws and lands in the
        ''' Catch.
        ''' </summary>
        Public Function GetSingleToolBarOBJ(ByVal IDToolBar As Integer) As ToolBar
            Dim returnToolBar As ToolBar = Nothing
            Dim myReader As SqlDataReader = Nothing
            Dim DDLCon As SqlConnection = Nothing
            Try
                DDLCon = New SqlConnection(mConnection)
                Dim DDLCmd As New SqlCommand("lgk_GetSingleToolBar", DDLCon)
                DDLCmd.CommandType = CommandType.StoredProcedure
                Dim param0 As New SqlParameter("@IDToolBar", SqlDbType.Int, 4)
                param0.Value = IDToolBar
                DDLCmd.Parameters.Add(param0)
                DDLCon.Open()
                ' CloseConnection ties the connection's lifetime to the reader, so closing the
                ' reader below also closes the connection.
                myReader = DDLCmd.ExecuteReader(CommandBehavior.CloseConnection)
                If Not (myReader Is Nothing) AndAlso myReader.Read() Then
                    returnToolBar = New ToolBar
                    With returnToolBar
                        .IDToolBar = myReader("IDToolBar")
                        .CreatedByUsersID = myReader("CreatedByUsersID")
                        .CreatedDate = myReader("CreatedDate")
                        .Title = myReader("Title")
                        .PortalID = myReader("PortalID")
                        .Release = myReader("Release")
                        .AppendVars = myReader("AppendVars")
                        .LastUpdated = myReader("LastUpdated")
                        .Alignment = myReader("Alignment")
                        .CauseValiation = myReader("CauseValiation")
                        .DefaultISelectedCssDown = myReader("DefaultISelectedCssDown")
                        .DefaultISelectedCssOver = myReader("DefaultISelectedCssOver")
                        .DefaultGroupCss = myReader("DefaultGroupCss")
                        .DefaultGroupSelectedCss = myReader("DefaultGroupSelectedCss")
                        .DefaultItemCss = myReader("DefaultItemCss")
                        .DefaultItemCssDown = myReader("DefaultItemCssDown")
                        .DefaultItemCssOver = myReader("DefaultItemCssOver")
                        .DefaultISelectCss = myReader("DefaultISelectCss")
                        .DefaultISelectCssDown = myReader("DefaultISelectCssDown")
                        .DefaultISelectCssOver = myReader("DefaultISelectCssOver")
                        .DefaultItemSpacing = myReader("DefaultItemSpacing")
                        .DefaultTarget = myReader("DefaultTarget")
                        .FloatingAlignment = myReader("FloatingAlignment")
                        .FloatingOffsetX = myReader("FloatingOffsetX")
                        .FloatingOffsetY = myReader("FloatingOffsetY")
                        .mHeight = myReader("mHeight")
                        .HideSelectElements = myReader("HideSelectElements")
                        .HighlightExpandPath = myReader("HighlightExpandPath")
                        .HighlightSelectedPath = myReader("HighlightSelectedPath")
                        .IsContextMenu = myReader("IsContextMenu")
                        .IsMovable = myReader("IsMovable")
                        .MenuData = myReader("MenuData")
                        .MenuStyle = myReader("MenuStyle")
                        .OffsetX = myReader("OffsetX")
                        .OffsetY = myReader("OffsetY")
                        .ShadowColor = myReader("ShadowColor")
                        .ShadowEnabled = myReader("ShadowEnabled")
                        .ShadowOffset = myReader("ShadowOffset")
                        .mWidth = myReader("mWidth")
                        .CssClass = myReader("CssClass")
                    End With
                End If
                ' Closing the reader here also closes DDLCon, because of the CloseConnection
                ' behavior above.
                If Not (myReader Is Nothing) Then myReader.Close()

            Catch ex As Exception
                ' The reader is closed first, then the connection. The connection close covers
                ' failures that happen before the reader exists, such as an error in Open.
                If Not (myReader Is Nothing) Then myReader.Close()
                If Not (DDLCon Is Nothing) Then DDLCon.Close()
                ' Discards a partly filled toolbar when a column fails midway, so callers never
                ' receive a half-loaded object.
                returnToolBar = Nothing
                If Me.ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
            End Try
            Return returnToolBar

        End Function

        ''' <summary>
        ''' Inserts when IDToolBar is 0 or negative and updates otherwise. It returns the toolbar's
        ''' ID on success and 0 on failure or for a Nothing argument. For example, a toolbar with ID
        ''' 0 for which AddToolBar returns 57 gets IDToolBar set to 57 and returns 57. A toolbar
        ''' with ID 12 whose UpdateToolBar returns False returns 0. LastUpdated is not passed in
        ''' either branch.
        ''' </summary>
        Public Function SaveToolBar(ByRef objToolBar As ToolBar) As Integer


            Dim rtnToolBar As Integer = 0
            If objToolBar Is Nothing Then
                Return rtnToolBar
            Else
                Try
                    If objToolBar.IDToolBar <= 0 Then
                        rtnToolBar = AddToolBar(objToolBar.CreatedByUsersID, objToolBar.CreatedDate, objToolBar.Title, objToolBar.PortalID, objToolBar.Release, objToolBar.AppendVars, objToolBar.Alignment, objToolBar.CauseValiation, objToolBar.DefaultISelectedCssDown, objToolBar.DefaultISelectedCssOver, objToolBar.DefaultGroupCss, objToolBar.DefaultGroupSelectedCss, objToolBar.DefaultItemCss, objToolBar.DefaultItemCssDown, objToolBar.DefaultItemCssOver, objToolBar.DefaultISelectCss, objToolBar.DefaultISelectCssDown, objToolBar.DefaultISelectCssOver, objToolBar.DefaultItemSpacing, objToolBar.DefaultTarget, objToolBar.FloatingAlignment, objToolBar.FloatingOffsetX, objToolBar.FloatingOffsetY, objToolBar.mHeight, objToolBar.HideSelectElements, objToolBar.HighlightExpandPath, objToolBar.HighlightSelectedPath, objToolBar.IsContextMenu, objToolBar.IsMovable, objToolBar.MenuData, objToolBar.MenuStyle, objToolBar.OffsetX, objToolBar.OffsetY, objToolBar.ShadowColor, objToolBar.ShadowEnabled, objToolBar.ShadowOffset, objToolBar.mWidth, objToolBar.CssClass)
                        ' Writing the new ID back onto the caller's object means that saving the
                        ' same object again takes the update branch instead of inserting a
                        ' duplicate.
                        objToolBar.IDToolBar = rtnToolBar
                    Else
                        If UpdateToolBar(objToolBar.IDToolBar, objToolBar.CreatedByUsersID, objToolBar.CreatedDate, objToolBar.Title, objToolBar.PortalID, objToolBar.Release, objToolBar.AppendVars, objToolBar.Alignment, objToolBar.CauseValiation, objToolBar.DefaultISelectedCssDown, objToolBar.DefaultISelectedCssOver, objToolBar.DefaultGroupCss, objToolBar.DefaultGroupSelectedCss, objToolBar.DefaultItemCss, objToolBar.DefaultItemCssDown, objToolBar.DefaultItemCssOver, objToolBar.DefaultISelectCss, objToolBar.DefaultISelectCssDown, objToolBar.DefaultISelectCssOver, objToolBar.DefaultItemSpacing, objToolBar.DefaultTarget, objToolBar.FloatingAlignment, objToolBar.FloatingOffsetX, objToolBar.FloatingOffsetY, objToolBar.mHeight, objToolBar.HideSelectElements, objToolBar.HighlightExpandPath, objToolBar.HighlightSelectedPath, objToolBar.IsContextMenu, objToolBar.IsMovable, objToolBar.MenuData, objToolBar.MenuStyle, objToolBar.OffsetX, objToolBar.OffsetY, objToolBar.ShadowColor, objToolBar.ShadowEnabled, objToolBar.ShadowOffset, objToolBar.mWidth, objToolBar.CssClass) Then
                            rtnToolBar = objToolBar.IDToolBar
                        End If
                    End If
                Catch ex As Exception
                    If Me.ThrowErrors Then
                        RaiseError(Me, ex)
                    Else
                        Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                    End If
                    ' Resets the result because AddToolBar may already have produced a value
                    ' before the exception was raised.
                    rtnToolBar = 0
                End Try
                Return rtnToolBar
            End If

        End Function

        ''' <summary>
        ''' Loads the toolbars returned by GetToolBarDS for the given PortalID, which defaults to -1
        ''' and is passed through unchanged. It returns Nothing both when there are no rows and on
        ''' error, never an empty array, so callers must test for Nothing before looping.
        ''' </summary>
        Public Function GetToolBarOBJ(Optional ByVal PortalID As Integer = -1) As ToolBar()

            Try
                Dim tmpToolBarDS As DataSet
                Dim tmpToolBarDV As DataView
                Dim tmpToolBarDRV As DataRowView
                tmpToolBarDS = GetToolBarDS(PortalID)
                ' If GetToolBarDS returns a DataSet with no tables, Tables(0) throws and the Catch
                ' returns Nothing.
                tmpToolBarDV = New DataView(tmpToolBarDS.Tables(0))
                If tmpToolBarDV.Count > 0 Then
                    ' VB array bounds are inclusive upper indexes, so Count - 1 gives exactly one
                    ' slot per row. For example, 3 rows give slots 0 to 2.
                    Dim aryToolBar(tmpToolBarDV.Count - 1) As ToolBar
                    Dim counter As Integer = 0
                    For Each tmpToolBarDRV In tmpToolBarDV
                        ' The arguments are positional, so their order must match the ToolBar
                        ' constructor exactly, including LastUpdated in eighth place, which the
                        ' save path never sends.
                        aryToolBar(counter) = New ToolBar(tmpToolBarDRV("IDToolBar"), tmpToolBarDRV("CreatedByUsersID"), tmpToolBarDRV("CreatedDate"), tmpToolBarDRV("Title"), tmpToolBarDRV("PortalID"), tmpToolBarDRV("Release"), tmpToolBarDRV("AppendVars"), tmpToolBarDRV("LastUpdated"), tmpToolBarDRV("Alignment"), tmpToolBarDRV("CauseValiation"), tmpToolBarDRV("DefaultISelectedCssDown"), tmpToolBarDRV("DefaultISelectedCssOver"), tmpToolBarDRV("DefaultGroupCss"), tmpToolBarDRV("DefaultGroupSelectedCss"), tmpToolBarDRV("DefaultItemCss"), tmpToolBarDRV("DefaultItemCssDown"), tmpToolBarDRV("DefaultItemCssOver"), tmpToolBarDRV("DefaultISelectCss"), tmpToolBarDRV("DefaultISelectCssDown"), tmpToolBarDRV("DefaultISelectCssOver"), tmpToolBarDRV("DefaultItemSpacing"), tmpToolBarDRV("DefaultTarget"), tmpToolBarDRV("FloatingAlignment"), tmpToolBarDRV("FloatingOffsetX"), tmpToolBarDRV("FloatingOffsetY"), tmpToolBarDRV("mHeight"), tmpToolBarDRV("HideSelectElements"), tmpToolBarDRV("HighlightExpandPath"), tmpToolBarDRV("HighlightSelectedPath"), tmpToolBarDRV("IsContextMenu"), tmpToolBarDRV("IsMovable"), tmpToolBarDRV("MenuData"), tmpToolBarDRV("MenuStyle"), tmpToolBarDRV("OffsetX"), tmpToolBarDRV("OffsetY"), tmpToolBarDRV("ShadowColor"), tmpToolBarDRV("ShadowEnabled"), tmpToolBarDRV("ShadowOffset"), tmpToolBarDRV("mWidth"), tmpToolBarDRV("CssClass"))
                        counter += 1
                    Next
                    Return aryToolBar
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try

        End Function


    End Class
End Namespace
