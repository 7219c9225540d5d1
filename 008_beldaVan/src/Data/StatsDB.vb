' Wraps the stored procedures behind the site statistics: page visit history, per-element page
' counts, per-section item counts and a per-section ignore list. Each database call builds its own
' SqlConnection from the inherited ConnectionString, so no connection, command or reader is shared
' between methods or calls. Each record type follows one pattern: Save chooses Add or Update from
' the key, SaveAll loops Save over an array, the OBJ getters map rows into Transport objects, the
' DS getters buffer rows in a DataSet, and the reader getters return an open SqlDataReader that
' the caller must close. Most methods catch errors and, in most cases depending on the inherited
' ThrowErrors flag, pass them to RaiseError or publish them, then return a neutral value. The
' rest, including the count lookups, the increments, most reader getters and several DataSet
' getters, let errors reach the caller.
Option Strict On
Option Explicit On 

Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Web.HttpContext
Imports Xheo.Licensing


Namespace Data
    ''' <summary>
    ''' Data-access class for the statistics tables. The LicenseProvider attribute names the
    ''' provider that LicenseManager.Validate consults in the constructor, so an instance can only
    ''' be created when a license is granted, before any query can run.
    ''' </summary>
    <LicenseProvider(GetType(ExtendedLicenseProvider))> Public Class StatsDB
        Inherits Data.Base
        '##################################################
        '################ Stats GENERATION ################
        '##################################################

#Region "Licensing and constructor stuff"
        ''' <summary>
        ''' License granted by the constructor. It is kept so Dispose can release it, and it is set
        ''' back to Nothing there so a second Dispose call skips the release.
        ''' </summary>
        Private _license As License = Nothing
        ''' <summary>
        ''' Releases the license only on the disposing path; a call with False changes nothing. It
        ''' is declared Overloads rather than Overrides, so a call made through a base-type
        ''' Dispose(Boolean), if the base has one, does not reach this body.
        ''' </summary>
        Protected Overloads Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                ' Release disposable objects used by this instance.
                If Not (_license Is Nothing) Then
                    ' Guarded by the Nothing test above, so the release runs at most once per
                    ' granted license.
                    _license.Dispose()
                    _license = Nothing
                End If
            End If
        End Sub
        ''' <summary>
        ''' The connection string goes straight to the base constructor; every method here reads the
        ''' inherited ConnectionString rather than keeping its own copy.
        ''' </summary>
        Public Sub New(ByVal theConnection As String)
            MyBase.New(theConnection)
            ' Validate runs after the base constructor, so base state already exists during the
            ' check. If no license can be granted, LicenseManager.Validate throws a
            ' LicenseException and the object is never handed to the caller.
            _license = LicenseManager.Validate(GetType(beldaVan.Data.StatsDB), Me)
        End Sub
#End Region

#Region "User History"
        'by section
        Public Function GetUserHistoryBySectionDS(ByVal Section As String, ByVal Hours As Integer, ByRef UsersCount As Integer, Optional ByVal PortalID As Integer = -1) As System.Data.DataSet
            ' Runs the user history procedure for one section over a window given in Hours, and
            ' returns every result set it produces in a DataSet. UsersCount is filled from the
            ' procedure's output parameter. There is no Try, so database errors reach the caller.
            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objAdapter As New SqlDataAdapter("lgk_GetUserHistoryBySection", objConnection)
            ' With CommandType StoredProcedure, SqlClient binds parameters by name, so the order
            ' in which they are added does not decide which argument receives which value.
            objAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim s_Hours As New SqlParameter("@Hours", SqlDbType.Int, 4)
            s_Hours.Value = Hours
            objAdapter.SelectCommand.Parameters.Add(s_Hours)

            ' Declared NVarChar(50). A longer Section string is truncated to 50 characters by
            ' SqlClient before it is sent.
            Dim s_Section As New SqlParameter("@Section", SqlDbType.NVarChar, 50)
            s_Section.Value = Section
            objAdapter.SelectCommand.Parameters.Add(s_Section)

            ' PortalID defaults to -1 when omitted. The value is passed on unchanged, and what -1
            ' selects is decided inside the procedure.
            Dim s_PortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            s_PortalID.Value = PortalID
            objAdapter.SelectCommand.Parameters.Add(s_PortalID)

            ' Output only: nothing is sent for it. The procedure's value becomes readable once all
            ' result sets have been consumed.
            Dim s_UsersCount As New SqlParameter("@UsersCount", SqlDbType.Int, 4)
            s_UsersCount.Direction = ParameterDirection.Output
            objAdapter.SelectCommand.Parameters.Add(s_UsersCount)

            Dim objDataSet As New DataSet
            ' Fill opens the closed connection itself and reads every result set into tables named
            ' Table, Table1 and so on. It then closes the connection again. That complete read is
            ' what makes the output parameter available on the next lines.
            objAdapter.Fill(objDataSet)
            ' Fill has already closed the connection at this point, and closing a closed
            ' SqlConnection does nothing, so this call is harmless.
            objConnection.Close()
            ' UsersCount is written only when the procedure returned a value. If it returned NULL,
            ' the caller's variable keeps what it held before: a caller that passed in 7 still
            ' sees 7.
            If Not s_UsersCount.Value Is System.DBNull.Value Then
                UsersCount = CType(s_UsersCount.Value, Integer)
            End If
            ' A procedure that returns no result set gives a DataSet with no tables, so callers
            ' that index Tables(0) on this result must allow for that.
            Return objDataSet
        End Function
        'by section
        Public Function GetUserHistoryBySectionSR(ByVal Section As String, ByVal Hours As Integer, ByRef UsersCount As Integer, Optional ByVal PortalID As Integer = -1) As SqlDataReader
            ' Uses the same procedure and parameters as GetUserHistoryBySectionDS, but streams the
            ' rows through a reader instead of buffering them. The reader keeps this connection
            ' busy until the caller closes it.
            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objCommand As New SqlCommand("lgk_GetUserHistoryBySection", objConnection)
            objCommand.CommandType = CommandType.StoredProcedure
            Dim s_Hours As New SqlParameter("@Hours", SqlDbType.Int, 4)
            s_Hours.Value = Hours
            objCommand.Parameters.Add(s_Hours)

            Dim s_Section As New SqlParameter("@Section", SqlDbType.NVarChar, 50)
            s_Section.Value = Section
            objCommand.Parameters.Add(s_Section)

            Dim s_PortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            s_PortalID.Value = PortalID
            objCommand.Parameters.Add(s_PortalID)

            Dim s_UsersCount As New SqlParameter("@UsersCount", SqlDbType.Int, 4)
            s_UsersCount.Direction = ParameterDirection.Output
            objCommand.Parameters.Add(s_UsersCount)

            ' The connection must already be open here, because a command executed directly does
            ' not open it the way a DataAdapter fill does; ExecuteReader on a closed connection
            ' throws.
            objConnection.Open()
            ' With CloseConnection, the connection closes when the caller closes this reader, or
            ' below if ExecuteReader fails.
            ' The caller owns the reader and must close it. The @UsersCount output value can be
            ' read only after the reader has been closed, not while rows are still being read.
            Return ExecuteReaderOrClose(objCommand)
        End Function
#End Region

#Region "PageHistory"
        ''' <summary>
        ''' Deletes one page history row by key. The Boolean only reports whether an exception
        ''' occurred. The affected-row count is not examined, so a key that matches no row still
        ''' returns True.
        ''' </summary>
        Public Function DeletePageHistory(ByVal IDPageHistory As Int32) As Boolean
            ' Starts as True and is cleared only in the Catch, so True means the command ran
            ' without throwing.
            Dim blnRetVal As Boolean = True
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_DeletePageHistory", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDPageHistory As New SqlParameter("@IDPageHistory", SqlDbType.Int, 4)
                s_IDPageHistory.Value = IDPageHistory
                objCommand.Parameters.Add(s_IDPageHistory)

                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
            Catch ex As Exception
                ' When ThrowErrors is set, the exception goes to RaiseError with this instance as
                ' the source. Otherwise it is only published through ExceptionManager, and the
                ' caller learns of it from the False result.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Runs after either branch, provided RaiseError returns normally, so a handled
                ' failure always reports False.
                blnRetVal = False
            End Try
            Return blnRetVal
        End Function

        'Saves ALL PageHistory in an array
        'returns # of objects saved
        Public Function SaveAllPageHistory(ByRef objPageHistory() As Transport.PageHistory) As Int32
            ' A Nothing array returns -1, which keeps it apart from an empty array: that one loops
            ' zero times and returns 0.
            If objPageHistory Is Nothing Then Return -1
            Dim objPageHistoryTmp As Transport.PageHistory
            Dim intSuccess As Int32 = 0
            Try
                ' Each element goes through SavePageHistory, which inserts or updates it and
                ' writes any new key into that same element object. A failing element makes
                ' SavePageHistory return 0 and is simply not counted. Example: three elements
                ' where only the second fails return 2.
                For Each objPageHistoryTmp In objPageHistory
                    If SavePageHistory(objPageHistoryTmp) > 0 Then
                        intSuccess += 1 'increase the success count by 1
                    End If
                Next
            Catch ex As Exception
                ' An exception that escapes the loop stops it at that element. The count of
                ' elements saved before that point is still returned, and the later elements are
                ' never attempted.
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return intSuccess
        End Function

        ''' <summary>
        ''' Reads one page history row by key into a new Transport.PageHistory. It returns Nothing
        ''' when no row matches, and also when opening or executing fails and the error is handled
        ''' rather than raised.
        ''' </summary>
        Public Function GetSinglePageHistoryOBJ(ByVal IDPageHistory As Int32) As Transport.PageHistory
            ' Stays Nothing unless a row is read, so an unknown key gives Nothing rather than an
            ' empty object.
            Dim objPageHistory As Transport.PageHistory
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_GetSinglePageHistory", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDPageHistory As New SqlParameter("@IDPageHistory", SqlDbType.Int, 4)
                s_IDPageHistory.Value = IDPageHistory
                objCommand.Parameters.Add(s_IDPageHistory)

                objConnection.Open()
                Dim dr As SqlDataReader

                Try
                    ' CloseConnection ties the connection's lifetime to the reader, so closing the
                    ' reader in the Finally also releases the connection.
                    dr = objCommand.ExecuteReader(CommandBehavior.CloseConnection)
                    If Not dr Is Nothing Then
                        ' Only the first row is mapped; any further rows from the procedure are
                        ' ignored.
                        If dr.Read Then
                            objPageHistory = New Transport.PageHistory
                            ' Each column is cast directly with CType. A NULL in any mapped column
                            ' therefore throws InvalidCastException, and that exception goes to
                            ' the outer Catch after the Finally has closed the reader.
                            objPageHistory.IDPageHistory = CType(dr("IDPageHistory"), Int32)
                            objPageHistory.CustomersID = CType(dr("CustomersID"), Int32)
                            objPageHistory.UsersID = CType(dr("UsersID"), Int32)
                            objPageHistory.PortalID = CType(dr("PortalID"), Int32)
                            objPageHistory.ElementsID = CType(dr("ElementsID"), Int32)
                            objPageHistory.PreLocation = CType(dr("PreLocation"), String)
                            objPageHistory.Location = CType(dr("Location"), String)
                            objPageHistory.IPAddress = CType(dr("IPAddress"), String)
                            objPageHistory.DateStamp = CType(dr("DateStamp"), DateTime)
                            objPageHistory.ReturnTo = CType(dr("ReturnTo"), Int32)
                            objPageHistory.Release = CType(dr("Release"), Int32)
                            objPageHistory.LastUpdated = CType(dr("LastUpdated"), DateTime)

                        End If
                    End If
                Finally
                    ' dr is tested because it is never assigned when ExecuteReader itself throws.
                    If Not dr Is Nothing Then
                        dr.Close()
                    End If
                    ' Closes the connection explicitly too, which covers the path where no reader
                    ' was created; on an already closed connection the call has no effect.
                    objConnection.Close()
                End Try
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return objPageHistory
        End Function

        ''' <summary>
        ''' Runs the same single-row lookup as GetSinglePageHistoryOBJ, but returns the rows as a
        ''' DataSet.
        ''' </summary>
        Public Function GetSinglePageHistoryDS(ByVal IDPageHistory As Int32) As System.Data.DataSet
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objAdapter As New SqlDataAdapter("lgk_GetSinglePageHistory", objConnection)
                objAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDPageHistory As New SqlParameter("@IDPageHistory", SqlDbType.Int, 4)
                s_IDPageHistory.Value = IDPageHistory
                objAdapter.SelectCommand.Parameters.Add(s_IDPageHistory)

                Dim objDataSet As New DataSet
                objAdapter.Fill(objDataSet)
                objConnection.Close()
                Return objDataSet
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' On a handled error the method returns a DataSet holding one empty table named
                ' blank. Callers that read Tables(0) then get an empty table instead of an index
                ' error.
                Dim objNewDataset As DataSet = New DataSet
                objNewDataset.Tables.Add(New DataTable("blank"))
                Return objNewDataset
            End Try
        End Function

        'function that determines weather required saved is gonna be add or update
        Public Function SavePageHistory(ByRef objPageHistory As Transport.PageHistory) As Int32
            ' Returns the row's key on success and 0 on any failure, so SaveAllPageHistory can
            ' count a save by testing for a result greater than 0.
            Dim intRetVal As Int32 = 0
            ' A Nothing object is not treated as an error; it simply returns 0.
            If objPageHistory Is Nothing Then Return intRetVal

            Try
                ' Any key of 0 or below counts as unsaved and goes to insert; a positive key goes
                ' to update. Example: IDPageHistory 0 with an insert that yields 57 sets the
                ' object's key to 57 and returns 57. IDPageHistory 12 with a successful update
                ' returns 12.
                If objPageHistory.IDPageHistory <= 0 Then
                    'if key is 0, than add
                    intRetVal = AddPageHistory(objPageHistory.CustomersID, objPageHistory.UsersID, objPageHistory.PortalID, objPageHistory.ElementsID, objPageHistory.PreLocation, objPageHistory.Location, objPageHistory.IPAddress, objPageHistory.DateStamp, objPageHistory.ReturnTo)
                    ' The key is written back even when AddPageHistory returned 0, so a failed
                    ' insert leaves the object at 0 and the next save tries an insert again.
                    ' IncludeCount is not passed, so inserts made here always use its default of
                    ' True.
                    objPageHistory.IDPageHistory = intRetVal 'Set the key
                Else
                    'else is update
                    If UpdatePageHistory(objPageHistory.IDPageHistory, objPageHistory.CustomersID, objPageHistory.UsersID, objPageHistory.PortalID, objPageHistory.ElementsID, objPageHistory.PreLocation, objPageHistory.Location, objPageHistory.IPAddress, objPageHistory.DateStamp, objPageHistory.ReturnTo, objPageHistory.Release) Then
                        ' Only an update that reports True yields the key; a False update leaves
                        ' the result at 0.
                        intRetVal = objPageHistory.IDPageHistory 'Key
                    End If
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' Any exception on the insert or update path forces the result to 0.
                intRetVal = 0
            End Try
            Return intRetVal
        End Function

        ''' <summary>
        ''' Loads the filtered page history through GetPageHistoryDS and turns each row of its first
        ''' table into a Transport.PageHistory. When there are no rows it returns Nothing, not an
        ''' empty array, so callers must test for Nothing before looping.
        ''' </summary>
        Public Function GetPageHistoryOBJ(Optional ByVal UsersID As Integer = -1, Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As Transport.PageHistory()
            Dim objDataset As System.Data.DataSet
            Dim objDataView As DataView
            Dim objDataRowView As DataRowView
            Dim objPageHistory() As Transport.PageHistory
            Dim intCount As Int32 = 0
            Try
                ' GetPageHistoryDS has no error handling of its own, so a database error raised
                ' there is handled by this method's Catch.
                objDataset = GetPageHistoryDS(UsersID, PortalID, ShowAll)
                objDataView = New DataView(objDataset.Tables(0))
                If objDataView.Count > 0 Then
                    ' The array is sized to the row count: 3 rows give an upper bound of 2
                    ' (indices 0 to 2), and intCount fills them in step with the loop.
                    ReDim objPageHistory(objDataView.Count - 1)
                    For Each objDataRowView In objDataView
                        ' Values are cast one by one in the constructor's argument order. A NULL
                        ' in any column makes the cast throw, and the whole call then returns
                        ' Nothing through the Catch instead of a partial array.
                        objPageHistory(intCount) = New Transport.PageHistory(CType(objDataRowView("IDPageHistory"), Int32), CType(objDataRowView("CustomersID"), Int32), CType(objDataRowView("UsersID"), Int32), CType(objDataRowView("PortalID"), Int32), CType(objDataRowView("ElementsID"), Int32), CType(objDataRowView("PreLocation"), String), CType(objDataRowView("Location"), String), CType(objDataRowView("IPAddress"), String), CType(objDataRowView("DateStamp"), DateTime), CType(objDataRowView("ReturnTo"), Int32), CType(objDataRowView("Release"), Int32), CType(objDataRowView("LastUpdated"), DateTime))
                        intCount += 1
                    Next
                    Return objPageHistory
                End If
                Return Nothing
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

        Public Function AddPageHistory(ByVal CustomersID As Int32, ByVal UsersID As Int32, ByVal PortalID As Int32, ByVal ElementsID As Int32, ByVal PreLocation As String, ByVal Location As String, ByVal IPAddress As String, ByVal DateStamp As DateTime, ByVal ReturnTo As Int32, Optional ByVal IncludeCount As Boolean = True) As Int32
            Dim intRetVal As Int32
            ' Deal with any errors
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_AddPageHistory", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                ' The output parameter is added first, but binding is by name, so its position
                ' does not matter. Its value is read only after the command has run.
                Dim s_IDPageHistory As New SqlParameter("@IDPageHistory", SqlDbType.Int, 4)
                s_IDPageHistory.Direction = ParameterDirection.Output
                objCommand.Parameters.Add(s_IDPageHistory)

                Dim s_CustomersID As New SqlParameter("@CustomersID", SqlDbType.Int, 4)
                s_CustomersID.Value = CustomersID
                objCommand.Parameters.Add(s_CustomersID)
                Dim s_UsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
                s_UsersID.Value = UsersID
                objCommand.Parameters.Add(s_UsersID)
                Dim s_PortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                s_PortalID.Value = PortalID
                objCommand.Parameters.Add(s_PortalID)
                Dim s_ElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
                s_ElementsID.Value = ElementsID
                objCommand.Parameters.Add(s_ElementsID)
                ' The declared sizes limit PreLocation and Location to 250 characters and
                ' IPAddress to 32, and longer strings are truncated when sent. A Nothing string
                ' leaves the parameter without a value, which SqlClient treats as not supplied
                ' rather than as NULL.
                Dim s_PreLocation As New SqlParameter("@PreLocation", SqlDbType.NVarChar, 250)
                s_PreLocation.Value = PreLocation
                objCommand.Parameters.Add(s_PreLocation)
                Dim s_Location As New SqlParameter("@Location", SqlDbType.NVarChar, 250)
                s_Location.Value = Location
                objCommand.Parameters.Add(s_Location)
                Dim s_IPAddress As New SqlParameter("@IPAddress", SqlDbType.NVarChar, 32)
                s_IPAddress.Value = IPAddress
                objCommand.Parameters.Add(s_IPAddress)
                Dim s_DateStamp As New SqlParameter("@DateStamp", SqlDbType.DateTime, 8)
                s_DateStamp.Value = DateStamp
                objCommand.Parameters.Add(s_DateStamp)
                Dim s_ReturnTo As New SqlParameter("@ReturnTo", SqlDbType.Int, 4)
                s_ReturnTo.Value = ReturnTo
                objCommand.Parameters.Add(s_ReturnTo)
                Dim s_IncludeCount As New SqlParameter("@IncludeCount", SqlDbType.Bit, 1)
                ' CInt(True) is -1 in Visual Basic, so Math.Abs maps True to 1 and False to 0 for
                ' the bit parameter.
                s_IncludeCount.Value = Math.Abs(CInt(IncludeCount))
                objCommand.Parameters.Add(s_IncludeCount)
                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
                ' The output key is read after execution. If the procedure left it NULL, CType
                ' throws and the Catch turns the result into 0.
                intRetVal = CType(s_IDPageHistory.Value, Int32)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' 0 is the failure marker that SavePageHistory stores as the object's key.
                intRetVal = 0
            End Try
            Return intRetVal
        End Function

        ''' <summary>
        ''' Rewrites every column of one page history row by key and stamps LastUpdated with the
        ''' current local time. It returns False when the command throws.
        ''' </summary>
        Public Function UpdatePageHistory(ByVal IDPageHistory As Int32, ByVal CustomersID As Int32, ByVal UsersID As Int32, ByVal PortalID As Int32, ByVal ElementsID As Int32, ByVal PreLocation As String, ByVal Location As String, ByVal IPAddress As String, ByVal DateStamp As DateTime, ByVal ReturnTo As Int32, ByVal Release As Int32) As Boolean
            Dim blnRetVal As Boolean = True
            ' Deal with any errors
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_UpdatePageHistory", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDPageHistory As New SqlParameter("@IDPageHistory", SqlDbType.Int, 4)
                s_IDPageHistory.Value = IDPageHistory
                objCommand.Parameters.Add(s_IDPageHistory)

                Dim s_CustomersID As New SqlParameter("@CustomersID", SqlDbType.Int, 4)
                s_CustomersID.Value = CustomersID
                objCommand.Parameters.Add(s_CustomersID)
                Dim s_UsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
                s_UsersID.Value = UsersID
                objCommand.Parameters.Add(s_UsersID)
                Dim s_PortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
                s_PortalID.Value = PortalID
                objCommand.Parameters.Add(s_PortalID)
                Dim s_ElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
                s_ElementsID.Value = ElementsID
                objCommand.Parameters.Add(s_ElementsID)
                Dim s_PreLocation As New SqlParameter("@PreLocation", SqlDbType.NVarChar, 250)
                s_PreLocation.Value = PreLocation
                objCommand.Parameters.Add(s_PreLocation)
                Dim s_Location As New SqlParameter("@Location", SqlDbType.NVarChar, 250)
                s_Location.Value = Location
                objCommand.Parameters.Add(s_Location)
                Dim s_IPAddress As New SqlParameter("@IPAddress", SqlDbType.NVarChar, 32)
                s_IPAddress.Value = IPAddress
                objCommand.Parameters.Add(s_IPAddress)
                Dim s_DateStamp As New SqlParameter("@DateStamp", SqlDbType.DateTime, 8)
                s_DateStamp.Value = DateStamp
                objCommand.Parameters.Add(s_DateStamp)
                Dim s_ReturnTo As New SqlParameter("@ReturnTo", SqlDbType.Int, 4)
                s_ReturnTo.Value = ReturnTo
                objCommand.Parameters.Add(s_ReturnTo)
                Dim s_Release As New SqlParameter("@Release", SqlDbType.Int, 4)
                s_Release.Value = Release
                objCommand.Parameters.Add(s_Release)
                Dim s_LastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' LastUpdated comes from this machine's clock at the moment of the call, never
                ' from a value supplied by the caller.
                s_LastUpdated.Value = Now()
                objCommand.Parameters.Add(s_LastUpdated)

                objConnection.Open()
                ' The affected-row count is not examined, so a key that matches nothing still
                ' returns True.
                ExecuteNonQueryAndClose(objCommand)
            Catch ex As Exception

                ' This Catch publishes without consulting ThrowErrors, so errors here never go
                ' through RaiseError; the caller sees only the False result.
                ExceptionManager.Publish(ex)
                blnRetVal = False
            End Try
            Return blnRetVal
        End Function

        'create a copy of page history
        Public Function CopyPageHistory(ByVal IDPageHistory As Integer) As Integer
            ' Asks the procedure to duplicate one page history row and returns the new key from
            ' @New_IDPageHistory. The result is 0 when the copy throws or when the procedure
            ' leaves the key NULL, because CType then throws.
            Dim intRetval As Integer
            ' Deal with any errors
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_CopyPageHistory", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDPageHistory As New SqlParameter("@IDPageHistory", SqlDbType.Int, 4)
                s_IDPageHistory.Value = IDPageHistory
                objCommand.Parameters.Add(s_IDPageHistory)
                Dim s_New_IDPageHistory As New SqlParameter("@New_IDPageHistory", SqlDbType.Int, 4)
                s_New_IDPageHistory.Direction = ParameterDirection.Output
                objCommand.Parameters.Add(s_New_IDPageHistory)
                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
                intRetval = CType(s_New_IDPageHistory.Value, Int32)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                intRetval = 0
            End Try
            Return intRetval
        End Function

        ''' <summary>
        ''' Database errors reach the caller, after a failing ExecuteReader has closed the connection.
        ''' On success the caller owns the reader and must close it to free the connection.
        ''' </summary>
        Public Function GetPageHistorySR(Optional ByVal UsersID As Integer = -1, Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As SqlDataReader
            ' Takes the same three filters as GetPageHistoryDS and runs the same procedure, so
            ' both return the same rows. This one streams them on a connection that stays open
            ' until the reader is closed.
            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objCommand As New SqlCommand("lgk_GetPageHistory", objConnection)
            objCommand.CommandType = CommandType.StoredProcedure
            ' Parameters are added in a different order from the method signature; binding by name
            ' makes that harmless.
            Dim s_PortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            s_PortalID.Value = PortalID
            objCommand.Parameters.Add(s_PortalID)
            Dim s_UsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
            s_UsersID.Value = UsersID
            objCommand.Parameters.Add(s_UsersID)

            Dim s_ShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            s_ShowAll.Value = Math.Abs(CInt(ShowAll))
            objCommand.Parameters.Add(s_ShowAll)

            objConnection.Open()
            Return ExecuteReaderOrClose(objCommand)
        End Function

        Public Function GetPageHistoryDS(Optional ByVal UsersID As Integer = -1, Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As System.Data.DataSet
            ' Buffers the filtered page history into a DataSet, and GetPageHistoryOBJ reads only
            ' its first table. There is no Try, so database errors go straight to the caller.
            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objAdapter As New SqlDataAdapter("lgk_GetPageHistory", objConnection)
            objAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim s_PortalID As New SqlParameter("@PortalID", SqlDbType.Int, 4)
            s_PortalID.Value = PortalID
            objAdapter.SelectCommand.Parameters.Add(s_PortalID)
            Dim s_UsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
            s_UsersID.Value = UsersID
            objAdapter.SelectCommand.Parameters.Add(s_UsersID)

            Dim s_ShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
            ' ShowAll is sent as 1 for True and 0 for False.
            s_ShowAll.Value = Math.Abs(CInt(ShowAll))
            objAdapter.SelectCommand.Parameters.Add(s_ShowAll)

            Dim objDataSet As New DataSet
            objAdapter.Fill(objDataSet)
            objConnection.Close()
            Return objDataSet
        End Function

        ''' <summary>
        ''' The caller must close the returned reader, which also closes the connection. Errors reach
        ''' the caller; a failing ExecuteReader closes the connection first.
        ''' </summary>
        Public Function GetSinglePageHistory(ByVal IDPageHistory As Int32) As SqlDataReader
            ' Returns the same single-row lookup as GetSinglePageHistoryOBJ and
            ' GetSinglePageHistoryDS as a live reader. Nothing is mapped, so the caller reads the
            ' columns by name.
            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objCommand As New SqlCommand("lgk_GetSinglePageHistory", objConnection)
            objCommand.CommandType = CommandType.StoredProcedure
            Dim s_IDPageHistory As New SqlParameter("@IDPageHistory", SqlDbType.Int, 4)
            s_IDPageHistory.Value = IDPageHistory
            objCommand.Parameters.Add(s_IDPageHistory)

            objConnection.Open()
            Return ExecuteReaderOrClose(objCommand)
        End Function

        ''' <summary>
        ''' Sends only the key and a new Release value, unlike UpdatePageHistory, which sends every
        ''' column. It returns True unless the command throws.
        ''' </summary>
        Public Function SetPageHistoryRelease(ByVal IDPageHistory As Int32, ByVal Release As Int32) As Boolean
            Dim blnRetVal As Boolean = True
            ' Deal with any errors
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_SetPageHistoryRelease", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDPageHistory As New SqlParameter("@IDPageHistory", SqlDbType.Int, 4)
                s_IDPageHistory.Value = IDPageHistory
                objCommand.Parameters.Add(s_IDPageHistory)
                Dim s_RELEASE As New SqlParameter("@Release", SqlDbType.Int, 4)
                s_RELEASE.Value = Release
                objCommand.Parameters.Add(s_RELEASE)

                objConnection.Open()
                ' The affected-row count is ignored, so an unknown key still gives True.
                ExecuteNonQueryAndClose(objCommand)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnRetVal = False
            End Try
            Return blnRetVal
        End Function
#End Region


#Region "Counting"
        ''' <summary>
        ''' Returns whatever result sets the totals procedure gives for one section, buffered into a
        ''' DataSet. Errors are not caught and reach the caller.
        ''' </summary>
        Public Function GetCountsTotal(ByVal SectionID As Integer) As DataSet
            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objAdapter As New SqlDataAdapter("lgk_GetCountsTotal", objConnection)
            objAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim s_SectionID As New SqlParameter("@SectionID", SqlDbType.Int, 4)
            s_SectionID.Value = SectionID
            objAdapter.SelectCommand.Parameters.Add(s_SectionID)

            Dim objDataSet As New DataSet
            objAdapter.Fill(objDataSet)
            objConnection.Close()
            Return objDataSet
        End Function

        Public Function GetSingleCountTotal(ByVal SectionID As Integer, ByVal itemId As Integer) As Integer
            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objCommand As New SqlCommand("lgk_GetSingleCountTotal", objConnection)
            objCommand.CommandType = CommandType.StoredProcedure
            Dim s_SectionID As New SqlParameter("@SectionID", SqlDbType.Int, 4)
            s_SectionID.Value = SectionID
            objCommand.Parameters.Add(s_SectionID)
            Dim s_itemId As New SqlParameter("@ItemId", SqlDbType.Int, 4)
            s_itemId.Value = itemId
            objCommand.Parameters.Add(s_itemId)
            ' Output only; its value is read after the command finishes.
            Dim s_Total As New SqlParameter("@Total", SqlDbType.Int, 4)
            s_Total.Direction = ParameterDirection.Output
            objCommand.Parameters.Add(s_Total)
            objConnection.Open()
            ExecuteNonQueryAndClose(objCommand)

            ' Parameters("@Total") returns the same object as s_Total. Both tests use And, so both
            ' always run, but neither can throw because they only compare references. Example: a
            ' NULL total returns 0, and a total of 42 returns 42.
            If (Not objCommand.Parameters("@Total").Value Is Nothing) And (Not objCommand.Parameters("@Total").Value Is System.DBNull.Value) Then
                Return CType(objCommand.Parameters("@Total").Value, Integer)
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Gets four counts for one item of a section, given the date parts aDay, aMonth and aYear,
        ''' and copies the four output parameters into the ByRef arguments. Because those arguments
        ''' are Optional ByRef, a caller can omit the ones it does not need; an omitted one is
        ''' written into a temporary and discarded.
        ''' </summary>
        Public Sub GetSectionCount(ByVal SectionID As Integer, ByVal itemId As Integer, ByVal aDay As Integer, ByVal aMonth As Integer, ByVal aYear As Integer, Optional ByRef oDay As Integer = 0, Optional ByRef oMonth As Integer = 0, Optional ByRef oYear As Integer = 0, Optional ByRef oTotal As Integer = 0)
            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objCommand As New SqlCommand("lgk_GetSectionCount", objConnection)
            objCommand.CommandType = CommandType.StoredProcedure
            Dim s_SectionID As New SqlParameter("@SectionID", SqlDbType.Int, 4)
            s_SectionID.Value = SectionID
            objCommand.Parameters.Add(s_SectionID)
            Dim s_itemId As New SqlParameter("@ItemId", SqlDbType.Int, 4)
            s_itemId.Value = itemId
            objCommand.Parameters.Add(s_itemId)
            Dim s_aDay As New SqlParameter("@aDay", SqlDbType.Int, 4)
            s_aDay.Value = aDay
            objCommand.Parameters.Add(s_aDay)
            Dim s_aMonth As New SqlParameter("@aMonth", SqlDbType.Int, 4)
            s_aMonth.Value = aMonth
            objCommand.Parameters.Add(s_aMonth)
            Dim s_aYear As New SqlParameter("@aYear", SqlDbType.Int, 4)
            s_aYear.Value = aYear
            objCommand.Parameters.Add(s_aYear)

            ' The four outputs carry no input value and are read only after the command has
            ' finished.
            Dim s_oDay As New SqlParameter("@oDay", SqlDbType.Int, 4)
            s_oDay.Direction = ParameterDirection.Output
            objCommand.Parameters.Add(s_oDay)
            Dim s_oMonth As New SqlParameter("@oMonth", SqlDbType.Int, 4)
            s_oMonth.Direction = ParameterDirection.Output
            objCommand.Parameters.Add(s_oMonth)
            Dim s_oYear As New SqlParameter("@oYear", SqlDbType.Int, 4)
            s_oYear.Direction = ParameterDirection.Output
            objCommand.Parameters.Add(s_oYear)
            Dim s_oTotal As New SqlParameter("@oTotal", SqlDbType.Int, 4)
            s_oTotal.Direction = ParameterDirection.Output
            objCommand.Parameters.Add(s_oTotal)

            ' There is no Try, so a failure to open or execute reaches the caller and leaves the
            ' ByRef arguments untouched.
            objConnection.Open()
            ExecuteNonQueryAndClose(objCommand)

            ' After a successful run every output is written, even a NULL one, which becomes 0.
            ' Unlike UsersCount in GetUserHistoryBySectionDS, the caller's earlier value is
            ' therefore always replaced. Example: @oDay 5 and @oYear NULL give oDay 5 and oYear 0.
            If (Not s_oDay.Value Is Nothing) And (Not s_oDay.Value Is System.DBNull.Value) Then
                oDay = CType(s_oDay.Value, Integer)
            Else
                oDay = 0
            End If
            If (Not s_oMonth.Value Is Nothing) And (Not s_oMonth.Value Is System.DBNull.Value) Then
                oMonth = CType(s_oMonth.Value, Integer)
            Else
                oMonth = 0
            End If
            If (Not s_oYear.Value Is Nothing) And (Not s_oYear.Value Is System.DBNull.Value) Then
                oYear = CType(s_oYear.Value, Integer)
            Else
                oYear = 0
            End If
            If (Not s_oTotal.Value Is Nothing) And (Not s_oTotal.Value Is System.DBNull.Value) Then
                oTotal = CType(s_oTotal.Value, Integer)
            Else
                oTotal = 0
            End If
        End Sub


        'page counts
        Public Sub IncrementPageCount(ByVal ElementsID As Integer)
            ' Asks the procedure to record one hit for an element under today's date. The date is
            ' passed as separate day, month and year values taken from this machine's local clock
            ' at the time of the call.
            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objCommand As New SqlCommand("lgk_IncrementPageCount", objConnection)
            With objCommand
                .CommandType = CommandType.StoredProcedure
                ' The parameter is added and then looked up again by name to set its value; both
                ' refer to the same SqlParameter object.
                .Parameters.Add(New SqlParameter("@ElementsID", SqlDbType.Int, 4))
                .Parameters("@ElementsID").Value = ElementsID

                ' Declared without a size, unlike most parameters here; for Int the size is fixed
                ' by the type, so nothing changes.
                .Parameters.Add(New SqlParameter("@aDay", SqlDbType.Int))
                .Parameters("@aDay").Value = Now.Day

                .Parameters.Add(New SqlParameter("@aMonth", SqlDbType.Int))
                .Parameters("@aMonth").Value = Now.Month

                .Parameters.Add(New SqlParameter("@aYear", SqlDbType.Int))
                .Parameters("@aYear").Value = Now.Year

            End With

            objConnection.Open()
            ' There is no Try, so any database error propagates to whoever recorded the hit.
            ExecuteNonQueryAndClose(objCommand)
        End Sub

#End Region

#Region "PageCounts"

        ''' <summary>
        ''' Deletes one page count row by key, following the same pattern as DeletePageHistory. It
        ''' returns True unless the command throws; whether a row matched is not checked.
        ''' </summary>
        Public Function DeletePageCounts(ByVal IDPageCounts As Int32) As Boolean
            Dim blnRetVal As Boolean = True
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_DeletePageCounts", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDPageCounts As New SqlParameter("@IDPageCounts", SqlDbType.Int, 4)
                s_IDPageCounts.Value = IDPageCounts
                objCommand.Parameters.Add(s_IDPageCounts)

                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnRetVal = False
            End Try
            Return blnRetVal
        End Function

        'Saves ALL PageCounts in an array
        'returns # of objects saved
        Public Function SaveAllPageCounts(ByRef objPageCounts() As Transport.PageCounts) As Int32
            ' Returns -1 for a Nothing array. Otherwise it returns the number of elements for
            ' which SavePageCounts gave a positive key. An exception stops the loop, but the
            ' partial count is still returned.
            If objPageCounts Is Nothing Then Return -1
            Dim objPageCountsTmp As Transport.PageCounts
            Dim intSuccess As Int32 = 0
            Try
                For Each objPageCountsTmp In objPageCounts
                    ' SavePageCounts returns 0 for a Nothing element, so such an element is
                    ' skipped without stopping the loop.
                    If SavePageCounts(objPageCountsTmp) > 0 Then
                        intSuccess += 1 'increase the success count by 1
                    End If
                Next
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return intSuccess
        End Function

        ''' <summary>
        ''' Maps the first row from the single page count procedure into a new Transport.PageCounts.
        ''' It returns Nothing when no row comes back, or when opening fails and the error is
        ''' handled.
        ''' </summary>
        Public Function GetSinglePageCountsOBJ(ByVal IDPageCounts As Int32) As Transport.PageCounts
            Dim objPageCounts As Transport.PageCounts
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_GetSinglePageCounts", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDPageCounts As New SqlParameter("@IDPageCounts", SqlDbType.Int, 4)
                s_IDPageCounts.Value = IDPageCounts
                objCommand.Parameters.Add(s_IDPageCounts)

                objConnection.Open()
                Dim dr As SqlDataReader

                Try
                    ' From here the reader owns the connection, and the Finally closes both
                    ' whether mapping succeeds or throws.
                    dr = objCommand.ExecuteReader(CommandBehavior.CloseConnection)
                    If Not dr Is Nothing Then
                        If dr.Read Then
                            objPageCounts = New Transport.PageCounts
                            objPageCounts.IDPageCounts = CType(dr("IDPageCounts"), Int32)
                            objPageCounts.ElementsID = CType(dr("ElementsID"), Int32)
                            ' theCount, the date parts, aWeek and aHour are cast straight to
                            ' Int32, so each must be non-NULL in the row or the cast throws into
                            ' the outer Catch.
                            objPageCounts.theCount = CType(dr("theCount"), Int32)
                            objPageCounts.aDay = CType(dr("aDay"), Int32)
                            objPageCounts.aMonth = CType(dr("aMonth"), Int32)
                            objPageCounts.aYear = CType(dr("aYear"), Int32)
                            objPageCounts.LastUpdated = CType(dr("LastUpdated"), DateTime)
                            objPageCounts.aWeek = CType(dr("aWeek"), Int32)
                            objPageCounts.aHour = CType(dr("aHour"), Int32)

                        End If
                    End If
                Finally
                    If Not dr Is Nothing Then
                        dr.Close()
                    End If
                    objConnection.Close()
                End Try
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return objPageCounts
        End Function

        ''' <summary>
        ''' On a handled error it returns a DataSet with one empty table named blank, in the same
        ''' way as GetSinglePageHistoryDS.
        ''' </summary>
        Public Function GetSinglePageCountsDS(ByVal IDPageCounts As Int32) As System.Data.DataSet
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objAdapter As New SqlDataAdapter("lgk_GetSinglePageCounts", objConnection)
                objAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDPageCounts As New SqlParameter("@IDPageCounts", SqlDbType.Int, 4)
                s_IDPageCounts.Value = IDPageCounts
                objAdapter.SelectCommand.Parameters.Add(s_IDPageCounts)

                Dim objDataSet As New DataSet
                objAdapter.Fill(objDataSet)
                objConnection.Close()
                Return objDataSet
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Dim objNewDataset As DataSet = New DataSet
                objNewDataset.Tables.Add(New DataTable("blank"))
                Return objNewDataset
            End Try
        End Function

        'function that determines weather required saved is gonna be add or update
        Public Function SavePageCounts(ByRef objPageCounts As Transport.PageCounts) As Int32
            ' Makes the same insert-or-update decision as SavePageHistory. A key of 0 or below
            ' inserts and stores the returned key; a positive key updates and returns that key on
            ' success; 0 means nothing was saved.
            Dim intRetVal As Int32 = 0
            If objPageCounts Is Nothing Then Return intRetVal

            Try
                If objPageCounts.IDPageCounts <= 0 Then
                    'if key is 0, than add
                    intRetVal = AddPageCounts(objPageCounts.ElementsID, objPageCounts.theCount, objPageCounts.aDay, objPageCounts.aMonth, objPageCounts.aYear, objPageCounts.aWeek, objPageCounts.aHour)
                    ' LastUpdated is not passed on either path, because AddPageCounts and
                    ' UpdatePageCounts take it from the clock themselves.
                    objPageCounts.IDPageCounts = intRetVal 'Set the key
                Else
                    'else is update
                    If UpdatePageCounts(objPageCounts.IDPageCounts, objPageCounts.ElementsID, objPageCounts.theCount, objPageCounts.aDay, objPageCounts.aMonth, objPageCounts.aYear, objPageCounts.aWeek, objPageCounts.aHour) Then
                        intRetVal = objPageCounts.IDPageCounts 'Key
                    End If
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                intRetVal = 0
            End Try
            Return intRetVal
        End Function

        ''' <summary>
        ''' Turns every row of the first table from GetPageCountsDS into a Transport.PageCounts for
        ''' one element. It returns Nothing both for no rows and after a handled error.
        ''' </summary>
        Public Function GetPageCountsOBJ(ByVal ElementsID As Integer) As Transport.PageCounts()
            Dim objDataset As System.Data.DataSet
            Dim objDataView As DataView
            Dim objDataRowView As DataRowView
            Dim objPageCounts() As Transport.PageCounts
            Dim intCount As Int32 = 0
            Try
                objDataset = GetPageCountsDS(ElementsID)
                objDataView = New DataView(objDataset.Tables(0))
                If objDataView.Count > 0 Then
                    ' With 4 rows the array gets indices 0 to 3.
                    ReDim objPageCounts(objDataView.Count - 1)
                    For Each objDataRowView In objDataView
                        ' The constructor takes LastUpdated between aYear and aWeek; that position
                        ' must be kept if the column list changes.
                        objPageCounts(intCount) = New Transport.PageCounts(CType(objDataRowView("IDPageCounts"), Int32), CType(objDataRowView("ElementsID"), Int32), CType(objDataRowView("theCount"), Int32), CType(objDataRowView("aDay"), Int32), CType(objDataRowView("aMonth"), Int32), CType(objDataRowView("aYear"), Int32), CType(objDataRowView("LastUpdated"), DateTime), CType(objDataRowView("aWeek"), Int32), CType(objDataRowView("aHour"), Int32))
                        intCount += 1
                    Next
                    Return objPageCounts
                End If
                Return Nothing
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

        Public Function AddPageCounts(ByVal ElementsID As Int32, ByVal theCount As Int32, ByVal aDay As Int32, ByVal aMonth As Int32, ByVal aYear As Int32, ByVal aWeek As Int32, ByVal aHour As Int32) As Int32
            Dim intRetVal As Int32
            ' Deal with any errors
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_AddPageCounts", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                ' The output key parameter sends no value; the procedure fills it.
                Dim s_IDPageCounts As New SqlParameter("@IDPageCounts", SqlDbType.Int, 4)
                s_IDPageCounts.Direction = ParameterDirection.Output
                objCommand.Parameters.Add(s_IDPageCounts)

                Dim s_ElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
                s_ElementsID.Value = ElementsID
                objCommand.Parameters.Add(s_ElementsID)
                Dim s_theCount As New SqlParameter("@theCount", SqlDbType.Int, 4)
                s_theCount.Value = theCount
                objCommand.Parameters.Add(s_theCount)
                Dim s_aDay As New SqlParameter("@aDay", SqlDbType.Int, 4)
                s_aDay.Value = aDay
                objCommand.Parameters.Add(s_aDay)
                Dim s_aMonth As New SqlParameter("@aMonth", SqlDbType.Int, 4)
                s_aMonth.Value = aMonth
                objCommand.Parameters.Add(s_aMonth)
                Dim s_aYear As New SqlParameter("@aYear", SqlDbType.Int, 4)
                s_aYear.Value = aYear
                objCommand.Parameters.Add(s_aYear)
                Dim s_LastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                s_LastUpdated.Value = Now()
                objCommand.Parameters.Add(s_LastUpdated)
                Dim s_aWeek As New SqlParameter("@aWeek", SqlDbType.Int, 4)
                s_aWeek.Value = aWeek
                objCommand.Parameters.Add(s_aWeek)
                Dim s_aHour As New SqlParameter("@aHour", SqlDbType.Int, 4)
                s_aHour.Value = aHour
                objCommand.Parameters.Add(s_aHour)

                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
                ' If the procedure left the key NULL, CType throws and the result becomes 0
                ' through the Catch.
                intRetVal = CType(s_IDPageCounts.Value, Int32)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                intRetVal = 0
            End Try
            Return intRetVal
        End Function

        ''' <summary>
        ''' Overwrites every column of one page count row by key. It returns True unless the command
        ''' throws. Unlike UpdatePageHistory, it honours ThrowErrors in its Catch.
        ''' </summary>
        Public Function UpdatePageCounts(ByVal IDPageCounts As Int32, ByVal ElementsID As Int32, ByVal theCount As Int32, ByVal aDay As Int32, ByVal aMonth As Int32, ByVal aYear As Int32, ByVal aWeek As Int32, ByVal aHour As Int32) As Boolean
            Dim blnRetVal As Boolean = True
            ' Deal with any errors
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_UpdatePageCounts", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDPageCounts As New SqlParameter("@IDPageCounts", SqlDbType.Int, 4)
                s_IDPageCounts.Value = IDPageCounts
                objCommand.Parameters.Add(s_IDPageCounts)
                Dim s_ElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
                s_ElementsID.Value = ElementsID
                objCommand.Parameters.Add(s_ElementsID)
                Dim s_theCount As New SqlParameter("@theCount", SqlDbType.Int, 4)
                s_theCount.Value = theCount
                objCommand.Parameters.Add(s_theCount)
                Dim s_aDay As New SqlParameter("@aDay", SqlDbType.Int, 4)
                s_aDay.Value = aDay
                objCommand.Parameters.Add(s_aDay)
                Dim s_aMonth As New SqlParameter("@aMonth", SqlDbType.Int, 4)
                s_aMonth.Value = aMonth
                objCommand.Parameters.Add(s_aMonth)
                Dim s_aYear As New SqlParameter("@aYear", SqlDbType.Int, 4)
                s_aYear.Value = aYear
                objCommand.Parameters.Add(s_aYear)
                Dim s_LastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' LastUpdated is refreshed on every update from this machine's clock.
                s_LastUpdated.Value = Now()
                objCommand.Parameters.Add(s_LastUpdated)
                Dim s_aWeek As New SqlParameter("@aWeek", SqlDbType.Int, 4)
                s_aWeek.Value = aWeek
                objCommand.Parameters.Add(s_aWeek)
                Dim s_aHour As New SqlParameter("@aHour", SqlDbType.Int, 4)
                s_aHour.Value = aHour
                objCommand.Parameters.Add(s_aHour)

                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnRetVal = False
            End Try
            Return blnRetVal
        End Function

        'create a copy of page counts
        Public Function CopyPageCounts(ByVal IDPageCounts As Integer) As Integer
            ' Asks the procedure to duplicate one page count row and returns the new key from
            ' @New_IDPageCounts, or 0 when the copy throws or the key comes back NULL.
            Dim intRetval As Integer
            ' Deal with any errors
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_CopyPageCounts", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDPageCounts As New SqlParameter("@IDPageCounts", SqlDbType.Int, 4)
                s_IDPageCounts.Value = IDPageCounts
                objCommand.Parameters.Add(s_IDPageCounts)
                Dim s_New_IDPageCounts As New SqlParameter("@New_IDPageCounts", SqlDbType.Int, 4)
                s_New_IDPageCounts.Direction = ParameterDirection.Output
                objCommand.Parameters.Add(s_New_IDPageCounts)
                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
                intRetval = CType(s_New_IDPageCounts.Value, Int32)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                intRetval = 0
            End Try
            Return intRetval
        End Function

        ''' <summary>
        ''' The caller must close the returned reader, which also closes the connection. Errors reach
        ''' the caller; a failing ExecuteReader closes the connection first.
        ''' </summary>
        Public Function GetPageCountsSR(ByVal ElementsID As Integer) As SqlDataReader
            ' Uses the same element filter and procedure as GetPageCountsDS, but streams the rows
            ' on a connection held open by the reader.
            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objCommand As New SqlCommand("lgk_GetPageCounts", objConnection)
            objCommand.CommandType = CommandType.StoredProcedure
            Dim s_ElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
            s_ElementsID.Value = ElementsID
            objCommand.Parameters.Add(s_ElementsID)

            objConnection.Open()
            Return ExecuteReaderOrClose(objCommand)
        End Function

        Public Function GetPageCountsDS(ByVal ElementsID As Integer) As System.Data.DataSet
            ' Buffers all page count rows for one element, and GetPageCountsOBJ depends on its
            ' first table. Errors are not caught here.
            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objAdapter As New SqlDataAdapter("lgk_GetPageCounts", objConnection)
            objAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim s_ElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
            s_ElementsID.Value = ElementsID
            objAdapter.SelectCommand.Parameters.Add(s_ElementsID)

            Dim objDataSet As New DataSet
            objAdapter.Fill(objDataSet)
            objConnection.Close()
            Return objDataSet
        End Function

        ''' <summary>
        ''' The caller must close the returned reader, which also closes the connection. Errors reach
        ''' the caller; a failing ExecuteReader closes the connection first.
        ''' </summary>
        Public Function GetSinglePageCounts(ByVal IDPageCounts As Int32) As SqlDataReader
            ' Reader form of the single page count lookup that GetSinglePageCountsOBJ and
            ' GetSinglePageCountsDS also use.
            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objCommand As New SqlCommand("lgk_GetSinglePageCounts", objConnection)
            objCommand.CommandType = CommandType.StoredProcedure
            Dim s_IDPageCounts As New SqlParameter("@IDPageCounts", SqlDbType.Int, 4)
            s_IDPageCounts.Value = IDPageCounts
            objCommand.Parameters.Add(s_IDPageCounts)

            objConnection.Open()
            Return ExecuteReaderOrClose(objCommand)
        End Function

#End Region

#Region "SectionCounts"

        'section counts
        Public Sub IncrementSectionCounts(ByVal sectionid As Integer, ByVal itemid As Integer)
            ' Asks the procedure to record one hit for an item within a section. The hit is
            ' stamped with today's day, month and year and the current hour (0 to 23), all from
            ' the local clock.
            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objCommand As New SqlCommand("lgk_IncrementSectionCount", objConnection)
            With objCommand
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlParameter("@SectionID", SqlDbType.Int))
                .Parameters("@SectionID").Value = sectionid

                .Parameters.Add(New SqlParameter("@itemID", SqlDbType.Int))
                .Parameters("@itemID").Value = itemid

                .Parameters.Add(New SqlParameter("@aDay", SqlDbType.Int))
                .Parameters("@aDay").Value = Now.Day

                .Parameters.Add(New SqlParameter("@aMonth", SqlDbType.Int))
                .Parameters("@aMonth").Value = Now.Month

                .Parameters.Add(New SqlParameter("@aYear", SqlDbType.Int))
                .Parameters("@aYear").Value = Now.Year

                .Parameters.Add(New SqlParameter("@aHour", SqlDbType.Int))
                .Parameters("@aHour").Value = Now.Hour

                .Parameters.Add(New SqlParameter("@aWeek", SqlDbType.Int))
                ' @aWeek is always sent as 0; no week number is computed here.
                .Parameters("@aWeek").Value = 0

            End With

            objConnection.Open()
            ' There is no Try, so database errors propagate to the caller.
            ExecuteNonQueryAndClose(objCommand)
        End Sub

        ''' <summary>
        ''' Deletes one section count row by key. It returns True unless the delete throws; a key
        ''' that matches no row is not reported.
        ''' </summary>
        Public Function DeleteSectionCounts(ByVal IDSectionCounts As Int32) As Boolean
            Dim blnRetVal As Boolean = True
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_DeleteSectionCounts", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDSectionCounts As New SqlParameter("@IDSectionCounts", SqlDbType.Int, 4)
                s_IDSectionCounts.Value = IDSectionCounts
                objCommand.Parameters.Add(s_IDSectionCounts)

                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnRetVal = False
            End Try
            Return blnRetVal
        End Function

        'Saves ALL SectionCounts in an array
        'returns # of objects saved
        Public Function SaveAllSectionCounts(ByRef objSectionCounts() As Transport.SectionCounts) As Int32
            ' Returns -1 for a Nothing array. Otherwise it counts only elements whose save
            ' returned a positive key. Example: an array holding Nothing, a new item that inserts,
            ' and an existing item that updates returns 2, since the Nothing element makes
            ' SaveSectionCounts return 0.
            If objSectionCounts Is Nothing Then Return -1
            Dim objSectionCountsTmp As Transport.SectionCounts
            Dim intSuccess As Int32 = 0
            Try
                For Each objSectionCountsTmp In objSectionCounts
                    If SaveSectionCounts(objSectionCountsTmp) > 0 Then
                        intSuccess += 1 'increase the success count by 1
                    End If
                Next
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return intSuccess
        End Function

        ''' <summary>
        ''' Maps one section count row, including its itemID, into a new Transport.SectionCounts. It
        ''' returns Nothing when the key matches no row.
        ''' </summary>
        Public Function GetSingleSectionCountsOBJ(ByVal IDSectionCounts As Int32) As Transport.SectionCounts
            Dim objSectionCounts As Transport.SectionCounts
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_GetSingleSectionCounts", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDSectionCounts As New SqlParameter("@IDSectionCounts", SqlDbType.Int, 4)
                s_IDSectionCounts.Value = IDSectionCounts
                objCommand.Parameters.Add(s_IDSectionCounts)

                objConnection.Open()
                Dim dr As SqlDataReader

                Try
                    ' CloseConnection means closing the reader in the Finally also releases the
                    ' connection.
                    dr = objCommand.ExecuteReader(CommandBehavior.CloseConnection)
                    If Not dr Is Nothing Then
                        If dr.Read Then
                            objSectionCounts = New Transport.SectionCounts
                            ' Each column is cast with CType, so a NULL in any mapped column
                            ' throws into the outer Catch.
                            objSectionCounts.IDSectionCounts = CType(dr("IDSectionCounts"), Int32)
                            objSectionCounts.SectionID = CType(dr("SectionID"), Int32)
                            objSectionCounts.itemID = CType(dr("itemID"), Int32)
                            objSectionCounts.theCount = CType(dr("theCount"), Int32)
                            objSectionCounts.aDay = CType(dr("aDay"), Int32)
                            objSectionCounts.aMonth = CType(dr("aMonth"), Int32)
                            objSectionCounts.aYear = CType(dr("aYear"), Int32)
                            objSectionCounts.LastUpdated = CType(dr("LastUpdated"), DateTime)
                            objSectionCounts.aWeek = CType(dr("aWeek"), Int32)
                            objSectionCounts.aHour = CType(dr("aHour"), Int32)

                        End If
                    End If
                Finally
                    If Not dr Is Nothing Then
                        dr.Close()
                    End If
                    objConnection.Close()
                End Try
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return objSectionCounts
        End Function

        ''' <summary>
        ''' Returns the single section count row as a DataSet. On a handled error it returns a
        ''' placeholder with one empty table named blank.
        ''' </summary>
        Public Function GetSingleSectionCountsDS(ByVal IDSectionCounts As Int32) As System.Data.DataSet
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objAdapter As New SqlDataAdapter("lgk_GetSingleSectionCounts", objConnection)
                objAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDSectionCounts As New SqlParameter("@IDSectionCounts", SqlDbType.Int, 4)
                s_IDSectionCounts.Value = IDSectionCounts
                objAdapter.SelectCommand.Parameters.Add(s_IDSectionCounts)

                Dim objDataSet As New DataSet
                objAdapter.Fill(objDataSet)
                objConnection.Close()
                Return objDataSet
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Dim objNewDataset As DataSet = New DataSet
                objNewDataset.Tables.Add(New DataTable("blank"))
                Return objNewDataset
            End Try
        End Function

        'function that determines weather required saved is gonna be add or update
        Public Function SaveSectionCounts(ByRef objSectionCounts As Transport.SectionCounts) As Int32
            ' Returns the saved row's key, or 0 when the object is Nothing or saving fails.
            Dim intRetVal As Int32 = 0
            If objSectionCounts Is Nothing Then Return intRetVal

            Try
                ' Any key of 0 or below is inserted. Example: IDSectionCounts -1 is treated like
                ' 0, and the new key from the insert replaces -1 on the object.
                If objSectionCounts.IDSectionCounts <= 0 Then
                    'if key is 0, than add
                    intRetVal = AddSectionCounts(objSectionCounts.SectionID, objSectionCounts.itemID, objSectionCounts.theCount, objSectionCounts.aDay, objSectionCounts.aMonth, objSectionCounts.aYear, objSectionCounts.aWeek, objSectionCounts.aHour)
                    objSectionCounts.IDSectionCounts = intRetVal 'Set the key
                Else
                    'else is update
                    If UpdateSectionCounts(objSectionCounts.IDSectionCounts, objSectionCounts.SectionID, objSectionCounts.itemID, objSectionCounts.theCount, objSectionCounts.aDay, objSectionCounts.aMonth, objSectionCounts.aYear, objSectionCounts.aWeek, objSectionCounts.aHour) Then
                        ' Only an update that reports True returns the existing key; otherwise the
                        ' result stays 0.
                        intRetVal = objSectionCounts.IDSectionCounts 'Key
                    End If
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                intRetVal = 0
            End Try
            Return intRetVal
        End Function

        ''' <summary>
        ''' ItemID defaults to -1 and is passed to GetSectionCountsDS unchanged; which rows that
        ''' value selects is decided by the procedure. The method returns Nothing for no rows and
        ''' after a handled error.
        ''' </summary>
        Public Function GetSectionCountsOBJ(ByVal SectionID As Integer, Optional ByVal ItemID As Integer = -1) As Transport.SectionCounts()
            Dim objDataset As System.Data.DataSet
            Dim objDataView As DataView
            Dim objDataRowView As DataRowView
            Dim objSectionCounts() As Transport.SectionCounts
            Dim intCount As Int32 = 0
            Try
                objDataset = GetSectionCountsDS(SectionID, ItemID)
                ' Only Tables(0) is read; any further result sets are ignored.
                objDataView = New DataView(objDataset.Tables(0))
                If objDataView.Count > 0 Then
                    ' Sized to the row count, so 2 rows give indices 0 and 1.
                    ReDim objSectionCounts(objDataView.Count - 1)
                    For Each objDataRowView In objDataView
                        ' The constructor takes LastUpdated between aYear and aWeek, matching the
                        ' order used by GetPageCountsOBJ.
                        objSectionCounts(intCount) = New Transport.SectionCounts(CType(objDataRowView("IDSectionCounts"), Int32), CType(objDataRowView("SectionID"), Int32), CType(objDataRowView("itemID"), Int32), CType(objDataRowView("theCount"), Int32), CType(objDataRowView("aDay"), Int32), CType(objDataRowView("aMonth"), Int32), CType(objDataRowView("aYear"), Int32), CType(objDataRowView("LastUpdated"), DateTime), CType(objDataRowView("aWeek"), Int32), CType(objDataRowView("aHour"), Int32))
                        intCount += 1
                    Next
                    Return objSectionCounts
                End If
                Return Nothing
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

        Public Function AddSectionCounts(ByVal SectionID As Int32, ByVal itemID As Int32, ByVal theCount As Int32, ByVal aDay As Int32, ByVal aMonth As Int32, ByVal aYear As Int32, ByVal aWeek As Int32, ByVal aHour As Int32) As Int32
            Dim intRetVal As Int32
            ' Deal with any errors
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_AddSectionCounts", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDSectionCounts As New SqlParameter("@IDSectionCounts", SqlDbType.Int, 4)
                s_IDSectionCounts.Direction = ParameterDirection.Output
                objCommand.Parameters.Add(s_IDSectionCounts)
                Dim s_SectionID As New SqlParameter("@SectionID", SqlDbType.Int, 4)
                s_SectionID.Value = SectionID
                objCommand.Parameters.Add(s_SectionID)
                Dim s_itemID As New SqlParameter("@itemID", SqlDbType.Int, 4)
                s_itemID.Value = itemID
                objCommand.Parameters.Add(s_itemID)
                Dim s_theCount As New SqlParameter("@theCount", SqlDbType.Int, 4)
                s_theCount.Value = theCount
                objCommand.Parameters.Add(s_theCount)
                Dim s_aDay As New SqlParameter("@aDay", SqlDbType.Int, 4)
                s_aDay.Value = aDay
                objCommand.Parameters.Add(s_aDay)
                Dim s_aMonth As New SqlParameter("@aMonth", SqlDbType.Int, 4)
                s_aMonth.Value = aMonth
                objCommand.Parameters.Add(s_aMonth)
                Dim s_aYear As New SqlParameter("@aYear", SqlDbType.Int, 4)
                s_aYear.Value = aYear
                objCommand.Parameters.Add(s_aYear)
                Dim s_LastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                s_LastUpdated.Value = Now()
                objCommand.Parameters.Add(s_LastUpdated)
                Dim s_aWeek As New SqlParameter("@aWeek", SqlDbType.Int, 4)
                s_aWeek.Value = aWeek
                objCommand.Parameters.Add(s_aWeek)
                Dim s_aHour As New SqlParameter("@aHour", SqlDbType.Int, 4)
                s_aHour.Value = aHour
                objCommand.Parameters.Add(s_aHour)

                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
                ' A NULL key makes CType throw, and the Catch turns the result into 0.
                intRetVal = CType(s_IDSectionCounts.Value, Int32)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                intRetVal = 0
            End Try
            Return intRetVal
        End Function

        ''' <summary>
        ''' Rewrites every column of one section count row by key. LastUpdated is refreshed from the
        ''' clock and is never taken from the caller.
        ''' </summary>
        Public Function UpdateSectionCounts(ByVal IDSectionCounts As Int32, ByVal SectionID As Int32, ByVal itemID As Int32, ByVal theCount As Int32, ByVal aDay As Int32, ByVal aMonth As Int32, ByVal aYear As Int32, ByVal aWeek As Int32, ByVal aHour As Int32) As Boolean
            Dim blnRetVal As Boolean = True
            ' Deal with any errors
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_UpdateSectionCounts", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDSectionCounts As New SqlParameter("@IDSectionCounts", SqlDbType.Int, 4)
                s_IDSectionCounts.Value = IDSectionCounts
                objCommand.Parameters.Add(s_IDSectionCounts)
                Dim s_SectionID As New SqlParameter("@SectionID", SqlDbType.Int, 4)
                s_SectionID.Value = SectionID
                objCommand.Parameters.Add(s_SectionID)
                Dim s_itemID As New SqlParameter("@itemID", SqlDbType.Int, 4)
                s_itemID.Value = itemID
                objCommand.Parameters.Add(s_itemID)
                Dim s_theCount As New SqlParameter("@theCount", SqlDbType.Int, 4)
                s_theCount.Value = theCount
                objCommand.Parameters.Add(s_theCount)
                Dim s_aDay As New SqlParameter("@aDay", SqlDbType.Int, 4)
                s_aDay.Value = aDay
                objCommand.Parameters.Add(s_aDay)
                Dim s_aMonth As New SqlParameter("@aMonth", SqlDbType.Int, 4)
                s_aMonth.Value = aMonth
                objCommand.Parameters.Add(s_aMonth)
                Dim s_aYear As New SqlParameter("@aYear", SqlDbType.Int, 4)
                s_aYear.Value = aYear
                objCommand.Parameters.Add(s_aYear)
                Dim s_LastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                s_LastUpdated.Value = Now()
                objCommand.Parameters.Add(s_LastUpdated)
                Dim s_aWeek As New SqlParameter("@aWeek", SqlDbType.Int, 4)
                s_aWeek.Value = aWeek
                objCommand.Parameters.Add(s_aWeek)
                Dim s_aHour As New SqlParameter("@aHour", SqlDbType.Int, 4)
                s_aHour.Value = aHour
                objCommand.Parameters.Add(s_aHour)

                objConnection.Open()
                ' The affected-row count is ignored, so True only means the command did not throw.
                ExecuteNonQueryAndClose(objCommand)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnRetVal = False
            End Try
            Return blnRetVal
        End Function

        'create a copy of section counts
        Public Function CopySectionCounts(ByVal IDSectionCounts As Integer) As Integer
            ' Duplicates one section count row through the procedure and returns the new key from
            ' @New_IDSectionCounts, or 0 on failure.
            Dim intRetval As Integer
            ' Deal with any errors
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_CopySectionCounts", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDSectionCounts As New SqlParameter("@IDSectionCounts", SqlDbType.Int, 4)
                s_IDSectionCounts.Value = IDSectionCounts
                objCommand.Parameters.Add(s_IDSectionCounts)
                Dim s_New_IDSectionCounts As New SqlParameter("@New_IDSectionCounts", SqlDbType.Int, 4)
                s_New_IDSectionCounts.Direction = ParameterDirection.Output
                objCommand.Parameters.Add(s_New_IDSectionCounts)
                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
                intRetval = CType(s_New_IDSectionCounts.Value, Int32)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                intRetval = 0
            End Try
            Return intRetval
        End Function

        ''' <summary>
        ''' Reader form of GetSectionCountsDS with the same two filters and no error handling. As
        ''' with the other reader getters, the caller must close the returned reader.
        ''' </summary>
        Public Function GetSectionCountsSR(ByVal SectionID As Integer, Optional ByVal ItemID As Integer = -1) As SqlDataReader
            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objCommand As New SqlCommand("lgk_GetSectionCounts", objConnection)
            objCommand.CommandType = CommandType.StoredProcedure
            Dim s_SectionID As New SqlParameter("@SectionID", SqlDbType.Int, 4)
            s_SectionID.Value = SectionID
            objCommand.Parameters.Add(s_SectionID)
            Dim s_ItemID As New SqlParameter("@ItemID", SqlDbType.Int, 4)
            s_ItemID.Value = ItemID
            objCommand.Parameters.Add(s_ItemID)

            objConnection.Open()
            Return ExecuteReaderOrClose(objCommand)
        End Function

        Public Function GetSectionCountsDS(ByVal SectionID As Integer, Optional ByVal ItemID As Integer = -1) As System.Data.DataSet
            ' Buffers the section count rows for a section, optionally narrowed by ItemID, and
            ' GetSectionCountsOBJ reads only its first table. Errors reach the caller.
            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objAdapter As New SqlDataAdapter("lgk_GetSectionCounts", objConnection)
            objAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
            Dim s_SectionID As New SqlParameter("@SectionID", SqlDbType.Int, 4)
            s_SectionID.Value = SectionID
            objAdapter.SelectCommand.Parameters.Add(s_SectionID)
            Dim s_ItemID As New SqlParameter("@ItemID", SqlDbType.Int, 4)
            s_ItemID.Value = ItemID
            objAdapter.SelectCommand.Parameters.Add(s_ItemID)
            Dim objDataSet As New DataSet
            objAdapter.Fill(objDataSet)
            objConnection.Close()
            Return objDataSet
        End Function

        ''' <summary>
        ''' The caller must close the returned reader, which also closes the connection. Errors reach
        ''' the caller; a failing ExecuteReader closes the connection first.
        ''' </summary>
        Public Function GetSingleSectionCounts(ByVal IDSectionCounts As Int32) As SqlDataReader
            ' Reader form of the single section count lookup shared with GetSingleSectionCountsOBJ
            ' and GetSingleSectionCountsDS.
            Dim objConnection As New SqlConnection(ConnectionString)
            Dim objCommand As New SqlCommand("lgk_GetSingleSectionCounts", objConnection)
            objCommand.CommandType = CommandType.StoredProcedure
            Dim s_IDSectionCounts As New SqlParameter("@IDSectionCounts", SqlDbType.Int, 4)
            s_IDSectionCounts.Value = IDSectionCounts
            objCommand.Parameters.Add(s_IDSectionCounts)

            objConnection.Open()
            Return ExecuteReaderOrClose(objCommand)
        End Function

#End Region


#Region "SectionIgnore"
        ''' <summary>
        ''' Deletes one ignore entry by key. It returns True unless the command throws; a missing
        ''' key is not detected.
        ''' </summary>
        Public Function DeleteSectionIgnore(ByVal IDSectionIgnore As Int32) As Boolean
            Dim blnRetVal As Boolean = True
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_DeleteSectionIgnore", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDSectionIgnore As New SqlParameter("@IDSectionIgnore", SqlDbType.Int, 4)
                s_IDSectionIgnore.Value = IDSectionIgnore
                objCommand.Parameters.Add(s_IDSectionIgnore)

                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnRetVal = False
            End Try
            Return blnRetVal
        End Function

        'Saves ALL SectionIgnore in an array
        'returns # of objects saved
        Public Function SaveAllSectionIgnore(ByRef objSectionIgnore() As Transport.SectionIgnore) As Int32
            ' Returns -1 for a Nothing array, as in the other SaveAll methods.
            If objSectionIgnore Is Nothing Then Return -1
            Dim objSectionIgnoreTmp As Transport.SectionIgnore
            Dim intSuccess As Int32 = 0
            Try
                For Each objSectionIgnoreTmp In objSectionIgnore
                    ' Only elements whose IsDirty is True are saved, so unchanged ones are skipped
                    ' and not counted. Example: five elements with two dirty ones that both save
                    ' return 2. A Nothing element throws on the IsDirty test, which ends the loop
                    ' through the Catch.
                    If objSectionIgnoreTmp.IsDirty Then
                        If SaveSectionIgnore(objSectionIgnoreTmp) > 0 Then
                            intSuccess += 1 'increase the success count by 1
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
            Return intSuccess
        End Function

        ''' <summary>
        ''' Maps one ignore entry into a new Transport.SectionIgnore. It returns Nothing when the
        ''' key matches no row.
        ''' </summary>
        Public Function GetSingleSectionIgnoreOBJ(ByVal IDSectionIgnore As Int32) As Transport.SectionIgnore
            Dim objSectionIgnore As Transport.SectionIgnore
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_GetSingleSectionIgnore", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDSectionIgnore As New SqlParameter("@IDSectionIgnore", SqlDbType.Int, 4)
                s_IDSectionIgnore.Value = IDSectionIgnore
                objCommand.Parameters.Add(s_IDSectionIgnore)

                objConnection.Open()
                Dim dr As SqlDataReader

                Try
                    ' The reader takes over the connection here, and the Finally closes it along
                    ' with the reader.
                    dr = objCommand.ExecuteReader(CommandBehavior.CloseConnection)
                    If Not dr Is Nothing Then
                        If dr.Read Then
                            objSectionIgnore = New Transport.SectionIgnore
                            ' CreatedDate and LastUpdated are cast to DateTime and the rest to
                            ' Int32, so NULLs in any of them throw into the outer Catch.
                            objSectionIgnore.IDSectionIgnore = CType(dr("IDSectionIgnore"), Int32)
                            objSectionIgnore.CreatedByUsersID = CType(dr("CreatedByUsersID"), Int32)
                            objSectionIgnore.CreatedDate = CType(dr("CreatedDate"), DateTime)
                            objSectionIgnore.SectionID = CType(dr("SectionID"), Int32)
                            objSectionIgnore.itemID = CType(dr("itemID"), Int32)
                            objSectionIgnore.Release = CType(dr("Release"), Int32)
                            objSectionIgnore.LastUpdated = CType(dr("LastUpdated"), DateTime)

                        End If
                    End If
                Finally
                    If Not dr Is Nothing Then
                        dr.Close()
                    End If
                    objConnection.Close()
                End Try
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
            End Try
            Return objSectionIgnore
        End Function

        ''' <summary>
        ''' Returns the single ignore entry as a DataSet. On a handled error it returns the
        ''' one-table placeholder named blank.
        ''' </summary>
        Public Function GetSingleSectionIgnoreDS(ByVal IDSectionIgnore As Int32) As System.Data.DataSet
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objAdapter As New SqlDataAdapter("lgk_GetSingleSectionIgnore", objConnection)
                objAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDSectionIgnore As New SqlParameter("@IDSectionIgnore", SqlDbType.Int, 4)
                s_IDSectionIgnore.Value = IDSectionIgnore
                objAdapter.SelectCommand.Parameters.Add(s_IDSectionIgnore)

                Dim objDataSet As New DataSet
                objAdapter.Fill(objDataSet)
                objConnection.Close()
                Return objDataSet
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Dim objNewDataset As DataSet = New DataSet
                objNewDataset.Tables.Add(New DataTable("blank"))
                Return objNewDataset
            End Try
        End Function

        ''' <summary>
        ''' Inserts when the key is 0 or below and otherwise updates, returning the key or 0.
        ''' LastUpdated is not passed, because AddSectionIgnore and UpdateSectionIgnore set it
        ''' themselves.
        ''' </summary>
        Public Function SaveSectionIgnore(ByRef objSectionIgnore As Transport.SectionIgnore) As Int32
            Dim intRetVal As Int32 = 0
            If objSectionIgnore Is Nothing Then Return intRetVal

            Try
                If objSectionIgnore.IDSectionIgnore <= 0 Then
                    'if key is 0, than add
                    intRetVal = AddSectionIgnore(objSectionIgnore.CreatedByUsersID, objSectionIgnore.CreatedDate, objSectionIgnore.SectionID, objSectionIgnore.itemID, objSectionIgnore.Release)
                    ' A failed insert writes 0 back, so the entry is inserted again on the next
                    ' save.
                    objSectionIgnore.IDSectionIgnore = intRetVal 'Set the key
                Else
                    'else is update
                    If UpdateSectionIgnore(objSectionIgnore.IDSectionIgnore, objSectionIgnore.CreatedByUsersID, objSectionIgnore.CreatedDate, objSectionIgnore.SectionID, objSectionIgnore.itemID, objSectionIgnore.Release) Then
                        intRetVal = objSectionIgnore.IDSectionIgnore 'Key
                    End If
                End If
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                intRetVal = 0
            End Try
            Return intRetVal
        End Function

        ''' <summary>
        ''' Passes ShowAll through to GetSectionIgnoreDS. When that method handles an error without
        ''' raising it, it returns a DataSet whose first table is empty, and this method then
        ''' returns Nothing exactly as it would for no rows.
        ''' </summary>
        Public Function GetSectionIgnoreOBJ(ByVal SectionID As Integer, Optional ByVal ShowAll As Boolean = False) As Transport.SectionIgnore()
            Dim objDataset As System.Data.DataSet
            Dim objDataView As DataView
            Dim objDataRowView As DataRowView
            Dim objSectionIgnore() As Transport.SectionIgnore
            Dim intCount As Int32 = 0
            Try
                objDataset = GetSectionIgnoreDS(SectionID, ShowAll)
                objDataView = New DataView(objDataset.Tables(0))
                If objDataView.Count > 0 Then
                    ' The upper bound is one less than the row count, e.g. 3 rows give indices 0
                    ' to 2.
                    ReDim objSectionIgnore(objDataView.Count - 1)
                    For Each objDataRowView In objDataView
                        ' CreatedDate and LastUpdated are cast to DateTime, so a NULL in either
                        ' makes the call return Nothing through the Catch.
                        objSectionIgnore(intCount) = New Transport.SectionIgnore(CType(objDataRowView("IDSectionIgnore"), Int32), CType(objDataRowView("CreatedByUsersID"), Int32), CType(objDataRowView("CreatedDate"), DateTime), CType(objDataRowView("SectionID"), Int32), CType(objDataRowView("itemID"), Int32), CType(objDataRowView("Release"), Int32), CType(objDataRowView("LastUpdated"), DateTime))
                        intCount += 1
                    Next
                    Return objSectionIgnore
                End If
                Return Nothing
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                Return Nothing
            End Try
        End Function

        Public Function AddSectionIgnore(ByVal CreatedByUsersID As Int32, ByVal CreatedDate As DateTime, ByVal SectionID As Int32, ByVal itemID As Int32, ByVal Release As Int32) As Int32
            Dim intRetVal As Int32
            ' Deal with any errors
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_AddSectionIgnore", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDSectionIgnore As New SqlParameter("@IDSectionIgnore", SqlDbType.Int, 4)
                s_IDSectionIgnore.Direction = ParameterDirection.Output
                objCommand.Parameters.Add(s_IDSectionIgnore)
                Dim s_CreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                s_CreatedByUsersID.Value = CreatedByUsersID
                objCommand.Parameters.Add(s_CreatedByUsersID)
                Dim s_CreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                s_CreatedDate.Value = CreatedDate
                objCommand.Parameters.Add(s_CreatedDate)
                Dim s_SectionID As New SqlParameter("@SectionID", SqlDbType.Int, 4)
                s_SectionID.Value = SectionID
                objCommand.Parameters.Add(s_SectionID)
                Dim s_itemID As New SqlParameter("@itemID", SqlDbType.Int, 4)
                s_itemID.Value = itemID
                objCommand.Parameters.Add(s_itemID)
                Dim s_Release As New SqlParameter("@Release", SqlDbType.Int, 4)
                s_Release.Value = Release
                objCommand.Parameters.Add(s_Release)
                Dim s_LastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' Date.Today is the current date with the time at midnight, so LastUpdated here
                ' has day precision, unlike the Now() used by the history and count methods.
                s_LastUpdated.Value = Date.Today
                objCommand.Parameters.Add(s_LastUpdated)

                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
                intRetVal = CType(s_IDSectionIgnore.Value, Int32)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                intRetVal = 0
            End Try
            Return intRetVal
        End Function

        ''' <summary>
        ''' Sends every column, including CreatedByUsersID and CreatedDate, for one ignore entry. It
        ''' returns True unless the command throws.
        ''' </summary>
        Public Function UpdateSectionIgnore(ByVal IDSectionIgnore As Int32, ByVal CreatedByUsersID As Int32, ByVal CreatedDate As DateTime, ByVal SectionID As Int32, ByVal itemID As Int32, ByVal Release As Int32) As Boolean
            Dim blnRetVal As Boolean = True
            ' Deal with any errors
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_UpdateSectionIgnore", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDSectionIgnore As New SqlParameter("@IDSectionIgnore", SqlDbType.Int, 4)
                s_IDSectionIgnore.Value = IDSectionIgnore
                objCommand.Parameters.Add(s_IDSectionIgnore)
                Dim s_CreatedByUsersID As New SqlParameter("@CreatedByUsersID", SqlDbType.Int, 4)
                s_CreatedByUsersID.Value = CreatedByUsersID
                objCommand.Parameters.Add(s_CreatedByUsersID)
                Dim s_CreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
                s_CreatedDate.Value = CreatedDate
                objCommand.Parameters.Add(s_CreatedDate)
                Dim s_SectionID As New SqlParameter("@SectionID", SqlDbType.Int, 4)
                s_SectionID.Value = SectionID
                objCommand.Parameters.Add(s_SectionID)
                Dim s_itemID As New SqlParameter("@itemID", SqlDbType.Int, 4)
                s_itemID.Value = itemID
                objCommand.Parameters.Add(s_itemID)
                Dim s_Release As New SqlParameter("@Release", SqlDbType.Int, 4)
                s_Release.Value = Release
                objCommand.Parameters.Add(s_Release)
                Dim s_LastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                ' LastUpdated is again today's date at midnight.
                s_LastUpdated.Value = Date.Today
                objCommand.Parameters.Add(s_LastUpdated)

                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                blnRetVal = False
            End Try
            Return blnRetVal
        End Function

        Public Function FlipSectionIgnoreRelease(ByVal IDSectionIgnore As Int32) As Int32
            Dim intRetVal As Int32
            ' Deal with any errors
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_FlipSectionIgnoreRelease", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDSectionIgnore As New SqlParameter("@IDSectionIgnore", SqlDbType.Int, 4)
                s_IDSectionIgnore.Value = IDSectionIgnore
                objCommand.Parameters.Add(s_IDSectionIgnore)
                Dim s_Release As New SqlParameter("@Release", SqlDbType.Int, 4)
                s_Release.Direction = ParameterDirection.Output
                objCommand.Parameters.Add(s_Release)
                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
                ' If @Release comes back NULL, CType throws and the result becomes 0.
                intRetVal = CType(s_Release.Value, Int32)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                intRetVal = 0
            End Try
            Return intRetVal
        End Function

        'create a copy of section ignore
        Public Function CopySectionIgnore(ByVal IDSectionIgnore As Integer) As Integer
            ' Duplicates one ignore entry and returns the new key from @New_IDSectionIgnore, or 0
            ' when the copy throws or the key is NULL.
            Dim intRetval As Integer
            ' Deal with any errors
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_CopySectionIgnore", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDSectionIgnore As New SqlParameter("@IDSectionIgnore", SqlDbType.Int, 4)
                s_IDSectionIgnore.Value = IDSectionIgnore
                objCommand.Parameters.Add(s_IDSectionIgnore)
                Dim s_New_IDSectionIgnore As New SqlParameter("@New_IDSectionIgnore", SqlDbType.Int, 4)
                s_New_IDSectionIgnore.Direction = ParameterDirection.Output
                objCommand.Parameters.Add(s_New_IDSectionIgnore)
                objConnection.Open()
                ExecuteNonQueryAndClose(objCommand)
                intRetval = CType(s_New_IDSectionIgnore.Value, Int32)
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                intRetval = 0
            End Try
            Return intRetval
        End Function

        ''' <summary>
        ''' Unlike the history and count reader getters, this one catches errors. When an error is
        ''' handled rather than raised, it returns Nothing, so callers must check for Nothing before
        ''' reading.
        ''' </summary>
        Public Function GetSectionIgnoreSR(ByVal SectionID As Integer, Optional ByVal ShowAll As Boolean = False) As SqlDataReader
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_GetSectionIgnore", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_SectionID As New SqlParameter("@SectionID", SqlDbType.Int, 4)
                s_SectionID.Value = SectionID
                objCommand.Parameters.Add(s_SectionID)

                Dim s_ShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
                s_ShowAll.Value = Math.Abs(CInt(ShowAll))
                objCommand.Parameters.Add(s_ShowAll)

                objConnection.Open()
                ' On success the caller owns the reader and must close it to free the connection.
                Return ExecuteReaderOrClose(objCommand)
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
        ''' Buffers the ignore entries for one section, and GetSectionIgnoreOBJ reads its first
        ''' table. ShowAll is sent as 1 for True and 0 for False.
        ''' </summary>
        Public Function GetSectionIgnoreDS(ByVal SectionID As Integer, Optional ByVal ShowAll As Boolean = False) As System.Data.DataSet
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objAdapter As New SqlDataAdapter("lgk_GetSectionIgnore", objConnection)
                objAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
                Dim s_SectionID As New SqlParameter("@SectionID", SqlDbType.Int, 4)
                s_SectionID.Value = SectionID
                objAdapter.SelectCommand.Parameters.Add(s_SectionID)

                Dim s_ShowAll As New SqlParameter("@ShowAll", SqlDbType.Bit, 1)
                s_ShowAll.Value = Math.Abs(CInt(ShowAll))
                objAdapter.SelectCommand.Parameters.Add(s_ShowAll)

                Dim objDataSet As New DataSet
                objAdapter.Fill(objDataSet)
                objConnection.Close()
                Return objDataSet
            Catch ex As Exception
                If ThrowErrors Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' The placeholder keeps Tables(0) in place, so GetSectionIgnoreOBJ sees an empty
                ' table rather than a missing one.
                Dim objNewDataset As DataSet = New DataSet
                objNewDataset.Tables.Add(New DataTable("blank"))
                Return objNewDataset
            End Try

        End Function

        ''' <summary>
        ''' Reader form of the single ignore lookup. It returns Nothing after a handled error; on
        ''' success the caller must close the reader.
        ''' </summary>
        Public Function GetSingleSectionIgnore(ByVal IDSectionIgnore As Int32) As SqlDataReader
            Try
                Dim objConnection As New SqlConnection(ConnectionString)
                Dim objCommand As New SqlCommand("lgk_GetSingleSectionIgnore", objConnection)
                objCommand.CommandType = CommandType.StoredProcedure
                Dim s_IDSectionIgnore As New SqlParameter("@IDSectionIgnore", SqlDbType.Int, 4)
                s_IDSectionIgnore.Value = IDSectionIgnore
                objCommand.Parameters.Add(s_IDSectionIgnore)

                objConnection.Open()
                Return ExecuteReaderOrClose(objCommand)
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
End Namespace
