' Wraps a set of SQL Server stored procedures that read and write reviewer records, each tied to
' an element, a user, a module, a status, notes and a release value. Every call builds its own
' SqlConnection from the base class's ConnectionString, adds typed parameters and runs one
' procedure, so instances hold no open connection between calls. Writes return an ID, count or
' success flag. Most failures go through ThrowErrors, either to RaiseError or to
' ExceptionManager.Publish, and the caller gets 0, False, Nothing or an empty DataSet. Option
' Strict Off lets reader and output values of type Object be assigned to Integer and Date members
' without explicit casts.
Option Strict Off
Option Explicit On 

Imports beldaVan.Transport
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System
Imports System.Data
Imports System.ComponentModel
Imports System.Data.SqlClient

Namespace Data

''' <summary>
''' The LicenseProvider attribute makes LicenseManager.Validate in the constructor use that provider
''' to check this type.
''' </summary>
<LicenseProvider(GetType(Xheo.Licensing.ExtendedLicenseProvider))> Public Class ReviewerDB
    Inherits Base
    ''' <summary>
    ''' Holds the license granted at construction, kept until Dispose releases it.
    ''' </summary>
    Private _license As License = Nothing

    ''' <summary>
    ''' Frees the license only when disposing is True and clears the field, so a second call finds
    ''' Nothing and does nothing.
    ''' </summary>
    Protected Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If _license IsNot Nothing Then
                _license.Dispose()
                _license = Nothing
            End If
        End If
    End Sub

    Public Sub New(ByVal theConnection As String)
        MyBase.New(theConnection)
        ' Validate throws a LicenseException when no valid license is granted, so construction
        ' fails and no instance exists.
        Me._license = LicenseManager.Validate(GetType(ReviewerDB), Me)
    End Sub

    ''' <summary>
    ''' Unlike most methods here, this has no Try block, so any SQL or connection error reaches the
    ''' caller whatever ThrowErrors is set to.
    ''' </summary>
    Public Sub UpdateElementStatus(ByVal IDElements As Integer, ByVal Status As Integer)
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_UpdateElementStatus", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure

        Dim paramIDElements As New SqlParameter("@IDElements", SqlDbType.Int, 4)
        paramIDElements.Value = IDElements
        myCommand.Parameters.Add(paramIDElements)

        Dim paramStatus As New SqlParameter("@Status", SqlDbType.Int, 4)
        paramStatus.Value = Status
        myCommand.Parameters.Add(paramStatus)

        myConnection.Open()
        ExecuteNonQueryAndClose(myCommand)
    End Sub
    ''' <summary>
    ''' Returns True unless an exception occurs, so success means only that the procedure ran
    ''' without error.
    ''' </summary>
    Public Function DeleteReviewer(ByVal IDReviewer As Integer) As Boolean
        Dim blnSuccess = True
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_DeleteReviewer", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDReviewer As New SqlParameter("@IDReviewer", SqlDbType.Int, 4)
            paramIDReviewer.Value = IDReviewer
            myCommand.Parameters.Add(paramIDReviewer)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            blnSuccess = False
        End Try
        Return blnSuccess
    End Function
    ''' <summary>
    ''' Saves only items whose IsDirty is set and counts those for which SaveReviewer returns a
    ''' positive ID. With three items, two dirty and one of those failing, the result is 1. A
    ''' Nothing array returns -1. A Nothing element throws at IsDirty, which ends the loop, and the
    ''' count reached so far is returned.
    ''' </summary>
    Public Function SaveAllReviewer(ByRef objReviewer() As Reviewer) As Integer
        If objReviewer Is Nothing Then Return -1
        Dim i As Reviewer
        Dim intItemsUpdated As Integer = 0
        Try
            For Each i In objReviewer
                If i.IsDirty Then
                    If SaveReviewer(i) > 0 Then
                        intItemsUpdated = (intItemsUpdated + 1)
                    End If
                End If
            Next
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
        End Try
        Return intItemsUpdated
    End Function
    ''' <summary>
    ''' Returns Nothing when the procedure yields no row, because objReviewer is only assigned
    ''' inside the Read branch.
    ''' </summary>
    Public Function GetSingleReviewerOBJ(ByVal IDReviewer As Integer) As Reviewer
        Dim objReviewer As Reviewer
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_GetSingleReviewer", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDReviewer As New SqlParameter("@IDReviewer", SqlDbType.Int, 4)
            paramIDReviewer.Value = IDReviewer
            myCommand.Parameters.Add(paramIDReviewer)

            myConnection.Open()
            ' CloseConnection ties the connection to the reader, so closing dr in the Finally also
            ' closes the connection.
            Dim dr As SqlDataReader = myCommand.ExecuteReader(CommandBehavior.CloseConnection)
            Try
                If dr IsNot Nothing AndAlso dr.Read Then
                    objReviewer = New Reviewer
                    ' Option Strict Off converts each column implicitly. A DBNull in any column
                    ' makes the conversion throw, which sends control to the outer Catch.
                    objReviewer.IDReviewer = dr("IDReviewer")
                    objReviewer.CreatedDate = dr("CreatedDate")
                    objReviewer.ElementsID = dr("ElementsID")
                    objReviewer.UsersID = dr("UsersID")
                    objReviewer.Operation = dr("Operation")
                    objReviewer.ElStatus = dr("ElStatus")
                    objReviewer.Notes = dr("Notes")
                    objReviewer.Release = dr("Release")
                    objReviewer.LastUpdated = dr("LastUpdated")
                    objReviewer.ModulesID = dr("ModulesID")
                End If
            Finally
                If dr IsNot Nothing Then dr.Close()
            End Try
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
        End Try
        Return objReviewer
    End Function
    ''' <summary>
    ''' Returns the same single-record result as a DataSet instead of a Reviewer object.
    ''' </summary>
    Public Function GetSingleReviewerDS(ByVal IDReviewer As Integer) As DataSet
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myDataAdapter As New SqlDataAdapter("lgk_GetSingleReviewer", myConnection)
            myDataAdapter.SelectCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDReviewer As New SqlParameter("@IDReviewer", SqlDbType.Int, 4)
            paramIDReviewer.Value = IDReviewer
            myDataAdapter.SelectCommand.Parameters.Add(paramIDReviewer)

            Dim ds As New DataSet
            myDataAdapter.Fill(ds)
            myConnection.Close()
            Return ds
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            ' On failure the caller still gets a DataSet with one empty table named "blank", so
            ' code that reads Tables(0) does not hit a missing table.
            Dim dsReturn As New DataSet
            dsReturn.Tables.Add(New DataTable("blank"))
            Return dsReturn
        End Try
    End Function

    ''' <summary>
    ''' Chooses insert or update by the ID. For example, an ID of -1 goes to AddReviewer, and a
    ''' returned 57 is written back into the object and returned. A positive ID goes to
    ''' UpdateReviewer and is returned unchanged on success. Any failure returns 0.
    ''' </summary>
    Public Function SaveReviewer(ByRef objReviewer As Reviewer) As Integer
        Dim intReturn As Integer = 0
        If objReviewer Is Nothing Then Return intReturn
        Try
            If objReviewer.IDReviewer <= 0 Then
                intReturn = AddReviewer(objReviewer.CreatedDate, objReviewer.ElementsID, objReviewer.UsersID, objReviewer.Operation, objReviewer.ElStatus, objReviewer.Notes, objReviewer.Release, objReviewer.ModulesID)
                ' If AddReviewer fails and returns 0, the object's ID becomes 0, so the next save
                ' tries an insert again.
                objReviewer.IDReviewer = intReturn
            Else
                If UpdateReviewer(objReviewer.IDReviewer, objReviewer.CreatedDate, objReviewer.ElementsID, objReviewer.UsersID, objReviewer.Operation, objReviewer.ElStatus, objReviewer.Notes, objReviewer.Release, objReviewer.ModulesID) Then intReturn = objReviewer.IDReviewer
            End If
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            intReturn = 0
        End Try
        Return intReturn
    End Function
    ''' <summary>
    ''' Turns GetReviewerDS rows for one element into Reviewer objects, sizing the array from the
    ''' view's row count.
    ''' </summary>
    Public Function GetReviewerOBJ(ByVal ElementsID As Integer) As Reviewer()
        Try
            Dim drvReviewer As DataRowView
            Dim objReturn() As Reviewer
            Dim ds As DataSet = GetReviewerDS(ElementsID)
            Dim dv As New DataView(ds.Tables(0))

            ' Both an empty result and an error return Nothing, so callers cannot tell no rows
            ' from a failure.
            If dv.Count > 0 Then
                ReDim objReturn(dv.Count - 1)
                Dim i As Integer = 0
                For Each drvReviewer In dv
                    ' Passes the ten columns to the Reviewer constructor by position, so this
                    ' order must match that constructor's parameter order.
                    objReturn(i) = New Reviewer(drvReviewer("IDReviewer"), drvReviewer("CreatedDate"), drvReviewer("ElementsID"), drvReviewer("UsersID"), drvReviewer("Operation"), drvReviewer("ElStatus"), drvReviewer("Notes"), drvReviewer("Release"), drvReviewer("LastUpdated"), drvReviewer("ModulesID"))
                    i = i + 1
                Next
                Return objReturn
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' Always publishes, ignoring ThrowErrors, so errors from GetReviewerDS never reach the
            ' caller from here.
            ExceptionManager.Publish(ex)
            Return Nothing
        End Try
    End Function
    Public Function AddReviewer(ByVal CreatedDate As DateTime, ByVal ElementsID As Integer, ByVal UsersID As Integer, ByVal Operation As Integer, ByVal ElStatus As Integer, ByVal Notes As String, ByVal Release As Integer, ByVal ModulesID As Integer) As Integer
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_AddReviewer", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDReviewer As New SqlParameter("@IDReviewer", SqlDbType.Int, 4)
            paramIDReviewer.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(paramIDReviewer)

            Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            myCommand.Parameters.Add(paramCreatedDate)

            Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
            paramElementsID.Value = ElementsID
            myCommand.Parameters.Add(paramElementsID)

            Dim paramUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
            paramUsersID.Value = UsersID
            myCommand.Parameters.Add(paramUsersID)

            Dim paramOperation As New SqlParameter("@Operation", SqlDbType.Int, 4)
            paramOperation.Value = Operation
            myCommand.Parameters.Add(paramOperation)

            Dim paramElStatus As New SqlParameter("@ElStatus", SqlDbType.Int, 4)
            paramElStatus.Value = ElStatus
            myCommand.Parameters.Add(paramElStatus)

            Dim paramNotes As New SqlParameter("@Notes", SqlDbType.NVarChar, 4000)
            paramNotes.Value = Notes
            myCommand.Parameters.Add(paramNotes)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            myCommand.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' LastUpdated is not a parameter of this method. It is always today's date at
            ' midnight, from Date.Today.
            paramLastUpdated.Value = Date.Today
            myCommand.Parameters.Add(paramLastUpdated)

            Dim paramModulesID As New SqlParameter("@ModulesID", SqlDbType.Int, 4)
            paramModulesID.Value = ModulesID
            myCommand.Parameters.Add(paramModulesID)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            ' Output parameter values are filled only after the procedure has run, so this read
            ' must follow the execute call. If the value is DBNull, the implicit Integer
            ' conversion throws and the method returns 0.
            Return paramIDReviewer.Value
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Sends every field, not just the changed ones, so callers must pass current values for all of
    ''' them. True means only that no exception was raised.
    ''' </summary>
    Public Function UpdateReviewer(ByVal IDReviewer As Integer, ByVal CreatedDate As DateTime, ByVal ElementsID As Integer, ByVal UsersID As Integer, ByVal Operation As Integer, ByVal ElStatus As Integer, ByVal Notes As String, ByVal Release As Integer, ByVal ModulesID As Integer) As Boolean
        Dim blnSuccess = True
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_UpdateReviewer", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDReviewer As New SqlParameter("@IDReviewer", SqlDbType.Int, 4)
            paramIDReviewer.Value = IDReviewer
            myCommand.Parameters.Add(paramIDReviewer)

            Dim paramCreatedDate As New SqlParameter("@CreatedDate", SqlDbType.DateTime, 8)
            paramCreatedDate.Value = CreatedDate
            myCommand.Parameters.Add(paramCreatedDate)

            Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
            paramElementsID.Value = ElementsID
            myCommand.Parameters.Add(paramElementsID)

            Dim paramUsersID As New SqlParameter("@UsersID", SqlDbType.Int, 4)
            paramUsersID.Value = UsersID
            myCommand.Parameters.Add(paramUsersID)

            Dim paramOperation As New SqlParameter("@Operation", SqlDbType.Int, 4)
            paramOperation.Value = Operation
            myCommand.Parameters.Add(paramOperation)

            Dim paramElStatus As New SqlParameter("@ElStatus", SqlDbType.Int, 4)
            paramElStatus.Value = ElStatus
            myCommand.Parameters.Add(paramElStatus)

            Dim paramNotes As New SqlParameter("@Notes", SqlDbType.NVarChar, 4000)
            paramNotes.Value = Notes
            myCommand.Parameters.Add(paramNotes)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Value = Release
            myCommand.Parameters.Add(paramRelease)

            Dim paramLastUpdated As New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
            ' As in AddReviewer, the stored LastUpdated is today's date, whatever the record held
            ' before.
            paramLastUpdated.Value = Date.Today
            myCommand.Parameters.Add(paramLastUpdated)

            Dim paramModulesID As New SqlParameter("@ModulesID", SqlDbType.Int, 4)
            paramModulesID.Value = ModulesID
            myCommand.Parameters.Add(paramModulesID)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            blnSuccess = False
        End Try
        Return blnSuccess
    End Function


    Public Function FlipReviewerRelease(ByVal IDReviewer As Integer) As Integer
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_FlipReviewerRelease", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDReviewer As New SqlParameter("@IDReviewer", SqlDbType.Int, 4)
            paramIDReviewer.Value = IDReviewer
            myCommand.Parameters.Add(paramIDReviewer)

            Dim paramRelease As New SqlParameter("@Release", SqlDbType.Int, 4)
            paramRelease.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(paramRelease)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            Return paramRelease.Value
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return 0
        End Try
    End Function
    Public Function CopyReviewer(ByVal IDReviewer As Integer) As Integer
        Try
            Dim myConnection As New SqlConnection(ConnectionString)
            Dim myCommand As New SqlCommand("lgk_CopyReviewer", myConnection)
            myCommand.CommandType = CommandType.StoredProcedure

            Dim paramIDReviewer As New SqlParameter("@IDReviewer", SqlDbType.Int, 4)
            paramIDReviewer.Value = IDReviewer
            myCommand.Parameters.Add(paramIDReviewer)

            Dim paramNew_IDReviewer As New SqlParameter("@New_IDReviewer", SqlDbType.Int, 4)
            paramNew_IDReviewer.Direction = ParameterDirection.Output
            myCommand.Parameters.Add(paramNew_IDReviewer)

            myConnection.Open()
            ExecuteNonQueryAndClose(myCommand)

            Return paramNew_IDReviewer.Value
        Catch ex As Exception
            If ThrowErrors Then RaiseError(Me, ex) Else ExceptionManager.Publish(ex)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Returns an open reader, and the caller must close it. Because of CloseConnection, closing
    ''' the reader is what releases the connection. There is no exception handling here, so errors
    ''' reach the caller directly.
    ''' </summary>
    Public Function GetReviewerSR(ByVal ElementsID As Integer) As SqlDataReader
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetReviewer", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure

        Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
        paramElementsID.Value = ElementsID
        myCommand.Parameters.Add(paramElementsID)

        myConnection.Open()
        Return myCommand.ExecuteReader(CommandBehavior.CloseConnection)
    End Function
    ''' <summary>
    ''' Has no Try block, so GetReviewerOBJ's Catch is what handles errors raised here. The
    ''' procedure's result lands in ds.Tables(0).
    ''' </summary>
    Public Function GetReviewerDS(ByVal ElementsID As Integer) As DataSet
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myDataAdapter As New SqlDataAdapter("lgk_GetReviewer", myConnection)
        myDataAdapter.SelectCommand.CommandType = CommandType.StoredProcedure

        Dim paramElementsID As New SqlParameter("@ElementsID", SqlDbType.Int, 4)
        paramElementsID.Value = ElementsID
        myDataAdapter.SelectCommand.Parameters.Add(paramElementsID)

        Dim ds As New DataSet
        ' Fill opens a closed connection itself and closes it again, so Close on the next line
        ' finds it already closed.
        myDataAdapter.Fill(ds)
        myConnection.Close()
        Return ds
    End Function

    ''' <summary>
    ''' Same contract as GetReviewerSR, but for one record by ID. The caller owns the reader, and
    ''' closing it closes the connection.
    ''' </summary>
    Public Function GetSingleReviewer(ByVal IDReviewer As Integer) As SqlDataReader
        Dim myConnection As New SqlConnection(ConnectionString)
        Dim myCommand As New SqlCommand("lgk_GetSingleReviewer", myConnection)
        myCommand.CommandType = CommandType.StoredProcedure

        Dim paramIDReviewer As New SqlParameter("@IDReviewer", SqlDbType.Int, 4)
        paramIDReviewer.Value = IDReviewer
        myCommand.Parameters.Add(paramIDReviewer)

        myConnection.Open()
        Return myCommand.ExecuteReader(CommandBehavior.CloseConnection)
    End Function


End Class

End Namespace
