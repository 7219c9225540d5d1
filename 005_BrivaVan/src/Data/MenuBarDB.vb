' Reads, saves and deletes menu bar records through SQL Server stored procedures, copying each
' column into or out of a MenuBar object field by field. The constructor validates a license
' through LicenseManager, and the instance holds it until Dispose releases it. Each data method
' builds its own connection from mConnection. On failure, each one hands the exception to
' RaiseError when ThrowErrors is set, or publishes it through ExceptionManager otherwise, and then
' returns a fallback value. SaveAllMenuBar drives SaveMenuBar, which picks insert or update from
' the ID, and GetMenuBarOBJ turns rows from GetMenuBarDS into an array.
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Data
Imports BrivaVan.Transport
Imports System.ComponentModel
Imports System.Data.SqlClient

Namespace Data
<LicenseProvider(GetType(Xheo.Licensing.ExtendedLicenseProvider))> _
Partial Public Class MenuBarDB
    Inherits Base


    ''' <summary>
    ''' Set in the constructor from LicenseManager.Validate; Dispose disposes it and resets it to
    ''' Nothing.
    ''' </summary>
    Private _license As License = Nothing
    Private objPageUtils As beldaVan.Support.Utilities


#Region " Component Designer generated code "


    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    Protected Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Only the disposing path releases the license, and the Nothing check means a second
        ' Dispose call skips it instead of disposing twice.
        If disposing Then
            If Not (_license Is Nothing) Then
                _license.Dispose()
                _license = Nothing
            End If
        End If
    End Sub

#End Region

#Region "Base Menu Implementation"

    ''' <summary>
    ''' theConnection goes to the base constructor; the methods below open connections from the
    ''' inherited mConnection.
    ''' </summary>
    Public Sub New(ByVal theConnection As String)
        MyBase.New(theConnection)

        ' LicenseManager.Validate throws a LicenseException when no valid license is granted, so
        ' the object is never constructed without one.
        _license = LicenseManager.Validate(GetType(MenuBarDB), Me)

    End Sub

    Private _AppendPath As String = ""
    Private parentHash As Hashtable

    Private SelectedToolID As Integer = 0

#End Region

#Region "Save/Delete Menu Bas (and submithods)"

    ''' <summary>
    ''' Returns True whenever no exception occurs; the stored procedure's row count is not checked,
    ''' so deleting an ID that does not exist still reports True.
    ''' </summary>
    Public Function DeleteMenuBar(ByVal IDMenuBar As Integer) As Boolean
        Dim blnReturn As Boolean = True
        Try
            Dim oConn As New SqlConnection(mConnection)
            Dim oCmd As New SqlCommand("lgk_DeleteMenuBar", oConn)
            oCmd.CommandType = CommandType.StoredProcedure
            'Add Parameters
            Dim pIDMenuBar As New SqlParameter("@IDMenuBar", SqlDbType.Int, 4)
            pIDMenuBar.Value = IDMenuBar
            oCmd.Parameters.Add(pIDMenuBar)

            ' The connection is opened here so the command can run inside ExecuteNonQueryAndClose.
            oConn.Open()
            ExecuteNonQueryAndClose(oCmd)
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' If RaiseError returns instead of throwing, this still makes the caller see False.
            blnReturn = False
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' Returns -1 for a Nothing array, otherwise the number of elements SaveMenuBar saved. For
    ''' example, three bars where one update fails give 2, and an empty array gives 0.
    ''' </summary>
    Public Function SaveAllMenuBar(ByRef objMenuBar() As MenuBar) As Integer
        If objMenuBar Is Nothing Then
            Return -1
        End If

        Dim intCnt As Integer = 0

        Dim oMenuBar As MenuBar

        ' An exception reaching the outer Catch ends the loop, so later elements are not saved and
        ' the count reached so far is returned.
        Try
            Dim i As Integer
            For i = 0 To objMenuBar.Length - 1

                oMenuBar = objMenuBar(i)

                Dim intReturn As Integer = SaveMenuBar(oMenuBar)
                ' SaveMenuBar returns the new ID for an insert, the existing ID for a successful
                ' update and 0 on failure, so any positive value counts as a save.
                If intReturn > 0 Then
                    intCnt = intCnt + 1

                End If
            Next

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try

        Return intCnt


    End Function

    ''' <summary>
    ''' Returns Nothing when no row matches the ID or when any step fails; only the first row the
    ''' procedure returns is read.
    ''' </summary>
    Public Function GetSingleMenuBarOBJ(ByVal IDMenuBar As Integer) As MenuBar
        Dim objReturn As MenuBar

        Try
            Dim oConn As New SqlConnection(mConnection)
            Dim oCmd As New SqlCommand("lgk_GetSingleMenuBar", oConn)
            oCmd.CommandType = CommandType.StoredProcedure
            'Add Parameters
            Dim pIDMenuBar As New SqlParameter("@IDMenuBar", SqlDbType.Int, 4)
            pIDMenuBar.Value = IDMenuBar
            oCmd.Parameters.Add(pIDMenuBar)

            oConn.Open()

            ' CloseConnection ties oConn to the reader, so closing the reader in the Finally block
            ' also closes the connection.
            Dim ord As SqlDataReader = oCmd.ExecuteReader(CommandBehavior.CloseConnection)
            Try

            If Not ord Is Nothing AndAlso ord.Read Then

                ' Every column is converted with CType, so a DBNull in any column or a missing
                ' column name throws. The whole read then ends in the Catch and returns Nothing
                ' rather than a partly filled object.
                objReturn = New MenuBar

                objReturn.IDMenuBar = CType(ord.Item("IDMenuBar"), Integer)
                objReturn.CreatedByUsersID = CType(ord.Item("CreatedByUsersID"), Integer)
                objReturn.CreatedDate = CType(ord.Item("CreatedDate"), Date)
                objReturn.Title = CType(ord.Item("Title"), String)
                objReturn.StartItemID = CType(ord.Item("StartItemID"), Integer)
                objReturn.PortalID = CType(ord.Item("PortalID"), Integer)
                objReturn.Release = CType(ord.Item("Release"), Integer)
                objReturn.AppendVars = CType(ord.Item("AppendVars"), String)
                objReturn.LastUpdated = CType(ord.Item("LastUpdated"), Date)
                objReturn.Alignment = CType(ord.Item("Alignment"), Integer)
                objReturn.CauseValiation = CType(ord.Item("CauseValiation"), Boolean)
                objReturn.DefaultGChildSelectedCss = CType(ord.Item("DefaultGChildSelectedCss"), String)
                objReturn.DefaultIChildExpandedCss = CType(ord.Item("DefaultIChildExpandedCss"), String)
                objReturn.DefaultIChildSelectedCss = CType(ord.Item("DefaultIChildSelectedCss"), String)
                objReturn.DefaultISelectedCssDown = CType(ord.Item("DefaultISelectedCssDown"), String)
                objReturn.DefaultISelectedCssOver = CType(ord.Item("DefaultISelectedCssOver"), String)
                objReturn.DefaultGroupCss = CType(ord.Item("DefaultGroupCss"), String)
                objReturn.DefaultGroupSelectedCss = CType(ord.Item("DefaultGroupSelectedCss"), String)
                objReturn.DefaultItemCss = CType(ord.Item("DefaultItemCss"), String)
                objReturn.DefaultItemCssDown = CType(ord.Item("DefaultItemCssDown"), String)
                objReturn.DefaultItemCssOver = CType(ord.Item("DefaultItemCssOver"), String)
                objReturn.DefaultISelectCss = CType(ord.Item("DefaultISelectCss"), String)
                objReturn.DefaultISelectCssDown = CType(ord.Item("DefaultISelectCssDown"), String)
                objReturn.DefaultISelectCssOver = CType(ord.Item("DefaultISelectCssOver"), String)
                objReturn.DefaultItemSpacing = CType(ord.Item("DefaultItemSpacing"), Integer)
                objReturn.DefaultTarget = CType(ord.Item("DefaultTarget"), String)
                objReturn.EffectDuration = CType(ord.Item("EffectDuration"), Integer)
                objReturn.ExpandDelay = CType(ord.Item("ExpandDelay"), Integer)
                objReturn.ExpandEffect = CType(ord.Item("ExpandEffect"), Integer)
                objReturn.FloatingAlignment = CType(ord.Item("FloatingAlignment"), Integer)
                objReturn.FloatingOffsetX = CType(ord.Item("FloatingOffsetX"), Integer)
                objReturn.FloatingOffsetY = CType(ord.Item("FloatingOffsetY"), Integer)
                objReturn.mHeight = CType(ord.Item("mHeight"), String)
                objReturn.HideSelectElements = CType(ord.Item("HideSelectElements"), Boolean)
                objReturn.HighlightExpandPath = CType(ord.Item("HighlightExpandPath"), Boolean)
                objReturn.HighlightSelectedPath = CType(ord.Item("HighlightSelectedPath"), Boolean)
                objReturn.IsContextMenu = CType(ord.Item("IsContextMenu"), Boolean)
                objReturn.IsMovable = CType(ord.Item("IsMovable"), Boolean)
                objReturn.MenuData = CType(ord.Item("MenuData"), String)
                objReturn.MenuStyle = CType(ord.Item("MenuStyle"), Integer)
                objReturn.OffsetX = CType(ord.Item("OffsetX"), Integer)
                objReturn.OffsetY = CType(ord.Item("OffsetY"), Integer)
                objReturn.ShadowColor = CType(ord.Item("ShadowColor"), String)
                objReturn.ShadowEnabled = CType(ord.Item("ShadowEnabled"), Boolean)
                objReturn.ShadowOffset = CType(ord.Item("ShadowOffset"), Integer)
                objReturn.mWidth = CType(ord.Item("mWidth"), String)
                objReturn.CssClass = CType(ord.Item("CssClass"), String)

            End If

            Finally
                ' Runs even when a conversion above throws, so the reader and its connection are
                ' closed before the Catch handles the error.
                If Not ord Is Nothing Then
                    ord.Close()
                End If
            End Try
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Cleared so a failure part way through mapping never returns a partly filled object.
            objReturn = Nothing
        End Try
        Return objReturn
    End Function

    ''' <summary>
    ''' Uses the same stored procedure as GetSingleMenuBarOBJ but returns the raw DataSet;
    ''' SqlDataAdapter.Fill opens and closes the connection itself when it starts closed.
    ''' </summary>
    Public Function GetSingleMenuBarDS(ByVal IDMenuBar As Integer) As DataSet
        Try
            Dim oConn As New SqlConnection(mConnection)
            Dim oCmd As New SqlDataAdapter("lgk_GetSingleMenuBar", oConn)
            oCmd.SelectCommand.CommandType = CommandType.StoredProcedure
            'Add Parameters
            Dim pIDMenuBar As New SqlParameter("@IDMenuBar", SqlDbType.Int, 4)
            pIDMenuBar.Value = IDMenuBar
            oCmd.SelectCommand.Parameters.Add(pIDMenuBar)
            'Populate DataSet
            Dim oDs As New DataSet
            oCmd.Fill(oDs)

            oConn.Close()

            Return oDs
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' On failure the caller still gets a DataSet holding one empty table named "blank", so
            ' code that reads Tables(0) finds a table with no rows instead of failing.
            Dim oReturn As New DataSet()
            oReturn.Tables.Add(New DataTable("blank"))
            Return oReturn

        End Try

    End Function


    ''' <summary>
    ''' An IDMenuBar of zero or less means a new record and goes to AddMenuBar; any positive ID goes
    ''' to UpdateMenuBar. A Nothing argument returns 0 without touching the database. For example,
    ''' ID 0 with AddMenuBar returning 57 sets the ID to 57 and returns 57, and ID 12 with a
    ''' successful update returns 12. LastUpdated is passed to neither call.
    ''' </summary>
    Public Function SaveMenuBar(ByRef objMenuBar As MenuBar) As Integer
        Dim intReturn As Integer = 0

        If objMenuBar Is Nothing Then
            Return intReturn
        End If

        Try
            If objMenuBar.IDMenuBar <= 0 Then
                'Save New
                intReturn = AddMenuBar(objMenuBar.CreatedByUsersID, objMenuBar.CreatedDate, objMenuBar.Title, objMenuBar.StartItemID, objMenuBar.PortalID, objMenuBar.Release, objMenuBar.AppendVars, objMenuBar.Alignment, objMenuBar.CauseValiation, objMenuBar.DefaultGChildSelectedCss, objMenuBar.DefaultIChildExpandedCss, objMenuBar.DefaultIChildSelectedCss, objMenuBar.DefaultISelectedCssDown, objMenuBar.DefaultISelectedCssOver, objMenuBar.DefaultGroupCss, objMenuBar.DefaultGroupSelectedCss, objMenuBar.DefaultItemCss, objMenuBar.DefaultItemCssDown, objMenuBar.DefaultItemCssOver, objMenuBar.DefaultISelectCss, objMenuBar.DefaultISelectCssDown, objMenuBar.DefaultISelectCssOver, objMenuBar.DefaultItemSpacing, objMenuBar.DefaultTarget, objMenuBar.EffectDuration, objMenuBar.ExpandDelay, objMenuBar.ExpandEffect, objMenuBar.FloatingAlignment, objMenuBar.FloatingOffsetX, objMenuBar.FloatingOffsetY, objMenuBar.mHeight, objMenuBar.HideSelectElements, objMenuBar.HighlightExpandPath, objMenuBar.HighlightSelectedPath, objMenuBar.IsContextMenu, objMenuBar.IsMovable, objMenuBar.MenuData, objMenuBar.MenuStyle, objMenuBar.OffsetX, objMenuBar.OffsetY, objMenuBar.ShadowColor, objMenuBar.ShadowEnabled, objMenuBar.ShadowOffset, objMenuBar.mWidth, objMenuBar.CssClass)
                ' Written back through ByRef so the caller's object carries the new ID and a later
                ' save updates that record instead of inserting another.
                objMenuBar.IDMenuBar = intReturn
            Else
                'Update
                If UpdateMenuBar(objMenuBar.IDMenuBar, objMenuBar.CreatedByUsersID, objMenuBar.CreatedDate, objMenuBar.Title, objMenuBar.StartItemID, objMenuBar.PortalID, objMenuBar.Release, objMenuBar.AppendVars, objMenuBar.Alignment, objMenuBar.CauseValiation, objMenuBar.DefaultGChildSelectedCss, objMenuBar.DefaultIChildExpandedCss, objMenuBar.DefaultIChildSelectedCss, objMenuBar.DefaultISelectedCssDown, objMenuBar.DefaultISelectedCssOver, objMenuBar.DefaultGroupCss, objMenuBar.DefaultGroupSelectedCss, objMenuBar.DefaultItemCss, objMenuBar.DefaultItemCssDown, objMenuBar.DefaultItemCssOver, objMenuBar.DefaultISelectCss, objMenuBar.DefaultISelectCssDown, objMenuBar.DefaultISelectCssOver, objMenuBar.DefaultItemSpacing, objMenuBar.DefaultTarget, objMenuBar.EffectDuration, objMenuBar.ExpandDelay, objMenuBar.ExpandEffect, objMenuBar.FloatingAlignment, objMenuBar.FloatingOffsetX, objMenuBar.FloatingOffsetY, objMenuBar.mHeight, objMenuBar.HideSelectElements, objMenuBar.HighlightExpandPath, objMenuBar.HighlightSelectedPath, objMenuBar.IsContextMenu, objMenuBar.IsMovable, objMenuBar.MenuData, objMenuBar.MenuStyle, objMenuBar.OffsetX, objMenuBar.OffsetY, objMenuBar.ShadowColor, objMenuBar.ShadowEnabled, objMenuBar.ShadowOffset, objMenuBar.mWidth, objMenuBar.CssClass) Then intReturn = objMenuBar.IDMenuBar
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Any error gives 0, which SaveAllMenuBar treats as not saved.
            intReturn = 0
        End Try
        Return intReturn
    End Function

#End Region

    ''' <summary>
    ''' The default PortalID of -1 is passed straight to GetMenuBarDS. When the result has no rows,
    ''' the method returns Nothing instead of an empty array, so callers must test for Nothing
    ''' before using Length.
    ''' </summary>
    Public Function GetMenuBarOBJ(Optional ByVal PortalID As Integer = -1) As MenuBar()
        Try
            Dim ds As DataSet = GetMenuBarDS(PortalID)
            ' The DataView has no filter or sort, so the array keeps the row order of the table.
            Dim dv As New DataView(ds.Tables(0))
            If dv.Count > 0 Then
                ' VB array bounds are inclusive, so dv.Count - 1 sizes the array to exactly one
                ' slot per row; for example, 3 rows give indices 0 to 2.
                Dim objReturn(dv.Count - 1) As MenuBar
                Dim intCnt As Integer = 0

                Dim oRow As DataRowView
                For Each oRow In dv
                    ' The constructor arguments are positional and must follow the MenuBar
                    ' constructor's parameter order. Unlike the save path, this passes
                    ' LastUpdated. A DBNull in any column throws, and the Catch discards every row
                    ' read so far.
                    objReturn(intCnt) = New MenuBar(CType(oRow("IDMenuBar"), Integer), CType(oRow("CreatedByUsersID"), Integer), CType(oRow("CreatedDate"), Date), CType(oRow("Title"), String), CType(oRow("StartItemID"), Integer), CType(oRow("PortalID"), Integer), CType(oRow("Release"), Integer), CType(oRow("AppendVars"), String), CType(oRow("LastUpdated"), Date), CType(oRow("Alignment"), Integer), CType(oRow("CauseValiation"), Boolean), CType(oRow("DefaultGChildSelectedCss"), String), CType(oRow("DefaultIChildExpandedCss"), String), CType(oRow("DefaultIChildSelectedCss"), String), CType(oRow("DefaultISelectedCssDown"), String), CType(oRow("DefaultISelectedCssOver"), String), CType(oRow("DefaultGroupCss"), String), CType(oRow("DefaultGroupSelectedCss"), String), CType(oRow("DefaultItemCss"), String), CType(oRow("DefaultItemCssDown"), String), CType(oRow("DefaultItemCssOver"), String), CType(oRow("DefaultISelectCss"), String), CType(oRow("DefaultISelectCssDown"), String), CType(oRow("DefaultISelectCssOver"), String), CType(oRow("DefaultItemSpacing"), Integer), CType(oRow("DefaultTarget"), String), CType(oRow("EffectDuration"), Integer), CType(oRow("ExpandDelay"), Integer), CType(oRow("ExpandEffect"), Integer), CType(oRow("FloatingAlignment"), Integer), CType(oRow("FloatingOffsetX"), Integer), CType(oRow("FloatingOffsetY"), Integer), CType(oRow("mHeight"), String), CType(oRow("HideSelectElements"), Boolean), CType(oRow("HighlightExpandPath"), Boolean), CType(oRow("HighlightSelectedPath"), Boolean), CType(oRow("IsContextMenu"), Boolean), CType(oRow("IsMovable"), Boolean), CType(oRow("MenuData"), String), CType(oRow("MenuStyle"), Integer), CType(oRow("OffsetX"), Integer), CType(oRow("OffsetY"), Integer), CType(oRow("ShadowColor"), String), CType(oRow("ShadowEnabled"), Boolean), CType(oRow("ShadowOffset"), Integer), CType(oRow("mWidth"), String), CType(oRow("CssClass"), String))
                    intCnt = intCnt + 1
                Next

                Return objReturn
            Else
                Return Nothing
            End If
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Any failure, including one bad row, returns Nothing for the whole list.
            Return Nothing
        End Try
    End Function


End Class
End Namespace
