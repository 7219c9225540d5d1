' Reads, deletes and saves menu bar and menu item rows through SQL Server stored procedures. It
' relies on the class members mConnection, ThrowErrors, RaiseError, ExecuteReaderOrClose,
' ExecuteNonQueryAndClose, AddMenuItem and UpdateMenuItem. Each method builds its own
' SqlConnection and a StoredProcedure command, usually with one integer key parameter.
' SaveAllMenuItem hands each array element to SaveMenuItem, which chooses insert or update from
' the item's IDMenuItem. Every method with a Try block handles failures the same way: RaiseError
' when ThrowErrors is set, otherwise ExceptionManager.Publish, and then a fallback return value.
Imports beldaVan.Data.Base
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Data
Imports System.XML
Imports System.Data.SqlClient

Namespace Data

Partial Public Class MenuBarDB : Inherits beldaVan.Data.Base



    ''' <summary>
    ''' Returns a live SqlDataReader over the lgk_GetSingleMenuBar result rather than a materialised
    ''' object, so the caller reads the columns itself and is left holding the open reader.
    ''' </summary>
    Public Function GetSingleMenuBar(ByVal IDMenuBar As Integer) As SqlDataReader
        Try
        ' A new connection is built from mConnection on every call; no connection is shared
        ' between methods.
        Dim objConnection As New SqlConnection(mConnection)
     Dim objCommand As New SqlCommand("lgk_GetSingleMenuBar", objConnection)
        objCommand.CommandType = CommandType.StoredProcedure

        ' The size 4 matches the four-byte SQL int; the parameter name must match the procedure's
        ' declared parameter exactly.
        Dim parIDMenuBar As New SqlParameter("@IDMenuBar", SqlDbType.Int, 4)
        parIDMenuBar.Value = IDMenuBar
        objCommand.Parameters.Add(parIDMenuBar)

        ' The connection has to be open before the reader is executed, because
        ' ExecuteReaderOrClose receives only the command, which carries this connection.
        objConnection.Open()
        Return ExecuteReaderOrClose(objCommand)

        Catch ex As Exception
            ' With ThrowErrors set, the error goes to RaiseError; otherwise it is published and
            ' swallowed, and the caller sees Nothing.
            If ThrowErrors Then
           RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Nothing is the failure signal here, so callers must test for it before reading.
            Return Nothing
            End Try
    End Function

    ''' <summary>
    ''' Loads every row returned by lgk_GetMenuLinkDetails for one menu bar into a new DataSet, one
    ''' DataTable per result set.
    ''' </summary>
    Public Function GetMenuLinkDetailsDS(ByVal MenuBarID As Integer) As DataSet
        Dim objConnection As New SqlConnection(mConnection)
        ' The variable holds a SqlDataAdapter, not a command; its SelectCommand carries the
        ' procedure name and parameter.
        Dim objCommand As New SqlDataAdapter("lgk_GetMenuLinkDetails", objConnection)
        objCommand.SelectCommand.CommandType = CommandType.StoredProcedure
        Dim objDS As DataSet
        Dim parMenuBarID As New SqlParameter("@MenuBarID", SqlDbType.Int, 4)
        parMenuBarID.Value = MenuBarID
        objCommand.SelectCommand.Parameters.Add(parMenuBarID)
        objDS = New DataSet
        ' Fill opens a closed connection itself and closes it again when done, so no explicit Open
        ' is needed before it. This method has no Try block, so any database error propagates
        ' straight to the caller.
        objCommand.Fill(objDS)
        objConnection.Close()

        Return objDS
    End Function


    ''' <summary>
    ''' Deletes one menu item by key and reports True unless an exception was caught; a key that
    ''' matches no row still returns True, because no row count is checked.
    ''' </summary>
    Public Function DeleteMenuItem(ByVal IDMenuItem As Integer) As Boolean
        Dim success As Boolean = True
        Try

            Dim objConnection As New SqlConnection(mConnection)
            Dim objCommand As New SqlCommand("lgk_DeleteMenuItem", objConnection)
            objCommand.CommandType = CommandType.StoredProcedure

            Dim parIDMenuItem As New SqlParameter("@IDMenuItem", SqlDbType.Int, 4)
            parIDMenuItem.Value = IDMenuItem
            objCommand.Parameters.Add(parIDMenuItem)

            ' Opened here because ExecuteNonQueryAndClose receives only the command and runs it on
            ' this connection.
            objConnection.Open()
            ExecuteNonQueryAndClose(objCommand)


        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' False is only reached through the Catch block, and only if control comes back from
            ' the error branch.
            success = False
        End Try
        Return success
    End Function


    ''' <summary>
    ''' Saves each item in the array and returns how many saves reported a positive key. For
    ''' example, with three items where the second returns 0, the result is 2.
    ''' </summary>
    Public Function SaveAllMenuItem(ByRef objMenuItem() As Transport.MenuItem) As Integer
        ' -1 distinguishes a missing array from an empty one; an empty array skips the loop and
        ' returns 0.
        If objMenuItem Is Nothing Then Return -1
        Dim objSingleMenuItem As Transport.MenuItem
        Dim cnt As Integer = 0
        Try
            For Each objSingleMenuItem In objMenuItem
                    ' SaveMenuItem returns the item's key on success and 0 on failure, so only
                    ' successful saves are counted.
                    If SaveMenuItem(objSingleMenuItem) > 0 Then
                        cnt += 1
                    End If


            Next


        Catch ex As Exception
            ' An exception escaping SaveMenuItem ends the loop early; the items saved before it
            ' stay saved and are included in the returned count.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If

        End Try
        Return cnt
    End Function

   
    ''' <summary>
    ''' Reads one menu item row through lgk_GetSingleMenuItem and copies every column into a new
    ''' Transport.MenuItem, returning it or Nothing.
    ''' </summary>
    Public Function GetSingleMenuItemOBJ(ByVal IDMenuItem As Integer) As Transport.MenuItem
        Dim objMenuItem As Transport.MenuItem
        Try

            Dim objConnection As New SqlConnection(mConnection)
            Dim objCommand As New SqlCommand("lgk_GetSingleMenuItem", objConnection)
            objCommand.CommandType = CommandType.StoredProcedure

            Dim parIDMenuItem As New SqlParameter("@IDMenuItem", SqlDbType.Int, 4)
            parIDMenuItem.Value = IDMenuItem
            objCommand.Parameters.Add(parIDMenuItem)

            objConnection.Open()
            ' CommandBehavior.CloseConnection ties the connection's lifetime to the reader, so
            ' closing the reader in the Finally block also closes the connection.
            Dim objDataReader As SqlDataReader = objCommand.ExecuteReader(CommandBehavior.CloseConnection)
            Try

            ' Only the first row is read. If the procedure returns no row, objMenuItem is never
            ' assigned and the method returns it as it was declared.
            If Not objDataReader Is Nothing AndAlso objDataReader.Read() Then

                objMenuItem = New Transport.MenuItem
                ' Each column is looked up by name and converted with CType. A column missing from
                ' the result raises IndexOutOfRangeException, and a DBNull value raises
                ' InvalidCastException; either one sends control to the outer Catch, which
                ' discards the item.
                objMenuItem.IDMenuItem = CType(objDataReader("IDMenuItem"), Integer)
                objMenuItem.iName = CType(objDataReader("iName"), String)
                objMenuItem.Title = CType(objDataReader("Title"), String)
                objMenuItem.StartItemID = CType(objDataReader("StartItemID"), Integer)
                objMenuItem.ParentItemID = CType(objDataReader("ParentItemID"), Integer)
                objMenuItem.Sort = CType(objDataReader("Sort"), Integer)
                objMenuItem.AppendVars = CType(objDataReader("AppendVars"), String)
                objMenuItem.tabType = CType(objDataReader("tabType"), Integer)
                objMenuItem.tabItemID = CType(objDataReader("tabItemID"), Integer)
                objMenuItem.Selected = CType(objDataReader("Selected"), Integer)
                objMenuItem.Internal = CType(objDataReader("Internal"), Boolean)
                objMenuItem.TabID = CType(objDataReader("TabID"), Integer)
                objMenuItem.ElementsID = CType(objDataReader("ElementsID"), Integer)
                objMenuItem.PortalID = CType(objDataReader("PortalID"), Integer)
                objMenuItem.EnableCounts = CType(objDataReader("EnableCounts"), Integer)
                objMenuItem.spCountType = CType(objDataReader("spCountType"), String)
                objMenuItem.AuthorizedRoles = CType(objDataReader("AuthorizedRoles"), String)
                objMenuItem.Release = CType(objDataReader("Release"), Integer)
                ' LastUpdated is read here but is not among the arguments that SaveMenuItem passes
                ' to AddMenuItem or UpdateMenuItem.
                objMenuItem.LastUpdated = CType(objDataReader("LastUpdated"), Date)
                objMenuItem.RequireLogin = CType(objDataReader("RequireLogin"), Integer)
                objMenuItem.ShowTitle = CType(objDataReader("ShowTitle"), Boolean)
                objMenuItem.ShowImage = CType(objDataReader("ShowImage"), Boolean)
                objMenuItem.gChildSelectedCss = CType(objDataReader("gChildSelectedCss"), String)
                objMenuItem.gExpandDirection = CType(objDataReader("gExpandDirection"), Integer)
                objMenuItem.gExpandEffect = CType(objDataReader("gExpandEffect"), Integer)
                objMenuItem.gExpandOffsetX = CType(objDataReader("gExpandOffsetX"), Integer)
                objMenuItem.gExpandOffsetY = CType(objDataReader("gExpandOffsetY"), Integer)
                objMenuItem.gOrientation = CType(objDataReader("gOrientation"), Integer)
                objMenuItem.iChildExpandedCss = CType(objDataReader("iChildExpandedCss"), String)
                objMenuItem.iChildExpandedImage = CType(objDataReader("iChildExpandedImage"), String)
                objMenuItem.iChildExpandedLIcon = CType(objDataReader("iChildExpandedLIcon"), String)
                objMenuItem.iChildExpandedRIcon = CType(objDataReader("iChildExpandedRIcon"), String)
                objMenuItem.iChildSelectedCss = CType(objDataReader("iChildSelectedCss"), String)
                objMenuItem.iChildSelectedCssDown = CType(objDataReader("iChildSelectedCssDown"), String)
                objMenuItem.iChildSelectedCssOver = CType(objDataReader("iChildSelectedCssOver"), String)
                objMenuItem.iChildSelectedImage = CType(objDataReader("iChildSelectedImage"), String)
                objMenuItem.iChildSelectedImageDown = CType(objDataReader("iChildSelectedImageDown"), String)
                objMenuItem.iChildSelectedImageOver = CType(objDataReader("iChildSelectedImageOver"), String)
                objMenuItem.iChildRSelectedIcon = CType(objDataReader("iChildRSelectedIcon"), String)
                objMenuItem.iChildRSelectedIconDown = CType(objDataReader("iChildRSelectedIconDown"), String)
                objMenuItem.iChildRSelectedIconOver = CType(objDataReader("iChildRSelectedIconOver"), String)
                objMenuItem.iChildLSelectedIcon = CType(objDataReader("iChildLSelectedIcon"), String)
                objMenuItem.iChildLSelectedIconDown = CType(objDataReader("iChildLSelectedIconDown"), String)
                objMenuItem.iChildLSelectedIconOver = CType(objDataReader("iChildLSelectedIconOver"), String)
                objMenuItem.gCss = CType(objDataReader("gCss"), String)
                objMenuItem.gHeight = CType(objDataReader("gHeight"), String)
                objMenuItem.GroupID = CType(objDataReader("GroupID"), String)
                objMenuItem.gItemSpacing = CType(objDataReader("gItemSpacing"), Integer)
                objMenuItem.gSelectedCss = CType(objDataReader("gSelectedCss"), String)
                objMenuItem.gWidth = CType(objDataReader("gWidth"), String)
                objMenuItem.iAlt = CType(objDataReader("iAlt"), String)
                objMenuItem.iCausesValidation = CType(objDataReader("iCausesValidation"), Boolean)
                objMenuItem.iClientSideOnClick = CType(objDataReader("iClientSideOnClick"), String)
                objMenuItem.iCss = CType(objDataReader("iCss"), String)
                objMenuItem.iCssDown = CType(objDataReader("iCssDown"), String)
                objMenuItem.iCssOver = CType(objDataReader("iCssOver"), String)
                objMenuItem.iHeight = CType(objDataReader("iHeight"), String)
                objMenuItem.iID = CType(objDataReader("iID"), String)
                objMenuItem.iImage = CType(objDataReader("iImage"), String)
                objMenuItem.iImageDown = CType(objDataReader("iImageDown"), String)
                objMenuItem.iImageOver = CType(objDataReader("iImageOver"), String)
                objMenuItem.iIsDisabled = CType(objDataReader("iIsDisabled"), Boolean)
                objMenuItem.iItemType = CType(objDataReader("iItemType"), Integer)
                objMenuItem.iShortCut = CType(objDataReader("iShortCut"), String)
                objMenuItem.iLIcon = CType(objDataReader("iLIcon"), String)
                objMenuItem.iLIconDown = CType(objDataReader("iLIconDown"), String)
                objMenuItem.iLIconOver = CType(objDataReader("iLIconOver"), String)
                objMenuItem.iLIconWidth = CType(objDataReader("iLIconWidth"), Integer)
                objMenuItem.iLIconHeight = CType(objDataReader("iLIconHeight"), Integer)
                objMenuItem.iRIcon = CType(objDataReader("iRIcon"), String)
                objMenuItem.iRIconDown = CType(objDataReader("iRIconDown"), String)
                objMenuItem.iRIconOver = CType(objDataReader("iRIconOver"), String)
                objMenuItem.iRIconWidth = CType(objDataReader("iRIconWidth"), Integer)
                objMenuItem.iRIconHeight = CType(objDataReader("iRIconHeight"), Integer)
                objMenuItem.NoWrap = CType(objDataReader("NoWrap"), Boolean)
                objMenuItem.iSearchText = CType(objDataReader("iSearchText"), String)
                objMenuItem.iSCss = CType(objDataReader("iSCss"), String)
                objMenuItem.iSCssDown = CType(objDataReader("iSCssDown"), String)
                objMenuItem.iSCssOver = CType(objDataReader("iSCssOver"), String)
                objMenuItem.iSImage = CType(objDataReader("iSImage"), String)
                objMenuItem.iSImageDown = CType(objDataReader("iSImageDown"), String)
                objMenuItem.iSImageOver = CType(objDataReader("iSImageOver"), String)
                objMenuItem.iSLIcon = CType(objDataReader("iSLIcon"), String)
                objMenuItem.iSLIconDown = CType(objDataReader("iSLIconDown"), String)
                objMenuItem.iSLIconOver = CType(objDataReader("iSLIconOver"), String)
                objMenuItem.iSRIcon = CType(objDataReader("iSRIcon"), String)
                objMenuItem.iSRIconDown = CType(objDataReader("iSRIconDown"), String)
                objMenuItem.iSRIconOver = CType(objDataReader("iSRIconOver"), String)
                objMenuItem.iTextAlign = CType(objDataReader("iTextAlign"), Integer)
                objMenuItem.iURL = CType(objDataReader("iURL"), String)
                objMenuItem.iURLTarget = CType(objDataReader("iURLTarget"), String)
                objMenuItem.iWidth = CType(objDataReader("iWidth"), String)
            End If
            Finally
            ' This runs before the outer Catch, so the reader and its connection are closed even
            ' when a column conversion fails partway through.
            If Not objDataReader Is Nothing Then objDataReader.Close()
            End Try
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Any failure, including one halfway through filling the fields, returns Nothing
            ' rather than a partly filled item.
            objMenuItem = Nothing
        End Try
        Return objMenuItem
    End Function

    ''' <summary>
    ''' Returns the same procedure result as GetSingleMenuItemOBJ, but as an untyped DataSet for
    ''' callers that bind or inspect tables directly.
    ''' </summary>
    Public Function GetSingleMenuItemDS(ByVal IDMenuItem As Integer) As DataSet

        Try
            Dim objConnection As New SqlConnection(mConnection)
            Dim objCommand As New SqlDataAdapter("lgk_GetSingleMenuItem", objConnection)
            objCommand.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim objDS As DataSet
            Dim parIDMenuItem As New SqlParameter("@IDMenuItem", SqlDbType.Int, 4)
            parIDMenuItem.Value = IDMenuItem
            objCommand.SelectCommand.Parameters.Add(parIDMenuItem)
            objDS = New DataSet
            objCommand.Fill(objDS)
            objConnection.Close()
            Return objDS
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' On failure, the method returns a DataSet with a single empty table named "blank", so
            ' callers can use Tables(0) without a null check; they must check its row count
            ' instead.
            Dim objBlankDis As New DataSet
            objBlankDis.Tables.Add(New DataTable("blank"))
            Return objBlankDis
        End Try
    End Function

    ''' <summary>
    ''' Inserts a new item or updates an existing one, returning its key on success and 0 on failure
    ''' or when the item is Nothing.
    ''' </summary>
    Public Function SaveMenuItem(ByRef objMenuItem As Transport.MenuItem) As Integer
        Dim ReturnVar As Integer = 0
        If objMenuItem Is Nothing Then Return ReturnVar

        Try
            ' A key of zero or below means the item is not yet in the database. For example,
            ' IDMenuItem = 0 goes to AddMenuItem, while IDMenuItem = 12 goes to UpdateMenuItem.
            If objMenuItem.IDMenuItem <= 0 Then

                ' The arguments are positional and must keep the same order as AddMenuItem's
                ' parameters; adding a field to MenuItem means changing this call, the update call
                ' and the reader mapping together.
                ReturnVar = AddMenuItem(objMenuItem.iName, objMenuItem.Title, objMenuItem.StartItemID, objMenuItem.ParentItemID, objMenuItem.Sort, objMenuItem.AppendVars, objMenuItem.tabType, objMenuItem.tabItemID, objMenuItem.Selected, objMenuItem.Internal, objMenuItem.TabID, objMenuItem.ElementsID, objMenuItem.PortalID, objMenuItem.EnableCounts, objMenuItem.spCountType, objMenuItem.AuthorizedRoles, objMenuItem.Release, objMenuItem.RequireLogin, objMenuItem.ShowTitle, objMenuItem.ShowImage, objMenuItem.gChildSelectedCss, objMenuItem.gExpandDirection, objMenuItem.gExpandEffect, objMenuItem.gExpandOffsetX, objMenuItem.gExpandOffsetY, objMenuItem.gOrientation, objMenuItem.iChildExpandedCss, objMenuItem.iChildExpandedImage, objMenuItem.iChildExpandedLIcon, objMenuItem.iChildExpandedRIcon, objMenuItem.iChildSelectedCss, objMenuItem.iChildSelectedCssDown, objMenuItem.iChildSelectedCssOver, objMenuItem.iChildSelectedImage, objMenuItem.iChildSelectedImageDown, objMenuItem.iChildSelectedImageOver, objMenuItem.iChildRSelectedIcon, objMenuItem.iChildRSelectedIconDown, objMenuItem.iChildRSelectedIconOver, objMenuItem.iChildLSelectedIcon, objMenuItem.iChildLSelectedIconDown, objMenuItem.iChildLSelectedIconOver, objMenuItem.gCss, objMenuItem.gHeight, objMenuItem.GroupID, objMenuItem.gItemSpacing, objMenuItem.gSelectedCss, objMenuItem.gWidth, objMenuItem.iAlt, objMenuItem.iCausesValidation, objMenuItem.iClientSideOnClick, objMenuItem.iCss, objMenuItem.iCssDown, objMenuItem.iCssOver, objMenuItem.iHeight, objMenuItem.iID, objMenuItem.iImage, objMenuItem.iImageDown, objMenuItem.iImageOver, objMenuItem.iIsDisabled, objMenuItem.iItemType, objMenuItem.iShortCut, objMenuItem.iLIcon, objMenuItem.iLIconDown, objMenuItem.iLIconOver, objMenuItem.iLIconWidth, objMenuItem.iLIconHeight, objMenuItem.iRIcon, objMenuItem.iRIconDown, objMenuItem.iRIconOver, objMenuItem.iRIconWidth, objMenuItem.iRIconHeight, objMenuItem.NoWrap, objMenuItem.iSearchText, objMenuItem.iSCss, objMenuItem.iSCssDown, objMenuItem.iSCssOver, objMenuItem.iSImage, objMenuItem.iSImageDown, objMenuItem.iSImageOver, objMenuItem.iSLIcon, objMenuItem.iSLIconDown, objMenuItem.iSLIconOver, objMenuItem.iSRIcon, objMenuItem.iSRIconDown, objMenuItem.iSRIconOver, objMenuItem.iTextAlign, objMenuItem.iURL, objMenuItem.iURLTarget, objMenuItem.iWidth)
                ' The value returned by AddMenuItem is written back as the item's key. If
                ' AddMenuItem returns 57, the item's IDMenuItem becomes 57, so a second save of
                ' the same item takes the update branch.
                objMenuItem.IDMenuItem = ReturnVar

            Else 

                ' The update passes the existing key first, followed by the same field list in the
                ' same order as the insert.
                Dim resultBoolean As Boolean = UpdateMenuItem(objMenuItem.IDMenuItem, objMenuItem.iName, objMenuItem.Title, objMenuItem.StartItemID, objMenuItem.ParentItemID, objMenuItem.Sort, objMenuItem.AppendVars, objMenuItem.tabType, objMenuItem.tabItemID, objMenuItem.Selected, objMenuItem.Internal, objMenuItem.TabID, objMenuItem.ElementsID, objMenuItem.PortalID, objMenuItem.EnableCounts, objMenuItem.spCountType, objMenuItem.AuthorizedRoles, objMenuItem.Release, objMenuItem.RequireLogin, objMenuItem.ShowTitle, objMenuItem.ShowImage, objMenuItem.gChildSelectedCss, objMenuItem.gExpandDirection, objMenuItem.gExpandEffect, objMenuItem.gExpandOffsetX, objMenuItem.gExpandOffsetY, objMenuItem.gOrientation, objMenuItem.iChildExpandedCss, objMenuItem.iChildExpandedImage, objMenuItem.iChildExpandedLIcon, objMenuItem.iChildExpandedRIcon, objMenuItem.iChildSelectedCss, objMenuItem.iChildSelectedCssDown, objMenuItem.iChildSelectedCssOver, objMenuItem.iChildSelectedImage, objMenuItem.iChildSelectedImageDown, objMenuItem.iChildSelectedImageOver, objMenuItem.iChildRSelectedIcon, objMenuItem.iChildRSelectedIconDown, objMenuItem.iChildRSelectedIconOver, objMenuItem.iChildLSelectedIcon, objMenuItem.iChildLSelectedIconDown, objMenuItem.iChildLSelectedIconOver, objMenuItem.gCss, objMenuItem.gHeight, objMenuItem.GroupID, objMenuItem.gItemSpacing, objMenuItem.gSelectedCss, objMenuItem.gWidth, objMenuItem.iAlt, objMenuItem.iCausesValidation, objMenuItem.iClientSideOnClick, objMenuItem.iCss, objMenuItem.iCssDown, objMenuItem.iCssOver, objMenuItem.iHeight, objMenuItem.iID, objMenuItem.iImage, objMenuItem.iImageDown, objMenuItem.iImageOver, objMenuItem.iIsDisabled, objMenuItem.iItemType, objMenuItem.iShortCut, objMenuItem.iLIcon, objMenuItem.iLIconDown, objMenuItem.iLIconOver, objMenuItem.iLIconWidth, objMenuItem.iLIconHeight, objMenuItem.iRIcon, objMenuItem.iRIconDown, objMenuItem.iRIconOver, objMenuItem.iRIconWidth, objMenuItem.iRIconHeight, objMenuItem.NoWrap, objMenuItem.iSearchText, objMenuItem.iSCss, objMenuItem.iSCssDown, objMenuItem.iSCssOver, objMenuItem.iSImage, objMenuItem.iSImageDown, objMenuItem.iSImageOver, objMenuItem.iSLIcon, objMenuItem.iSLIconDown, objMenuItem.iSLIconOver, objMenuItem.iSRIcon, objMenuItem.iSRIconDown, objMenuItem.iSRIconOver, objMenuItem.iTextAlign, objMenuItem.iURL, objMenuItem.iURLTarget, objMenuItem.iWidth)
                ' A False result leaves ReturnVar at 0, which SaveAllMenuItem does not count as a
                ' success.
                If resultBoolean Then
                    ReturnVar = objMenuItem.IDMenuItem
                End If
            End If

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Zero is reset here so that an exception thrown after AddMenuItem had returned a key
            ' still reports failure.
            ReturnVar = 0


        End Try
        Return ReturnVar

    End Function



   
End Class
End Namespace
