' Reads and writes popup bar records and popup state records in SQL Server, each through its own
' set of stored procedures. Single rows come back as an object, a DataSet or an open reader, and
' lists come back as a DataSet, a reader or an object array. Each Save method sits on top of Add
' and Update: an ID of zero or less means add, anything else means update, and SaveAll runs Save
' over the dirty items of an array. Every method that talks to the database builds its own
' SqlConnection from the inherited mConnection. Every failure follows the same path: RaiseError
' when ThrowErrors is set, ExceptionManager.Publish otherwise, then a fallback result. Building an
' instance requires a license from LicenseManager, which Dispose later releases.
Imports System.Data.SqlClient
Imports System.Web.HttpContext 

Imports beldaVan.Core.eaCommon

Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.Practices.EnterpriseLibrary.Configuration
Imports Microsoft.Practices.EnterpriseLibrary.Common

Imports System.Web
Imports System.Web.Security
Imports System.Xml.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.ComponentModel
Imports Xheo.Licensing

Imports beldaVan.Core

Imports BrivaVan.Transport

Namespace Data
#Region " Original PopupBarDB Class"

''' <summary>
''' The LicenseProvider attribute tells System.ComponentModel's LicenseManager which provider to
''' consult when a license for this class is validated.
''' </summary>
<LicenseProvider(GetType(ExtendedLicenseProvider))>
Public Class PopupBarDB
    Inherits beldaVan.Data.Base
    ''' <summary>
    ''' Holds the license granted in the constructor until Dispose releases it; it is Nothing before
    ''' construction completes and after disposal.
    ''' </summary>
    Private _license As License = Nothing

    ''' <summary>
    ''' Releases the license only on the managed-disposal path (disposing True). Resetting the field
    ''' to Nothing makes a second call skip the release instead of disposing the same license twice.
    ''' </summary>
    Protected Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If _license IsNot Nothing Then
                _license.Dispose()
                _license = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' The connection string goes to the base class first, because the data methods read it back
    ''' through the inherited mConnection. The license check runs afterwards.
    ''' </summary>
    Sub New(ByVal theConnection As String)

        MyBase.New(theConnection)

        ' LicenseManager.Validate throws a LicenseException when no valid license is granted, so
        ' construction fails before any data method can be reached. The returned License is kept
        ' for Dispose.
        _license = LicenseManager.Validate(GetType(StatusBarDB), Me)

    End Sub
#Region "PopupBar only"
    ''' <summary>
    ''' Deletes one popup bar row by ID through the delete procedure. A row that does not exist
    ''' still returns True, because only an exception turns the result False.
    ''' </summary>
    Function DeletePopupBar(ByVal IDPopupBar As Integer) As Boolean
        'Return Values istrue = everything worked
        '              false = something went wrong
        Dim IsSuccess As Boolean = True
        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_DeletePopupBar", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDPopupBar As New SqlParameter("@IDPopupBar", SqlDbType.Int, 4)
            paramIDPopupBar.Value = IDPopupBar
            myCommand.Parameters.Add(paramIDPopupBar)
            myConnection.Open()
            ' Nothing is read back from this command, so success here means only that no exception
            ' reached the Catch.
            ExecuteNonQueryAndClose(myCommand)

        Catch Ex As Exception
            ' This is the shared error path used by every method in the class. With ThrowErrors
            ' set, the exception goes to the inherited RaiseError. Otherwise it is published and
            ' swallowed. In either case, if control returns here, the method goes on to its
            ' fallback result.
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
            IsSuccess = False
        End Try
        Return IsSuccess
    End Function

    ''' <summary>
    ''' Passes a popup bar ID, a user ID and a customer ID to the check procedure and turns the
    ''' Release value it reports into a Boolean. The method never inspects a result set.
    ''' </summary>
    Function IsPopupBar(ByVal IDPopupBar As Integer, ByVal UsersID As Integer, ByVal CustomersID As Integer) As Boolean
        'Return Values is = ok
        '                false = not ok
        Dim blnReturnValue As Boolean = True

        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_IsPopupBar", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDPopupBar As New SqlParameter("@IDPopupBar", SqlDbType.Int, 4)
            paramIDPopupBar.Value = IDPopupBar
            myCommand.Parameters.Add(paramIDPopupBar)

            Dim paramUsersID As New SqlParameter("@UsersID", SqlDbType.int, 4)
            paramUsersID.Value = UsersID
            myCommand.Parameters.Add(paramUsersID)

            Dim paramCustomersID As New SqlParameter("@CustomersID", SqlDbType.int, 4)
            paramCustomersID.Value = CustomersID
            myCommand.Parameters.Add(paramCustomersID)

            ' Add output parameters
            Dim paramRelease As New SqlParameter("@Release", SqlDbType.int, 4)
            ' @Release is output-only, so the procedure fills it. Its value can be read only after
            ' the command has run.
            paramRelease.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(paramRelease)

            myConnection.Open()
            ' ExecuteNonQuery finishes the procedure, so the output parameter is populated by the
            ' time the connection is closed on the next line.
            myCommand.ExecuteNonQuery()
            myConnection.Close()

            ' Return value of parameters
            blnReturnValue = paramRelease.Value

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
            blnReturnValue = False
        End Try

        Return blnReturnValue
    End Function

    ''' <summary>
    ''' Saves every dirty popup bar in the array and returns how many saves reported a positive ID.
    ''' A Nothing array returns -1, which tells it apart from an array where nothing needed saving
    ''' (0).
    ''' </summary>
    Function SaveAllPopupBar(ByRef objPopupBar() As PopupBar) As Integer
        If objPopupBar Is Nothing Then Return -1

        Dim Ctr As Integer = 0
        Dim TempObjPopupBar As PopupBar

        Try
            For Each TempObjPopupBar In objPopupBar
                ' Clean items are skipped without a database call. For example, with three items
                ' of which two are dirty and one of those saves fails, the method returns 1.
                If TempObjPopupBar.IsDirty Then
                    '---SavePopupBar
                    If SavePopupBar(TempObjPopupBar) > 0 Then
                        Ctr = Ctr + 1
                    End If
                End If
            Next
        Catch ex As Exception
            ' An exception inside the loop stops the remaining items from being saved, and the
            ' count reached so far is still returned. A Nothing element in the array ends the loop
            ' the same way when its IsDirty is read.
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try

        Return Ctr
    End Function

    ''' <summary>
    ''' Loads one popup bar into a new PopupBar object, copying every column of the first returned
    ''' row by name. It returns Nothing both when no row matches and when an error is handled.
    ''' </summary>
    Function GetSinglePopupBarOBJ(ByVal IDPopupBar As Integer) As PopupBar
        Dim objPopupBar As PopupBar
        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_GetSinglePopupBar", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDPopupBar As New SqlParameter("@IDPopupBar", SqlDbType.Int, 4)
            paramIDPopupBar.Value = IDPopupBar
            myCommand.Parameters.Add(paramIDPopupBar)

            myConnection.Open()
            ' With CloseConnection, closing the reader also closes myConnection, so the Finally
            ' block below releases both.
            Dim dtrResult As SqlDataReader = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
            Try

            If Not dtrResult Is Nothing Then
                ' Only the first row is read; any further rows the procedure returns are ignored.
                ' If Read is False, objPopupBar keeps its default of Nothing.
                If dtrResult.Read Then
                    objPopupBar = New PopupBar
                    ' Each column is looked up by name. A column the procedure does not return
                    ' throws an IndexOutOfRangeException, which lands in the outer Catch and gives
                    ' Nothing.
                    objPopupBar.IDPopupBar = dtrResult("IDPopupBar")
                    objPopupBar.CreatedByUsersID = dtrResult("CreatedByUsersID")
                    objPopupBar.CreatedDate = dtrResult("CreatedDate")
                    objPopupBar.iName = dtrResult("iName")
                    objPopupBar.Title = dtrResult("Title")
                    objPopupBar.PortalID = dtrResult("PortalID")
                    objPopupBar.IsDocking = dtrResult("IsDocking")
                    objPopupBar.IsDragable = dtrResult("IsDragable")
                    objPopupBar.PopupAction = dtrResult("PopupAction")
                    objPopupBar.ShowTitle = dtrResult("ShowTitle")
                    objPopupBar.pWidth = dtrResult("pWidth")
                    objPopupBar.pHeight = dtrResult("pHeight")
                    objPopupBar.pOffsetX = dtrResult("pOffsetX")
                    objPopupBar.pOffsetY = dtrResult("pOffsetY")
                    objPopupBar.DelayedShow = dtrResult("DelayedShow")
                    objPopupBar.DelayedHide = dtrResult("DelayedHide")
                    objPopupBar.popupStyle = dtrResult("popupStyle")
                    objPopupBar.popupCss = dtrResult("popupCss")
                    objPopupBar.popSeed = dtrResult("popSeed")
                    objPopupBar.popRepeat = dtrResult("popRepeat")
                    objPopupBar.popType = dtrResult("popType")
                    objPopupBar.popItemID = dtrResult("popItemID")
                    objPopupBar.popInternal = dtrResult("popInternal")
                    objPopupBar.popTabID = dtrResult("popTabID")
                    objPopupBar.popElementsID = dtrResult("popElementsID")
                    objPopupBar.popPortalID = dtrResult("popPortalID")
                    objPopupBar.popURL = dtrResult("popURL")
                    objPopupBar.AppendVars = dtrResult("AppendVars")
                    objPopupBar.Message = dtrResult("Message")
                    objPopupBar.WindowMessage = dtrResult("WindowMessage")
                    objPopupBar.WindowScroll = dtrResult("WindowScroll")
                    objPopupBar.WindowSizeX = dtrResult("WindowSizeX")
                    objPopupBar.WindowSizeY = dtrResult("WindowSizeY")
                    objPopupBar.AuthorizedRoles = dtrResult("AuthorizedRoles")
                    objPopupBar.Release = dtrResult("Release")
                    objPopupBar.LastUpdated = dtrResult("LastUpdated")
                    objPopupBar.urlTarget = dtrResult("urlTarget")


                End If
            End If

            Finally
                ' This runs whether or not the copying above threw, so the reader and its
                ' connection are closed before the outer Catch sees any exception.
                If Not dtrResult Is Nothing Then
                    dtrResult.Close()
                End If
            End Try
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            objPopupBar = Nothing
        End Try
        Return objPopupBar
    End Function

    ''' <summary>
    ''' Runs the same single-row procedure as GetSinglePopupBarOBJ but returns the raw DataSet, so
    ''' callers get every column and row the procedure produces.
    ''' </summary>
    Function GetSinglePopupBarDS(ByVal IDPopupBar As Integer) As DataSet
        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlDataAdapter("lgk_GetSinglePopupBar", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDPopupBar As New SqlParameter("@IDPopupBar", SqlDbType.Int, 4)
            paramIDPopupBar.Value = IDPopupBar
            myCommand.SelectCommand.Parameters.Add(paramIDPopupBar)

            Dim myDataSet As New DataSet
            ' Fill opens the closed connection for the query itself, which is why no Open call
            ' comes before it.
            myCommand.Fill(myDataSet)
            myConnection.Close()

            Return myDataSet

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If

            ' On failure, callers get a DataSet with one empty table named "blank" instead of
            ' Nothing. Code that reads Tables(0) then sees zero rows rather than a null reference.
            Dim dtsException As New DataSet
            dtsException.Tables.Add(New DataTable("blank"))
            Return dtsException

        End Try

    End Function

    ''' <summary>
    ''' Chooses between add and update from the object's ID and returns the row's ID on success, or
    ''' 0. A Nothing object returns 0 at once, without any database call.
    ''' </summary>
    Function SavePopupBar(ByRef objPopupBar As PopupBar) As Integer
        'Return Values 
        '              > 0 = everything worked 
        '                  = 0 something went wrong
        Dim TheResult As Integer = 0
        If objPopupBar Is Nothing Then Return TheResult

        Try
            ' An ID of 0 or less marks a record that has never been stored. For example, a
            ' PopupBar with IDPopupBar 0 goes to AddPopupBar, while one with 42 goes to
            ' UpdatePopupBar.
            If objPopupBar.IDPopupBar <= 0 Then
                '-- this is a new object, adding
                TheResult = AddPopupBar(objPopupBar.CreatedByUsersID, objPopupBar.CreatedDate, objPopupBar.iName, objPopupBar.Title, objPopupBar.PortalID, objPopupBar.IsDocking, objPopupBar.IsDragable, objPopupBar.PopupAction, objPopupBar.ShowTitle, objPopupBar.pWidth, objPopupBar.pHeight, objPopupBar.pOffsetX, objPopupBar.pOffsetY, objPopupBar.DelayedShow, objPopupBar.DelayedHide, objPopupBar.popupStyle, objPopupBar.popupCss, objPopupBar.popSeed, objPopupBar.popRepeat, objPopupBar.popType, objPopupBar.popItemID, objPopupBar.popInternal, objPopupBar.popTabID, objPopupBar.popElementsID, objPopupBar.popPortalID, objPopupBar.popURL, objPopupBar.AppendVars, objPopupBar.Message, objPopupBar.WindowMessage, objPopupBar.WindowScroll, objPopupBar.WindowSizeX, objPopupBar.WindowSizeY, objPopupBar.AuthorizedRoles, objPopupBar.Release, objPopupBar.urlTarget)

                ' The new ID is written onto the object itself, so a later save of the same
                ' instance updates the row instead of adding another. If AddPopupBar fails it
                ' returns 0, so the object stays new and the next save tries the add again.
                objPopupBar.IDPopupBar = TheResult
            Else
                '-- this is an existing object, updating
                If UpdatePopupBar(objPopupBar.IDPopupBar, objPopupBar.CreatedByUsersID, objPopupBar.CreatedDate, objPopupBar.iName, objPopupBar.Title, objPopupBar.PortalID, objPopupBar.IsDocking, objPopupBar.IsDragable, objPopupBar.PopupAction, objPopupBar.ShowTitle, objPopupBar.pWidth, objPopupBar.pHeight, objPopupBar.pOffsetX, objPopupBar.pOffsetY, objPopupBar.DelayedShow, objPopupBar.DelayedHide, objPopupBar.popupStyle, objPopupBar.popupCss, objPopupBar.popSeed, objPopupBar.popRepeat, objPopupBar.popType, objPopupBar.popItemID, objPopupBar.popInternal, objPopupBar.popTabID, objPopupBar.popElementsID, objPopupBar.popPortalID, objPopupBar.popURL, objPopupBar.AppendVars, objPopupBar.Message, objPopupBar.WindowMessage, objPopupBar.WindowScroll, objPopupBar.WindowSizeX, objPopupBar.WindowSizeY, objPopupBar.AuthorizedRoles, objPopupBar.Release, objPopupBar.urlTarget) Then

                    ' UpdatePopupBar gives only True or False, so on success the existing ID
                    ' becomes the result. On failure TheResult stays 0.
                    TheResult = objPopupBar.IDPopupBar
                End If
            End If
            Return TheResult
        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Builds a PopupBar array from every row that GetPopupBarDS returns for the portal ID. The
    ''' default of -1 is passed through to the list procedure unchanged.
    ''' </summary>
    Function GetPopupBarOBJ(Optional ByVal PortalID As Integer = -1) As PopupBar()
        Try
            Dim valPopupBar As DataRowView
            Dim dstPopupBar As DataSet = GetPopupBarDS(PortalID)

            ' Tables(0) always exists here: on a database error, GetPopupBarDS still returns its
            ' one-table "blank" DataSet, which then yields zero rows.
            Dim dvwPopupBar As New DataView(dstPopupBar.Tables(0))
            If dvwPopupBar.Count > 0 Then
                ' VB array bounds are upper indexes, so Count - 1 gives exactly Count slots. For
                ' example, 3 rows make an array with indexes 0 to 2, and Ctr walks them in row
                ' order.
                Dim objPopupBar(dvwPopupBar.Count - 1) As PopupBar
                Dim Ctr As Integer = 0
                For Each valPopupBar In dvwPopupBar
                    ' The PopupBar constructor takes the 37 column values positionally. The order
                    ' of column names here has to match the order of that constructor's
                    ' parameters.
                    objPopupBar(Ctr) = New PopupBar(valPopupBar("IDPopupBar"), valPopupBar("CreatedByUsersID"), valPopupBar("CreatedDate"), valPopupBar("iName"), valPopupBar("Title"), valPopupBar("PortalID"), valPopupBar("IsDocking"), valPopupBar("IsDragable"), valPopupBar("PopupAction"), valPopupBar("ShowTitle"), valPopupBar("pWidth"), valPopupBar("pHeight"), valPopupBar("pOffsetX"), valPopupBar("pOffsetY"), valPopupBar("DelayedShow"), valPopupBar("DelayedHide"), valPopupBar("popupStyle"), valPopupBar("popupCss"), valPopupBar("popSeed"), valPopupBar("popRepeat"), valPopupBar("popType"), valPopupBar("popItemID"), valPopupBar("popInternal"), valPopupBar("popTabID"), valPopupBar("popElementsID"), valPopupBar("popPortalID"), valPopupBar("popURL"), valPopupBar("AppendVars"), valPopupBar("Message"), valPopupBar("WindowMessage"), valPopupBar("WindowScroll"), valPopupBar("WindowSizeX"), valPopupBar("WindowSizeY"), valPopupBar("AuthorizedRoles"), valPopupBar("Release"), valPopupBar("LastUpdated"), valPopupBar("urlTarget"))
                    Ctr = Ctr + 1
                Next

                Return objPopupBar

            Else
                ' An empty result gives Nothing rather than a zero-length array, so callers must
                ' test for Nothing before looping.
                Return Nothing

            End If

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing

        End Try
    End Function

    Function AddPopupBar(ByVal CreatedByUsersID As Integer,
     ByVal CreatedDate As DateTime,
     ByVal iName As String,
     ByVal Title As String,
     ByVal PortalID As Integer,
     ByVal IsDocking As Integer,
     ByVal IsDragable As Integer,
     ByVal PopupAction As Integer,
     ByVal ShowTitle As Integer,
     ByVal pWidth As Integer,
     ByVal pHeight As Integer,
     ByVal pOffsetX As Integer,
     ByVal pOffsetY As Integer,
     ByVal DelayedShow As Integer,
     ByVal DelayedHide As Integer,
     ByVal popupStyle As Integer,
     ByVal popupCss As String,
     ByVal popSeed As Integer,
     ByVal popRepeat As Integer,
     ByVal popType As Integer,
     ByVal popItemID As Integer,
     ByVal popInternal As Boolean,
     ByVal popTabID As Integer,
     ByVal popElementsID As Integer,
     ByVal popPortalID As Integer,
     ByVal popURL As String,
     ByVal AppendVars As String,
     ByVal Message As String,
     ByVal WindowMessage As String,
     ByVal WindowScroll As Integer,
     ByVal WindowSizeX As Integer,
     ByVal WindowSizeY As Integer,
     ByVal AuthorizedRoles As String,
     ByVal Release As Integer,
    ByVal urlTarget As String) As Integer

        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_AddPopupBar", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            ' The ID is output-only; the procedure assigns it and it is read back once the command
            ' has finished.
            Dim paramIDPopupBar As New SqlParameter("@IDPopupBar", SqlDbType.Int, 4)
            paramIDPopupBar.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(paramIDPopupBar)

            Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            paramCreatedByUsersID.Value = CreatedByUsersID
            myCommand.Parameters.Add(paramCreatedByUsersID)

            Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            myCommand.Parameters.Add(paramCreatedDate)

            ' The declared sizes cap what is sent for string parameters. For example, a
            ' 200-character value here goes out as its first 150 characters. A Nothing string
            ' leaves the parameter unsent, so the call succeeds only if the procedure has a
            ' default for it.
            Dim paramiName As New SqlParameter("@iName", SqlDbType.NVarChar, 150)
            paramiName.Value = iName
            myCommand.Parameters.Add(paramiName)

            Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            paramTitle.Value = Title
            myCommand.Parameters.Add(paramTitle)

            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            myCommand.Parameters.Add(paramPortalID)

            Dim paramIsDocking As New SqlParameter("@IsDocking", SqlDbType.Int, 4)
            paramIsDocking.Value = IsDocking
            myCommand.Parameters.Add(paramIsDocking)

            Dim paramIsDragable As New SqlParameter("@IsDragable", SqlDbType.Int, 4)
            paramIsDragable.Value = IsDragable
            myCommand.Parameters.Add(paramIsDragable)

            Dim paramPopupAction As New SqlParameter("@PopupAction", SqlDbType.Int, 4)
            paramPopupAction.Value = PopupAction
            myCommand.Parameters.Add(paramPopupAction)

            Dim paramShowTitle As New SqlParameter("@ShowTitle", SqlDbType.Int, 4)
            paramShowTitle.Value = ShowTitle
            myCommand.Parameters.Add(paramShowTitle)

            Dim parampWidth As New SqlParameter("@pWidth", SqlDbType.Int, 4)
            parampWidth.Value = pWidth
            myCommand.Parameters.Add(parampWidth)

            Dim parampHeight As New SqlParameter("@pHeight", SqlDbType.Int, 4)
            parampHeight.Value = pHeight
            myCommand.Parameters.Add(parampHeight)

            Dim parampOffsetX As New SqlParameter("@pOffsetX", SqlDbType.Int, 4)
            parampOffsetX.Value = pOffsetX
            myCommand.Parameters.Add(parampOffsetX)

            Dim parampOffsetY As New SqlParameter("@pOffsetY", SqlDbType.Int, 4)
            parampOffsetY.Value = pOffsetY
            myCommand.Parameters.Add(parampOffsetY)

            Dim paramDelayedShow As New SqlParameter("@DelayedShow", SqlDbType.Int, 4)
            paramDelayedShow.Value = DelayedShow
            myCommand.Parameters.Add(paramDelayedShow)

            Dim paramDelayedHide As New SqlParameter("@DelayedHide", SqlDbType.Int, 4)
            paramDelayedHide.Value = DelayedHide
            myCommand.Parameters.Add(paramDelayedHide)

            Dim parampopupStyle As New SqlParameter("@popupStyle", SqlDbType.Int, 4)
            parampopupStyle.Value = popupStyle
            myCommand.Parameters.Add(parampopupStyle)

            Dim parampopupCss As New SqlParameter("@popupCss", SqlDbType.NVarChar, 50)
            parampopupCss.Value = popupCss
            myCommand.Parameters.Add(parampopupCss)

            Dim parampopSeed As New SqlParameter("@popSeed", SqlDbType.Int, 4)
            parampopSeed.Value = popSeed
            myCommand.Parameters.Add(parampopSeed)

            Dim parampopRepeat As New SqlParameter("@popRepeat", SqlDbType.Int, 4)
            parampopRepeat.Value = popRepeat
            myCommand.Parameters.Add(parampopRepeat)

            Dim parampopType As New SqlParameter("@popType", SqlDbType.Int, 4)
            parampopType.Value = popType
            myCommand.Parameters.Add(parampopType)

            Dim parampopItemID As New SqlParameter("@popItemID", SqlDbType.Int, 4)
            parampopItemID.Value = popItemID
            myCommand.Parameters.Add(parampopItemID)

            Dim parampopInternal As New SqlParameter("@popInternal", SqlDbType.Bit, 1)
            ' CInt of a Boolean gives -1 for True and 0 for False in VB, and Abs turns that into
            ' the 1 or 0 the bit parameter expects.
            parampopInternal.Value = System.Math.Abs(CInt(popInternal))
            myCommand.Parameters.Add(parampopInternal)

            Dim parampopTabID As New SqlParameter("@popTabID", SqlDbType.Int, 4)
            parampopTabID.Value = popTabID
            myCommand.Parameters.Add(parampopTabID)

            Dim parampopElementsID As New SqlParameter("@popElementsID", SqlDbType.Int, 4)
            parampopElementsID.Value = popElementsID
            myCommand.Parameters.Add(parampopElementsID)

            Dim parampopPortalID As New SqlParameter("@popPortalID", SqlDbType.Int, 4)
            parampopPortalID.Value = popPortalID
            myCommand.Parameters.Add(parampopPortalID)

            Dim parampopURL As New SqlParameter("@popURL", SqlDbType.NVarChar, 400)
            parampopURL.Value = popURL
            myCommand.Parameters.Add(parampopURL)

            Dim paramAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
            paramAppendVars.Value = AppendVars
            myCommand.Parameters.Add(paramAppendVars)

            Dim paramMessage As New SqlParameter("@Message", SqlDbType.NVarChar, 4000)
            paramMessage.Value = Message
            myCommand.Parameters.Add(paramMessage)

            Dim paramWindowMessage As New SqlParameter("@WindowMessage", SqlDbType.NVarChar, 4000)
            paramWindowMessage.Value = WindowMessage
            myCommand.Parameters.Add(paramWindowMessage)

            Dim paramWindowScroll As New SqlParameter("@WindowScroll", SqlDbType.Int, 4)
            paramWindowScroll.Value = WindowScroll
            myCommand.Parameters.Add(paramWindowScroll)

            Dim paramWindowSizeX As New SqlParameter("@WindowSizeX", SqlDbType.Int, 4)
            paramWindowSizeX.Value = WindowSizeX
            myCommand.Parameters.Add(paramWindowSizeX)

            Dim paramWindowSizeY As New SqlParameter("@WindowSizeY", SqlDbType.Int, 4)
            paramWindowSizeY.Value = WindowSizeY
            myCommand.Parameters.Add(paramWindowSizeY)

            Dim paramAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
            paramAuthorizedRoles.Value = AuthorizedRoles
            myCommand.Parameters.Add(paramAuthorizedRoles)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            myCommand.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' DateTime.Today carries the current date with its time set to midnight. A popup bar's
            ' LastUpdated therefore records the day of the change, not the time, unlike
            ' PopupState, which uses Now.
            paramLastUpdated.Value = DateTime.Today
            myCommand.Parameters.Add(paramLastUpdated)

            Dim paramurlTarget As New SqlParameter("@urlTarget", SqlDbType.NVarChar, 50)
            paramurlTarget.Value = urlTarget
            myCommand.Parameters.Add(paramurlTarget)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            ' The Object output value converts implicitly to the Integer result. A NULL output
            ' cannot convert, so it ends in the Catch and returns 0.
            Return paramIDPopupBar.Value

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
            Return 0

        End Try

    End Function

    ''' <summary>
    ''' Sends every field of an existing popup bar to the update procedure and returns True unless
    ''' an exception was handled. A row ID that matches nothing still returns True, because no row
    ''' count is checked.
    ''' </summary>
    Function UpdatePopupBar(ByVal IDPopupBar As Integer,
     ByVal CreatedByUsersID As Integer,
     ByVal CreatedDate As DateTime,
     ByVal iName As String,
     ByVal Title As String,
     ByVal PortalID As Integer,
     ByVal IsDocking As Integer,
     ByVal IsDragable As Integer,
     ByVal PopupAction As Integer,
     ByVal ShowTitle As Integer,
     ByVal pWidth As Integer,
     ByVal pHeight As Integer,
     ByVal pOffsetX As Integer,
     ByVal pOffsetY As Integer,
     ByVal DelayedShow As Integer,
     ByVal DelayedHide As Integer,
     ByVal popupStyle As Integer,
     ByVal popupCss As String,
     ByVal popSeed As Integer,
     ByVal popRepeat As Integer,
     ByVal popType As Integer,
     ByVal popItemID As Integer,
     ByVal popInternal As Boolean,
     ByVal popTabID As Integer,
     ByVal popElementsID As Integer,
     ByVal popPortalID As Integer,
     ByVal popURL As String,
     ByVal AppendVars As String,
     ByVal Message As String,
     ByVal WindowMessage As String,
     ByVal WindowScroll As Integer,
     ByVal WindowSizeX As Integer,
     ByVal WindowSizeY As Integer,
     ByVal AuthorizedRoles As String,
     ByVal Release As Integer,
    ByVal urlTarget As String) As Boolean

        'Return Values is = Success
        '                 = Failure
        Dim blnReturnValue As Boolean = True

        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_UpdatePopupBar", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            ' Unlike AddPopupBar, the ID is an input here and chooses the row that the procedure
            ' changes.
            Dim paramIDPopupBar As New SqlParameter("@IDPopupBar", SqlDbType.Int, 4)
            paramIDPopupBar.Value = IDPopupBar
            myCommand.Parameters.Add(paramIDPopupBar)

            Dim paramCreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
            paramCreatedByUsersID.Value = CreatedByUsersID
            myCommand.Parameters.Add(paramCreatedByUsersID)

            Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            myCommand.Parameters.Add(paramCreatedDate)

            Dim paramiName As New SqlParameter("@iName", SqlDbType.NVarChar, 150)
            paramiName.Value = iName
            myCommand.Parameters.Add(paramiName)

            Dim paramTitle As New SqlParameter("@Title", SqlDbType.NVarChar, 150)
            paramTitle.Value = Title
            myCommand.Parameters.Add(paramTitle)

            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            myCommand.Parameters.Add(paramPortalID)

            Dim paramIsDocking As New SqlParameter("@IsDocking", SqlDbType.Int, 4)
            paramIsDocking.Value = IsDocking
            myCommand.Parameters.Add(paramIsDocking)

            Dim paramIsDragable As New SqlParameter("@IsDragable", SqlDbType.Int, 4)
            paramIsDragable.Value = IsDragable
            myCommand.Parameters.Add(paramIsDragable)

            Dim paramPopupAction As New SqlParameter("@PopupAction", SqlDbType.Int, 4)
            paramPopupAction.Value = PopupAction
            myCommand.Parameters.Add(paramPopupAction)

            Dim paramShowTitle As New SqlParameter("@ShowTitle", SqlDbType.Int, 4)
            paramShowTitle.Value = ShowTitle
            myCommand.Parameters.Add(paramShowTitle)

            Dim parampWidth As New SqlParameter("@pWidth", SqlDbType.Int, 4)
            parampWidth.Value = pWidth
            myCommand.Parameters.Add(parampWidth)

            Dim parampHeight As New SqlParameter("@pHeight", SqlDbType.Int, 4)
            parampHeight.Value = pHeight
            myCommand.Parameters.Add(parampHeight)

            Dim parampOffsetX As New SqlParameter("@pOffsetX", SqlDbType.Int, 4)
            parampOffsetX.Value = pOffsetX
            myCommand.Parameters.Add(parampOffsetX)

            Dim parampOffsetY As New SqlParameter("@pOffsetY", SqlDbType.Int, 4)
            parampOffsetY.Value = pOffsetY
            myCommand.Parameters.Add(parampOffsetY)

            Dim paramDelayedShow As New SqlParameter("@DelayedShow", SqlDbType.Int, 4)
            paramDelayedShow.Value = DelayedShow
            myCommand.Parameters.Add(paramDelayedShow)

            Dim paramDelayedHide As New SqlParameter("@DelayedHide", SqlDbType.Int, 4)
            paramDelayedHide.Value = DelayedHide
            myCommand.Parameters.Add(paramDelayedHide)

            Dim parampopupStyle As New SqlParameter("@popupStyle", SqlDbType.Int, 4)
            parampopupStyle.Value = popupStyle
            myCommand.Parameters.Add(parampopupStyle)

            Dim parampopupCss As New SqlParameter("@popupCss", SqlDbType.NVarChar, 50)
            parampopupCss.Value = popupCss
            myCommand.Parameters.Add(parampopupCss)

            Dim parampopSeed As New SqlParameter("@popSeed", SqlDbType.Int, 4)
            parampopSeed.Value = popSeed
            myCommand.Parameters.Add(parampopSeed)

            Dim parampopRepeat As New SqlParameter("@popRepeat", SqlDbType.Int, 4)
            parampopRepeat.Value = popRepeat
            myCommand.Parameters.Add(parampopRepeat)

            Dim parampopType As New SqlParameter("@popType", SqlDbType.Int, 4)
            parampopType.Value = popType
            myCommand.Parameters.Add(parampopType)

            Dim parampopItemID As New SqlParameter("@popItemID", SqlDbType.Int, 4)
            parampopItemID.Value = popItemID
            myCommand.Parameters.Add(parampopItemID)

            Dim parampopInternal As New SqlParameter("@popInternal", SqlDbType.Bit, 1)
            parampopInternal.Value = System.Math.Abs(CInt(popInternal))
            myCommand.Parameters.Add(parampopInternal)

            Dim parampopTabID As New SqlParameter("@popTabID", SqlDbType.Int, 4)
            parampopTabID.Value = popTabID
            myCommand.Parameters.Add(parampopTabID)

            Dim parampopElementsID As New SqlParameter("@popElementsID", SqlDbType.Int, 4)
            parampopElementsID.Value = popElementsID
            myCommand.Parameters.Add(parampopElementsID)

            Dim parampopPortalID As New SqlParameter("@popPortalID", SqlDbType.Int, 4)
            parampopPortalID.Value = popPortalID
            myCommand.Parameters.Add(parampopPortalID)

            Dim parampopURL As New SqlParameter("@popURL", SqlDbType.NVarChar, 400)
            parampopURL.Value = popURL
            myCommand.Parameters.Add(parampopURL)

            Dim paramAppendVars As New SqlParameter("@AppendVars", SqlDbType.NVarChar, 150)
            paramAppendVars.Value = AppendVars
            myCommand.Parameters.Add(paramAppendVars)

            Dim paramMessage As New SqlParameter("@Message", SqlDbType.NVarChar, 4000)
            paramMessage.Value = Message
            myCommand.Parameters.Add(paramMessage)

            Dim paramWindowMessage As New SqlParameter("@WindowMessage", SqlDbType.NVarChar, 4000)
            paramWindowMessage.Value = WindowMessage
            myCommand.Parameters.Add(paramWindowMessage)

            Dim paramWindowScroll As New SqlParameter("@WindowScroll", SqlDbType.Int, 4)
            paramWindowScroll.Value = WindowScroll
            myCommand.Parameters.Add(paramWindowScroll)

            Dim paramWindowSizeX As New SqlParameter("@WindowSizeX", SqlDbType.Int, 4)
            paramWindowSizeX.Value = WindowSizeX
            myCommand.Parameters.Add(paramWindowSizeX)

            Dim paramWindowSizeY As New SqlParameter("@WindowSizeY", SqlDbType.Int, 4)
            paramWindowSizeY.Value = WindowSizeY
            myCommand.Parameters.Add(paramWindowSizeY)

            Dim paramAuthorizedRoles As New SqlParameter("@AuthorizedRoles", SqlDbType.NVarChar, 500)
            paramAuthorizedRoles.Value = AuthorizedRoles
            myCommand.Parameters.Add(paramAuthorizedRoles)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            myCommand.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' LastUpdated is taken from the current date, so any value the caller holds for it is
            ' ignored on update as well as on add.
            paramLastUpdated.Value = DateTime.Today
            myCommand.Parameters.Add(paramLastUpdated)

            Dim paramurlTarget As New SqlParameter("@urlTarget", SqlDbType.NVarChar, 50)
            paramurlTarget.Value = urlTarget
            myCommand.Parameters.Add(paramurlTarget)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
            ' False means an exception was handled. It does not mean the row was unchanged.
            blnReturnValue = False
        End Try

        Return blnReturnValue

    End Function

    ''' <summary>
    ''' Calls the flip procedure for one popup bar and returns the Release value the procedure
    ''' reports through its output parameter. Error handling also returns 0, so a reported 0 and a
    ''' handled failure look the same to callers.
    ''' </summary>
    Function FlipPopupBarRelease(ByVal IDPopupBar As Integer) As Integer
        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_FlipPopupBarRelease", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDPopupBar As New SqlParameter("@IDPopupBar", SqlDbType.Int, 4)
            paramIDPopupBar.Value = IDPopupBar
            myCommand.Parameters.Add(paramIDPopupBar)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(paramRelease)

            myConnection.Open()
            myCommand.ExecuteNonQuery()
            myConnection.Close()

            ' Read after ExecuteNonQuery and Close, when the output is populated. A NULL output
            ' fails its Integer conversion and returns 0 through the Catch.
            Return paramRelease.Value
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0

        End Try
    End Function

    Function CopyPopupBar(ByVal IDPopupBar As Integer) As Integer
        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_CopyPopupBar", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDPopupBar As New SqlParameter("@IDPopupBar", SqlDbType.Int, 4)
            paramIDPopupBar.Value = IDPopupBar
            myCommand.Parameters.Add(paramIDPopupBar)

            Dim paramNew_IDPopupBar As New SqlParameter("@New_IDPopupBar", SqlDbType.Int, 4)
            paramNew_IDPopupBar.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(paramNew_IDPopupBar)


            myConnection.Open()
            myCommand.ExecuteNonQuery()
            myConnection.Close()

            Return paramNew_IDPopupBar.Value
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0

        End Try
    End Function

    ''' <summary>
    ''' Returns an open reader over the popup bar list for the portal ID. The caller owns the reader
    ''' and must close it to give back the connection. Nothing comes back when an error is handled.
    ''' </summary>
    Function GetPopupBarSR(Optional ByVal PortalID As Integer = -1) As SqlDataReader
        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_GetPopupBar", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            myCommand.Parameters.Add(paramPortalID)

            myConnection.Open()
            ' The connection is already open when the command is passed to the inherited
            ' ExecuteReaderOrClose, which produces the returned reader.
            Return ExecuteReaderOrClose(myCommand)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Loads the popup bar list for the portal ID into a DataSet. This method is the data source
    ''' behind GetPopupBarOBJ.
    ''' </summary>
    Function GetPopupBarDS(Optional ByVal PortalID As Integer = -1) As DataSet
        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlDataAdapter("lgk_GetPopupBar", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim paramPortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            paramPortalID.Value = PortalID
            myCommand.SelectCommand.Parameters.Add(paramPortalID)


            Dim myDataSet As New DataSet
            myCommand.Fill(myDataSet)
            ' By this point Fill has run to completion, so the DataSet holds all rows and needs no
            ' open connection afterwards.
            myConnection.Close()

            Return myDataSet

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If

            Dim dtsException As New DataSet
            dtsException.Tables.Add(New DataTable("blank"))
            Return dtsException

        End Try

    End Function

    ''' <summary>
    ''' Returns an open reader over the single-row procedure, with no copying into an object.
    ''' Because of CloseConnection, the caller's closing of the reader is what closes the
    ''' connection. On a handled error the result is Nothing.
    ''' </summary>
    Function GetSinglePopupBar(ByVal IDPopupBar As Integer) As SqlDataReader
        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_GetSinglePopupBar", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDPopupBar As New SqlParameter("@IDPopupBar", SqlDbType.Int, 4)
            paramIDPopupBar.Value = IDPopupBar
            myCommand.Parameters.Add(paramIDPopupBar)

            myConnection.Open()

            Return myCommand.ExecuteReader(CommandBehavior.CloseConnection)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function


#End Region

#Region "PopupState only"
    ''' <summary>
    ''' Deletes one popup state row by ID. Unlike DeletePopupBar, it runs ExecuteNonQuery itself and
    ''' closes the connection directly. It returns True unless an exception is handled.
    ''' </summary>
    Function DeletePopupState(ByVal IDPopupState As Integer) As Boolean
        'Return Values istrue = everything worked
        '              false = something went wrong
        Dim IsSuccess As Boolean = True
        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_DeletePopupState", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDPopupState As New SqlParameter("@IDPopupState", SqlDbType.Int, 4)
            paramIDPopupState.Value = IDPopupState
            myCommand.Parameters.Add(paramIDPopupState)
            myConnection.Open()
            myCommand.ExecuteNonQuery()
            myConnection.Close()

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
            IsSuccess = False
        End Try
        Return IsSuccess
    End Function

    ''' <summary>
    ''' Mirrors SaveAllPopupBar for PopupState arrays. It returns -1 for a Nothing array, otherwise
    ''' the number of dirty items whose SavePopupState gave a positive ID, counting only up to the
    ''' first exception.
    ''' </summary>
    Function SaveAllPopupState(ByRef objPopupState() As PopupState) As Integer
        If objPopupState Is Nothing Then Return -1

        Dim Ctr As Integer = 0
        Dim TempObjPopupState As PopupState

        Try
            For Each TempObjPopupState In objPopupState
                If TempObjPopupState.IsDirty Then
                    '---SavePopupState
                    If SavePopupState(TempObjPopupState) > 0 Then
                        Ctr = Ctr + 1
                    End If
                End If
            Next
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
        End Try

        Return Ctr
    End Function

    ''' <summary>
    ''' Loads the first row of the single-state procedure into a new PopupState. It returns Nothing
    ''' when no row comes back or an error is handled. The reader is closed in the Finally block,
    ''' which also closes its connection.
    ''' </summary>
    Function GetSinglePopupStateOBJ(ByVal IDPopupState As Integer) As PopupState
        Dim objPopupState As PopupState
        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_GetSinglePopupState", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDPopupState As New SqlParameter("@IDPopupState", SqlDbType.Int, 4)
            paramIDPopupState.Value = IDPopupState
            myCommand.Parameters.Add(paramIDPopupState)

            myConnection.Open()
            Dim dtrResult As SqlDataReader = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
            Try

            If Not dtrResult Is Nothing Then
                ' Only six columns are copied; any other column the procedure returns is ignored.
                If dtrResult.Read Then
                    objPopupState = New PopupState
                    objPopupState.IDPopupState = dtrResult("IDPopupState")
                    objPopupState.PopupBarID = dtrResult("PopupBarID")
                    objPopupState.UsersID = dtrResult("UsersID")
                    objPopupState.CustomersID = dtrResult("CustomersID")
                    objPopupState.Release = dtrResult("Release")
                    objPopupState.LastUpdated = dtrResult("LastUpdated")


                End If
            End If

            Finally
                If Not dtrResult Is Nothing Then
                    dtrResult.Close()
                End If
            End Try
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            objPopupState = Nothing
        End Try
        Return objPopupState
    End Function

    ''' <summary>
    ''' Gives the single popup state row as a raw DataSet. On a handled error it returns the same
    ''' one-table "blank" DataSet as the other DS methods.
    ''' </summary>
    Function GetSinglePopupStateDS(ByVal IDPopupState As Integer) As DataSet
        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlDataAdapter("lgk_GetSinglePopupState", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDPopupState As New SqlParameter("@IDPopupState", SqlDbType.Int, 4)
            paramIDPopupState.Value = IDPopupState
            myCommand.SelectCommand.Parameters.Add(paramIDPopupState)

            Dim myDataSet As New DataSet
            myCommand.Fill(myDataSet)
            myConnection.Close()

            Return myDataSet

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If

            Dim dtsException As New DataSet
            dtsException.Tables.Add(New DataTable("blank"))
            Return dtsException

        End Try

    End Function

    ''' <summary>
    ''' Chooses between add and update the same way SavePopupBar does. A Nothing object returns 0
    ''' without a database call, and a success returns the row's ID.
    ''' </summary>
    Function SavePopupState(ByRef objPopupState As PopupState) As Integer
        'Return Values 
        '              > 0 = everything worked 
        '                  = 0 something went wrong
        Dim TheResult As Integer = 0
        If objPopupState Is Nothing Then Return TheResult

        Try
            ' Only four fields travel to the add and update calls. The ID, when present, chooses
            ' the row, and LastUpdated is set by those methods themselves.
            If objPopupState.IDPopupState <= 0 Then
                '-- this is a new object, adding
                TheResult = AddPopupState(objPopupState.PopupBarID, objPopupState.UsersID, objPopupState.CustomersID, objPopupState.Release)

                ' Writing the returned ID onto the object turns later saves of it into updates. A
                ' failed add writes 0, so the object is still treated as new.
                objPopupState.IDPopupState = TheResult
            Else
                '-- this is an existing object, updating
                If UpdatePopupState(objPopupState.IDPopupState, objPopupState.PopupBarID, objPopupState.UsersID, objPopupState.CustomersID, objPopupState.Release) Then

                    TheResult = objPopupState.IDPopupState
                End If
            End If
            Return TheResult
        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Builds a PopupState array from every row of the list procedure. It returns Nothing for zero
    ''' rows or a handled error, never an empty array.
    ''' </summary>
    Function GetPopupStateOBJ() As PopupState()
        Try
            Dim valPopupState As DataRowView
            Dim dstPopupState As DataSet = GetPopupStateDS()

            Dim dvwPopupState As New DataView(dstPopupState.Tables(0))
            If dvwPopupState.Count > 0 Then
                Dim objPopupState(dvwPopupState.Count - 1) As PopupState
                Dim Ctr As Integer = 0
                For Each valPopupState In dvwPopupState
                    ' Each entry is created empty and then populated through Fill, whose six
                    ' positional arguments must follow the order shown here.
                    objPopupState(Ctr) = New PopupState
                    objPopupState(Ctr).Fill(valPopupState("IDPopupState"), valPopupState("PopupBarID"), valPopupState("UsersID"), valPopupState("CustomersID"), valPopupState("Release"), valPopupState("LastUpdated"))

                    Ctr = Ctr + 1
                Next

                Return objPopupState

            Else
                Return Nothing

            End If

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing

        End Try
    End Function

    Function AddPopupState(ByVal PopupBarID As Integer,
     ByVal UsersID As Integer,
     ByVal CustomersID As Integer,
     ByVal Release As Integer) As Integer

        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_AddPopupState", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDPopupState As New SqlParameter("@IDPopupState", SqlDbType.Int, 4)
            paramIDPopupState.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(paramIDPopupState)

            Dim paramPopupBarID As New SqlParameter("@PopupBarID", SqlDbType.Int, 4)
            paramPopupBarID.Value = PopupBarID
            myCommand.Parameters.Add(paramPopupBarID)

            Dim paramUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
            paramUsersID.Value = UsersID
            myCommand.Parameters.Add(paramUsersID)

            Dim paramCustomersID As New SqlParameter("@CustomersID", SqlDbType.Int, 4)
            paramCustomersID.Value = CustomersID
            myCommand.Parameters.Add(paramCustomersID)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            myCommand.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' Now includes the time of day, so popup state rows record when they were written, not
            ' just the day.
            paramLastUpdated.Value = Now
            myCommand.Parameters.Add(paramLastUpdated)

            myConnection.Open()
            myCommand.ExecuteNonQuery()
            myConnection.Close()

            ' The output is read after ExecuteNonQuery and Close, once the procedure has set it. A
            ' NULL output fails its Integer conversion and returns 0.
            Return paramIDPopupState.Value

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
            Return 0

        End Try

    End Function

    ''' <summary>
    ''' Rewrites the four fields of an existing popup state row, chosen by ID, and returns True
    ''' unless an exception is handled. An ID that matches no row still returns True.
    ''' </summary>
    Function UpdatePopupState(ByVal IDPopupState As Integer,
     ByVal PopupBarID As Integer,
     ByVal UsersID As Integer,
     ByVal CustomersID As Integer,
     ByVal Release As Integer) As Boolean
        'Return Values is = Success
        '                 = Failure
        Dim blnReturnValue As Boolean = True

        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_UpdatePopupState", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDPopupState As New SqlParameter("@IDPopupState", SqlDbType.Int, 4)
            paramIDPopupState.Value = IDPopupState
            myCommand.Parameters.Add(paramIDPopupState)

            Dim paramPopupBarID As New SqlParameter("@PopupBarID", SqlDbType.Int, 4)
            paramPopupBarID.Value = PopupBarID
            myCommand.Parameters.Add(paramPopupBarID)

            Dim paramUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
            paramUsersID.Value = UsersID
            myCommand.Parameters.Add(paramUsersID)

            Dim paramCustomersID As New SqlParameter("@CustomersID", SqlDbType.Int, 4)
            paramCustomersID.Value = CustomersID
            myCommand.Parameters.Add(paramCustomersID)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            myCommand.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' As in AddPopupState, the timestamp is the moment of this call. It is not taken from
            ' the object being saved.
            paramLastUpdated.Value = Now
            myCommand.Parameters.Add(paramLastUpdated)

            myConnection.Open()
            myCommand.ExecuteNonQuery()
            myConnection.Close()

        Catch Ex As Exception
            If ThrowErrors Then
                RaiseError(Me, Ex)
            Else
                ExceptionManager.Publish(Ex)
            End If
            blnReturnValue = False
        End Try

        Return blnReturnValue

    End Function

    Function FlipPopupStateRelease(ByVal IDPopupState As Integer) As Integer
        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_FlipPopupStateRelease", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDPopupState As New SqlParameter("@IDPopupState", SqlDbType.Int, 4)
            paramIDPopupState.Value = IDPopupState
            myCommand.Parameters.Add(paramIDPopupState)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(paramRelease)

            myConnection.Open()
            myCommand.ExecuteNonQuery()
            myConnection.Close()

            Return paramRelease.Value
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0

        End Try
    End Function

    Function CopyPopupState(ByVal IDPopupState As Integer) As Integer
        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_CopyPopupState", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDPopupState As New SqlParameter("@IDPopupState", SqlDbType.Int, 4)
            paramIDPopupState.Value = IDPopupState
            myCommand.Parameters.Add(paramIDPopupState)

            Dim paramNew_IDPopupState As New SqlParameter("@New_IDPopupState", SqlDbType.Int, 4)
            paramNew_IDPopupState.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(paramNew_IDPopupState)


            myConnection.Open()
            myCommand.ExecuteNonQuery()
            myConnection.Close()

            Return paramNew_IDPopupState.Value
        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return 0

        End Try
    End Function

    ''' <summary>
    ''' Returns an open reader over every popup state row. This list takes no filter parameter,
    ''' unlike the popup bar list. The reader uses CloseConnection, so closing it is the caller's
    ''' job and also releases the connection.
    ''' </summary>
    Function GetPopupStateSR() As SqlDataReader
        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_GetPopupState", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            myConnection.Open()
            Return myCommand.ExecuteReader(CommandBehavior.CloseConnection)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Loads all popup state rows into a DataSet for GetPopupStateOBJ. On a handled error it
    ''' returns a DataSet whose only table, "blank", has no rows.
    ''' </summary>
    Function GetPopupStateDS() As DataSet
        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlDataAdapter("lgk_GetPopupState", myConnection)
            myCommand.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim myDataSet As New DataSet
            myCommand.Fill(myDataSet)
            myConnection.Close()

            Return myDataSet

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If

            Dim dtsException As New DataSet
            dtsException.Tables.Add(New DataTable("blank"))
            Return dtsException

        End Try

    End Function

    ''' <summary>
    ''' Returns an open reader for one popup state ID, leaving the reading to the caller. The caller
    ''' must close it to free the connection, and it is Nothing when an error is handled.
    ''' </summary>
    Function GetSinglePopupState(ByVal IDPopupState As Integer) As SqlDataReader
        Try
            Dim myConnection As New SqlConnection(mConnection)
            Dim myCommand As New SqlCommand("lgk_GetSinglePopupState", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDPopupState As New SqlParameter("@IDPopupState", SqlDbType.Int, 4)
            paramIDPopupState.Value = IDPopupState
            myCommand.Parameters.Add(paramIDPopupState)

            myConnection.Open()

            Return myCommand.ExecuteReader(CommandBehavior.CloseConnection)

        Catch ex As Exception
            If ThrowErrors Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            Return Nothing
        End Try
    End Function


#End Region

End Class
#End Region

End Namespace
